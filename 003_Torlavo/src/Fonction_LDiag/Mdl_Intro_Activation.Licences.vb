Imports System.IO
Imports Torlavo.Fonction_Communes
Imports Newtonsoft.Json.Linq

' Written here: what the activation windows (Frm_Activation, Frm_Activation_GestionLicences) and the unpaid
' invoices' window (Frm_Gestion_Impayes) call and the parts declare nowhere. The licence stays in force: the
' licence server (setting TORLAVO_LICENCE_SERVEUR; its stand-in stubs/LicenceServer refuses every licence) is the
' only one that confirms a licence, and no key is made here.

Namespace Fonction_LDiag
''' <summary>The licence data downloaded with the licence, the messages, the maker's site.</summary>
Friend Module Mdl_Licences_Donnees

    ' Filled by the download of the licence (a line of titles first, then one array of fields a line); Nothing
    ' while no licence was downloaded.
    Friend Donnees_factures_impayees As List(Of String())
    Friend Donnees_factures_impayees_nombre As List(Of String)
    Friend Donnees_factures_impayees_montant As List(Of String)
    Friend Donnees_licence_demande_renouvellement_brut_telecharge_2 As List(Of String())
    Friend Donnees_Licence_Logiciel_du_client_telechargee_brut_decryptes_global As List(Of String())

    ''' <summary>The folder of the account's files (its pictures under "Site Torlavo").</summary>
    Friend path_comptes As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "TORLAVO", "Comptes") & Path.DirectorySeparatorChar

    ''' <summary>The maker's site (setting TORLAVO_SITE), where the invoices' PDF stand.</summary>
    Friend ReadOnly Property path_factures_impayees As String
        Get
            Return liens_web.Site.TrimEnd("/"c) & "/factures"
        End Get
    End Property

    ''' <summary>The program's numbered messages: their table is not in the sources (no text).</summary>
    Friend Function Mse(ByVal _Numero As Integer) As String
        Return ""
    End Function

    ''' <summary>Refreshes the unpaid invoices' window when it is open.</summary>
    Friend Sub MAJ_Frm_Gestion_Impayes_Si_Ouvert()
        For Each fenetre As Frm_Gestion_Impayes In Application.OpenForms.OfType(Of Frm_Gestion_Impayes)().ToList()
            fenetre.DTGV_Gestion_Factures.Rows.Clear()
            fenetre.DTGV_Gestion_Licences.Rows.Clear()
            fenetre.Actualiser_DTGV_Gestion_Factures()
            fenetre.Actualiser_DTGV_Gestion_Licences()
        Next
    End Sub

    ''' <summary>Reads the licence record of row _Ligne of the licences' grid (its columns as Class_Secteur.Charger gives them).</summary>
    Friend Function ExtractionSecteur_via_DGV(ByVal _Ligne As Integer, ByVal _Dtgv As DataGridView) As Class_Secteur
        Dim cellules As DataGridViewCellCollection = _Dtgv.Rows(_Ligne).Cells
        Return New Class_Secteur With {.Nom_Licence = CStr(cellules(0).Value), .Raison_Sociale = CStr(cellules(1).Value),
            .Num_Serie = CStr(cellules(2).Value), .Licence = CStr(cellules(3).Value), .Date_Licence = CStr(cellules(4).Value), .Ordre = _Ligne}
    End Function
End Module

''' <summary>The maker's site (setting TORLAVO_SITE, else this machine).</summary>
Friend Class liens_web
    Friend Shared ReadOnly Property Site As String
        Get
            Return If(Environment.GetEnvironmentVariable("TORLAVO_SITE"), "http://127.0.0.1/")
        End Get
    End Property
    Friend Shared ReadOnly Property mon_compte_site_internet_licence_complementaire As String
        Get
            Return Site
        End Get
    End Property
End Class

''' <summary>Opens an address of the site in the desktop's browser.</summary>
Friend Class torlavo_site
    Friend Shared Sub OpenURL(ByVal _Adresse As String, Optional ByVal _Titre As String = "")
        Try
            Process.Start(_Adresse)
        Catch ex As Exception
            Message_erreur("OpenURL " & _Adresse, ex, 1)
        End Try
    End Sub
    Friend Shared Sub OpenURL_SSL_any_Browser(ByVal _Adresse As String)
        OpenURL(_Adresse)
    End Sub
End Class

