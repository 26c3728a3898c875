Imports System.Runtime.CompilerServices
Imports Torlavo.Fonction_Communes

Namespace Fonction_LDiag
''' <summary>
''' The form helpers and language texts that the windows of Fonction_LDiag, MsOutlook and
''' Virtualisation call. The language of the windows is the program's
''' (C_Langues_Logiciel.Langue_Programme). No translation of their texts is held: a text asked
''' of the language fails as a translation that cannot be loaded, and the windows keep their designer texts
''' (their Traduction catches that failure).
''' </summary>
Friend Module Mdl_Formulaires_Langue

    ''' <summary>The language the windows are shown in.</summary>
    Friend ReadOnly Property Frm_Langue As C_Langues_Logiciel.C_Langue_Logiciel
        Get
            Return C_Langues_Logiciel.Langue_Programme
        End Get
    End Property

    Friend ReadOnly Property Global_CH_Langue As C_Langues_Logiciel.C_Langue_Logiciel
        Get
            Return C_Langues_Logiciel.Langue_Programme
        End Get
    End Property

    ''' <summary>The screen's size, to which the input boxes scale their 1280x1024 layout.</summary>
    Friend ReadOnly Property resolution_optimale_largeur As Integer
        Get
            Return Screen.PrimaryScreen.Bounds.Width
        End Get
    End Property

    Friend ReadOnly Property resolution_optimale_hauteur As Integer
        Get
            Return Screen.PrimaryScreen.Bounds.Height
        End Get
    End Property

    ''' <summary>The font given, sized in points so that the screen's scaling does not enlarge it again.</summary>
    Friend Function getFixedFont(ByVal _Font As Font) As Font
        If _Font.Unit = GraphicsUnit.Point Then Return _Font
        Return New Font(_Font.FontFamily, _Font.SizeInPoints, _Font.Style, GraphicsUnit.Point)
    End Function

    ''' <summary>The open window named _Nom (its Name), or Nothing: one window of each kind.</summary>
    Friend Function Getone_GetFormByName(ByVal _Nom As String) As Form
        Return Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f.Name = _Nom)
    End Function

    Friend Sub Getone_ShowForm(ByVal _Frm As Form, Optional ByVal _Position As FormStartPosition = FormStartPosition.CenterScreen)
        _Frm.StartPosition = _Position
        If Not _Frm.Visible Then _Frm.Show()
        _Frm.BringToFront()
    End Sub

    ''' <summary>
    ''' Fixes the window's font; told where (a position or a parent), it also shows the window. With neither, the
    ''' window keeps its placement and stays hidden, for a caller that opens it itself (Lancer_Frm_Activation's ShowDialog).
    ''' </summary>
    Friend Sub Getone_ShowFontManagedForm(ByVal _Frm As Form, Optional ByVal _Position As FormStartPosition? = Nothing, Optional ByVal _FrmParent As Form = Nothing)
        _Frm.Font = getFixedFont(_Frm.Font)
        If Not _Position.HasValue AndAlso _FrmParent Is Nothing Then Return
        If _Position.HasValue Then _Frm.StartPosition = _Position.Value
        If Not _Frm.Visible Then
            If _FrmParent Is Nothing Then _Frm.Show() Else _Frm.Show(_FrmParent)
        End If
        _Frm.BringToFront()
    End Sub

    ''' <summary>Gives the control the menu shown by a right click.</summary>
    <Extension> Friend Sub AddContextMenuStrip(ByVal _Control As Control, ByVal _Menu As ContextMenuStrip)
        _Control.ContextMenuStrip = _Menu
    End Sub

    ' The texts asked of the language (none is held).
    Private Function Texte_non_traduit() As String
        Throw New InvalidOperationException("Aucune traduction des textes n'est chargée.")
    End Function
    <Extension> Friend Function Item(ByVal _Langue As C_Langues_Logiciel.C_Langue_Logiciel, ByVal _Numero As Integer) As String
        Return Texte_non_traduit()
    End Function
    <Extension> Friend Function Information_Importante_1(ByVal _Langue As C_Langues_Logiciel.C_Langue_Logiciel) As String
        Return Texte_non_traduit()
    End Function
    <Extension> Friend Function Information_Importante_2(ByVal _Langue As C_Langues_Logiciel.C_Langue_Logiciel) As String
        Return Texte_non_traduit()
    End Function
    ' Those of the activation window (Frm_Activation).
    <Extension> Friend Function Onglet_emplacement_titre7_1(ByVal _Langue As C_Langues_Logiciel.C_Langue_Logiciel) As String
        Return Texte_non_traduit()
    End Function
    <Extension> Friend Function Onglet_emplacement_titre7_3(ByVal _Langue As C_Langues_Logiciel.C_Langue_Logiciel) As String
        Return Texte_non_traduit()
    End Function
    <Extension> Friend Function Onglet_emplacement_titre7_4(ByVal _Langue As C_Langues_Logiciel.C_Langue_Logiciel) As String
        Return Texte_non_traduit()
    End Function
    <Extension> Friend Function Onglet_emplacement_titre7_5(ByVal _Langue As C_Langues_Logiciel.C_Langue_Logiciel) As String
        Return Texte_non_traduit()
    End Function
    <Extension> Friend Function Onglet_emplacement_titre7_6(ByVal _Langue As C_Langues_Logiciel.C_Langue_Logiciel) As String
        Return Texte_non_traduit()
    End Function
    <Extension> Friend Function Onglet_emplacement_titre7_7(ByVal _Langue As C_Langues_Logiciel.C_Langue_Logiciel) As String
        Return Texte_non_traduit()
    End Function
    <Extension> Friend Function Option_Etats_Generaux_BorneFiscale_lbl1(ByVal _Langue As C_Langues_Logiciel.C_Langue_Logiciel) As String
        Return Texte_non_traduit()
    End Function
    <Extension> Friend Function Bouton_Continuer(ByVal _Langue As C_Langues_Logiciel.C_Langue_Logiciel) As String
        Return Texte_non_traduit()
    End Function
    <Extension> Friend Function EnTete_intro_18(ByVal _Langue As C_Langues_Logiciel.C_Langue_Logiciel) As String
        Return Texte_non_traduit()
    End Function

    ''' <summary>The language's number in the translation table (0 French, 1 English, 2 Spanish, 3 Italian).</summary>
    <Extension> Friend Function Num(ByVal _Langue As C_Langues_Logiciel.C_Langue_Logiciel) As Integer
        Return CInt(_Langue)
    End Function
    Friend ReadOnly Property _Langue_du_logiciel As C_Langues_Logiciel.C_Langue_Logiciel
        Get
            Return C_Langues_Logiciel.Langue_Programme
        End Get
    End Property
    Friend ReadOnly _Langue_Francais As C_Langues_Logiciel.C_Langue_Logiciel = C_Langues_Logiciel.C_Langue_Logiciel.Francais
    Friend ReadOnly _Langue_Anglais As C_Langues_Logiciel.C_Langue_Logiciel = C_Langues_Logiciel.C_Langue_Logiciel.Anglais
    Friend ReadOnly _Langue_Espagnol As C_Langues_Logiciel.C_Langue_Logiciel = C_Langues_Logiciel.C_Langue_Logiciel.Espagnol
    ''' <summary>The enum names no Italian: its number in the translation table.</summary>
    Friend ReadOnly _Langue_Italien As C_Langues_Logiciel.C_Langue_Logiciel = CType(3, C_Langues_Logiciel.C_Langue_Logiciel)

    ''' <summary>
    ''' The translation table, numbered texts by language: it holds only the French texts that the windows'
    ''' designers carry (and the licence kinds their comments name); other languages get them.
    ''' </summary>
    Private ReadOnly Textes_francais As New Dictionary(Of Integer, String) From {
        {554, "N° de facture"}, {555, "Date facture"}, {556, "Montant (€)"}, {557, "Description"},
        {558, "Licence(s) principale(s)"}, {559, "Numéro de série"}, {560, "Numéro(s) de série à renouveller"},
        {561, "Modules couverts"}, {562, "MAJ - Date(s) d'échéance"},
        {6185, "Complémentaire"}, {6186, "Location longue durée"}, {6187, "Banc"}}
    Friend Function Tableau_des_traductions(ByVal _Numero As Integer, ByVal _Num_Langue As Integer) As String
        Return Textes_francais(_Numero)
    End Function
    Friend Function GetTradFromID(ByVal _Numero As Integer, ByVal _Langue As C_Langues_Logiciel.C_Langue_Logiciel) As String
        Return Tableau_des_traductions(_Numero, _Langue.Num)
    End Function
End Module

''' <summary>
''' The translation of a text written in French (the program's language) into the language given: no
''' translation is held, so the text stays as written.
''' </summary>
Friend Class VIBlend_Utilities
    Friend Shared Function Traduction(ByVal _Texte As String, ByVal _Langue As C_Langues_Logiciel.C_Langue_Logiciel) As String
        Return _Texte
    End Function
End Class
End Namespace

Namespace Fonction_Communes
''' <summary>The prefix that the input boxes put before a button's text: a non-breaking space.</summary>
Friend Class C_Prefixes
    Friend Shared ReadOnly Prefixe_Str_hard_space As String = ChrW(160)
End Class
End Namespace

Namespace Virtualisation
''' <summary>The texts that Frm_Edition_Precision_lieux asks of the language (none is held: empty).</summary>
Friend Module Mdl_Textes_Langue_Virtualisation
    <Extension> Friend Function Parametres_BDD(ByVal _Langue As C_Langues_Logiciel.C_Langue_Logiciel) As C_Textes_Parametres_BDD
        Return New C_Textes_Parametres_BDD
    End Function
    <Extension> Friend Function Modeles(ByVal _Langue As C_Langues_Logiciel.C_Langue_Logiciel) As C_Textes_Modeles
        Return New C_Textes_Modeles
    End Function
End Module

Friend Class C_Textes_Parametres_BDD
    Public Localite As String = ""
End Class

Friend Class C_Textes_Modeles
    Public Batiment As String = ""
    Public Escalier As String = ""
    Public Etage As String = ""
    Public Porte As String = ""
End Class
End Namespace
