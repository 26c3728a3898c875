Imports System.Runtime.CompilerServices

' The VB test project reaches TalleFen's and MsOutlook's modules and classes, which are Friend.
<Assembly: InternalsVisibleTo("Torlavo.Tests.VB")>
' The examples that open the settings window (examples/Parametres) and the activation, licences, unpaid invoices,
' keyboard and DPE test cases windows (examples/Activation) reach their Friend modules and classes.
<Assembly: InternalsVisibleTo("ParametresExemple")>
<Assembly: InternalsVisibleTo("ActivationExemple")>
' 010's ClassEmail sends through MsOutlook's ClassMsOutlook and FormMAPI; 002's address book uses ClassMsOutlook.
<Assembly: InternalsVisibleTo("TorlavoMsOutlook010")>
<Assembly: InternalsVisibleTo("TorlavoContacts002")>
' 016.b's Mdl_Clavier holds the keyboards of Fonction_LDiag, two of which (Frm_Clavier, Frm_Clavier_US) are 003's Friend classes.
<Assembly: InternalsVisibleTo("Torlavo016.b")>