''' <summary>
''' The licence configuration: the settings file's values (LIC_SETTINGS.Fichier, lines name=value) and the licence
''' server (setting TORLAVO_LICENCE_SERVEUR).
''' </summary>
Friend Class CH_Config
    Friend Shared Function info(ByVal _Nom As String) As String
        If Not File.Exists(LIC_SETTINGS.Fichier) Then Return ""
        Dim ligne As String = File.ReadAllLines(LIC_SETTINGS.Fichier).FirstOrDefault(Function(l) l.StartsWith(_Nom & "="))
        Return If(ligne Is Nothing, "", ligne.Substring(_Nom.Length + 1))
    End Function

    Friend Shared ReadOnly Property Marque_logiciel As String
        Get
            Return info("Marque_logiciel")
        End Get
    End Property

    ''' <summary>True when a licence server is set.</summary>
    Friend Shared Function IsConnected() As Boolean
        Return Not String.IsNullOrEmpty(Environment.GetEnvironmentVariable("TORLAVO_LICENCE_SERVEUR"))
    End Function

    ''' <summary>
    ''' Asks the licence server for the licence of this computer's serial number: its description when the server
    ''' confirms it, else "" with the server's answer (or the failure) in _Message.
    ''' </summary>
    Friend Shared Function FetchLicence(ByRef _Message As String) As String
        Try
            Dim reponse As JObject
            Using client As New Net.WebClient
                reponse = JObject.Parse(client.DownloadString(Environment.GetEnvironmentVariable("TORLAVO_LICENCE_SERVEUR").TrimEnd("/"c) & "/licence?serie=" & Uri.EscapeDataString(C_CGlicencePersonnalise.Num_serie)))
            End Using
            If reponse.Value(Of Boolean)("valide") Then Return reponse.Value(Of String)("description")
            _Message = reponse.Value(Of String)("message")
        Catch ex As Exception
            _Message = ex.Message
        End Try
        Return ""
    End Function
End Class

Friend Class DataTable_Custom_Command_With_OR_Without_Result
    Friend Enum States
        Waiting
        Done
        Failed
    End Enum
End Class

''' <summary>
''' A licence of the local licence base (Licences.xml in the settings folder): the licences of this computer that
''' the licence server confirmed, in the order the user gave them.
''' </summary>
Friend Class Class_Secteur
    Friend Nom_Licence As String = ""
    Friend Raison_Sociale As String = ""
    Friend Num_Serie As String = ""
    Friend Licence As String = ""
    Friend Date_Licence As String = ""
    ''' <summary>The serial number under which the base holds the licence.</summary>
    Friend Num_Serie_Techreport As String = ""
    Friend Ordre As Integer = -1
    Friend Etat_d_execution As DataTable_Custom_Command_With_OR_Without_Result.States = DataTable_Custom_Command_With_OR_Without_Result.States.Waiting

    Private Shared ReadOnly Property Fichier As String
        Get
            Return Path.Combine(Torlavo.Param.Mdl_Parametres.Repertoire_Parametres, "Licences.xml")
        End Get
    End Property

    ''' <summary>The licences of the base, one row each: Nom_Licence, Raison_Sociale, Num_Serie, Licence, Date.</summary>
    Friend Function Charger() As DataTable
        Dim table As New DataTable("Licences")
        For Each colonne As String In {"Nom_Licence", "Raison_Sociale", "Num_Serie", "Licence", "Date"}
            table.Columns.Add(colonne, GetType(String))
        Next
        If File.Exists(Fichier) Then table.ReadXml(Fichier)
        Return table
    End Function

    Private Shared Sub Enregistrer(ByVal _Table As DataTable)
        Directory.CreateDirectory(Path.GetDirectoryName(Fichier))
        _Table.WriteXml(Fichier, XmlWriteMode.WriteSchema)
    End Sub

    ''' <summary>
    ''' Adds a licence: the activation window asks the licence server about the serial number typed; only a licence
    ''' that it confirms is recorded (Done), any other ends Failed and nothing is kept.
    ''' </summary>
    Friend Shared Function Enregistrement_ADMIN_Torlavo_Diag() As Class_Secteur
        Dim resultat As New Class_Secteur With {.Etat_d_execution = DataTable_Custom_Command_With_OR_Without_Result.States.Failed}
        Using fenetre As New Frm_ActivationV3
            If fenetre.ShowDialog() <> DialogResult.OK OrElse C_CGlicencePersonnalise.Num_serie = "" Then Return resultat
        End Using
        Dim table As DataTable = resultat.Charger()
        table.Rows.Add(C_CGlicencePersonnalise.Description, C_CGlicencePersonnalise.mployeur, C_CGlicencePersonnalise.Num_serie, "", Date.Today.ToShortDateString())
        Enregistrer(table)
        resultat.Num_Serie = C_CGlicencePersonnalise.Num_serie
        resultat.Etat_d_execution = DataTable_Custom_Command_With_OR_Without_Result.States.Done
        Return resultat
    End Function

    ''' <summary>The base's record of the licence's serial number (an empty record when the base has none).</summary>
    Friend Shared Function Licence_RenduFinalViaNumSerie_via_Local_DAO(ByVal _Secteur As Class_Secteur) As Class_Secteur
        Dim ligne As DataRow = New Class_Secteur().Charger().Rows.Cast(Of DataRow)().FirstOrDefault(Function(r) CStr(r("Num_Serie")) = _Secteur.Num_Serie)
        If ligne Is Nothing Then Return New Class_Secteur
        Return New Class_Secteur With {.Nom_Licence = CStr(ligne(0)), .Raison_Sociale = CStr(ligne(1)), .Num_Serie = CStr(ligne(2)),
            .Licence = CStr(ligne(3)), .Date_Licence = CStr(ligne(4)), .Num_Serie_Techreport = CStr(ligne(2))}
    End Function

    ''' <summary>Writes this licence over the base's record of _Num_Serie, at its place (Ordre) in the list.</summary>
    Friend Sub Encodage_Licence_Update(ByVal _Num_Serie As String)
        Dim table As DataTable = Charger()
        Dim ligne As DataRow = table.Rows.Cast(Of DataRow)().FirstOrDefault(Function(r) CStr(r("Num_Serie")) = _Num_Serie)
        If ligne Is Nothing Then Return
        table.Rows.Remove(ligne)
        Dim nouvelle As DataRow = table.NewRow()
        nouvelle.ItemArray = {Nom_Licence, Raison_Sociale, _Num_Serie, Licence, Date_Licence}
        table.Rows.InsertAt(nouvelle, Math.Max(0, Math.Min(Ordre, table.Rows.Count)))
        Enregistrer(table)
    End Sub
End Class

''' <summary>Lays the licences' grid out: whole rows selected, read only, columns filling the width.</summary>
Friend Class AnchoringLib
    Friend Shared Sub MiseAuPoint_DTGV(ByVal _Dtgv As DataGridView)
        _Dtgv.ReadOnly = True
        _Dtgv.AllowUserToAddRows = False
        _Dtgv.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        _Dtgv.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
    End Sub
End Class

Partial Class Frm_Activation
    ''' <summary>Whether the window offers to clean the earlier activations (set by Lancer_Frm_Activation).</summary>
    Friend Property Proposer_nettoyer_activation_precedentes As Boolean

    ''' <summary>Gives every control the window's fixed font.</summary>
    Private Sub vFormat_controles()
        For Each controle As Control In Me.Controls
            controle.Font = getFixedFont(controle.Font)
        Next
    End Sub
End Class

' Lancer_GestionLicences opens it as Frm_GestionLicences (an import of the project).
Partial Class Frm_Activation_GestionLicences
    Friend Sub New()
        Me.New(Nothing)
    End Sub

    ''' <summary>Whether the window offers to clean the earlier activations (set by Lancer_GestionLicences).</summary>
    Friend Property Proposer_nettoyer_activation_precedentes As Boolean
End Class

''' <summary>The customer's space of the licences' window: its content is not in the sources (an empty window).</summary>
Friend Class Frm_Activation_EspaceCustomer
    Inherits Form
    Public Sub New()
        Me.Text = "Espace client"
    End Sub
End Class
End Namespace

Namespace WK_Debug.Outils_Extra
''' <summary>Asks a password: its message, title and label given, the typed text in txtinfo.</summary>
Friend Class Form_Editor_Password
    Inherits Form

    Friend Enum Type_Password
        Onlykey
    End Enum

    Friend ReadOnly txtinfo As New TextBox With {.UseSystemPasswordChar = True, .Left = 110, .Top = 50, .Width = 200}
    Private ReadOnly lblMessage As New Label With {.Left = 10, .Top = 10, .Width = 300, .Height = 35}
    Private ReadOnly lblSaisie As New Label With {.Left = 10, .Top = 53, .Width = 95}

    Public Sub New()
        Dim btnOk As New Button With {.Text = "OK", .DialogResult = DialogResult.OK, .Left = 150, .Top = 85}
        Dim btnAnnuler As New Button With {.Text = "Annuler", .DialogResult = DialogResult.Cancel, .Left = 235, .Top = 85}
        Me.Controls.AddRange({lblMessage, lblSaisie, txtinfo, btnOk, btnAnnuler})
        Me.AcceptButton = btnOk
        Me.CancelButton = btnAnnuler
        Me.ClientSize = New Size(320, 120)
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.StartPosition = FormStartPosition.CenterScreen
    End Sub

    Friend Overloads Function ShowDialog(ByVal _Message As String, ByVal _Titre As String, ByVal _Libelle As String, ByVal _Type As Type_Password) As DialogResult
        lblMessage.Text = _Message
        Me.Text = _Titre
        lblSaisie.Text = _Libelle
        Return Me.ShowDialog()
    End Function
End Class
End Namespace
