Imports System.Data.SQLite
Imports System.IO
Imports System.Runtime.CompilerServices
Imports Torlavo.Fonction_Communes

''' <summary>
''' What the PERVAL frames of the land (FramePERVALTerrain), the premises (FramePERVALLocalA) and the farm
''' (FramePERVALBienAgricole) use. The dossier's PERVAL data (sdb, UInstance.dbV) stands in SQLite bases in the
''' dossier's folder, one file a base that the frames name (AdE.db, DDI.db), each table holding one row: the
''' description of the dossier's property. The land frame names its fields; the other frames keep theirs in a
''' table of AdE each, a column a field of the frame.
''' </summary>
Module Mdl_PERVAL_Donnees

    ''' <summary>The tables of the base AdE that the land frame reads and writes.</summary>
    Private Const Schema_AdE As String =
        "CREATE TABLE IF NOT EXISTS PVTadresse (numero TEXT, adresse TEXT, complement TEXT, complementAdresse TEXT, " &
        "code_postal TEXT, ville TEXT, Supterrain TEXT, LargeurTerrain TEXT, NumLot TEXT);"

    ''' <summary>The dossier's data layer: reads a field, names the fields to write.</summary>
    Friend ReadOnly sdb As New C_PERVAL_Donnees()

    ''' <summary>The handles on the dossier's bases.</summary>
    Friend ReadOnly UInstance As New C_PERVAL_Instance()

    ''' <summary>The PERVAL premises, as the premises frame reads them.</summary>
    Friend ReadOnly Property By_PERVAL_L_Form As New Class_PERVAL_L()

    ''' <summary>PDF library mode: the frames then keep the PDF in the library and refuse to hand it back.</summary>
    Friend _modePdfBibli As Boolean

    ''' <summary>The programming mode: under a debugger.</summary>
    Friend ReadOnly Property ProgMode As Boolean
        Get
            Return Mdl_Debug.Mode_Programmation_Debug()
        End Get
    End Property

    ''' <summary>The roles that My.User.IsInRole is asked about.</summary>
    Friend Class TorlavoRole
        Friend Const Developper As String = "Developper"
    End Class

    ''' <summary>The file of a base of the current dossier (its folder under the clients' base).</summary>
    Friend Function Fichier_base_PERVAL(base As String) As String
        Dim v As C_Variables_programme = Mdp_Environnement_Logiciel.Ref_Variables_programme
        Return Path.Combine(If(v.Dossier_Client_Repertoire_racine, ""), If(v.Dossier_Client_Sous_Repertoire, ""), base & ".db")
    End Function

    Friend Function Connexion_PERVAL(base As String) As SQLiteConnection
        Dim connexion As New SQLiteConnection("Data Source=" & Fichier_base_PERVAL(base))
        connexion.Open()
        Return connexion
    End Function

    ''' <summary>The form shows the program's icon.</summary>
    <Extension>
    Friend Sub UseTorlavoIcon(f As Form)
        f.Icon = Icon.ExtractAssociatedIcon(Application.ExecutablePath)
    End Sub

    ''' <summary>
    ''' Makes the form follow the user's language: there is no text table (the Traduction_* of
    ''' Mdl_Traduction are empty too), so the designer's texts stay.
    ''' </summary>
    Friend Sub initform()
    End Sub

    ''' <summary>
    ''' The land's report, from its stored data (what VALIDER saved): PERVAL_Terrain.pdf in the dossier's folder,
    ''' one line a field of PVTadresse.
    ''' </summary>
    Friend Sub CreateVTRtoPDF_PERVAL()
        Dim pdf As String = Path.ChangeExtension(Fichier_base_PERVAL("PERVAL_Terrain"), ".pdf")
        Dim document As New iTextSharp.text.Document()
        Using flux As New FileStream(pdf, FileMode.Create)
            iTextSharp.text.pdf.PdfWriter.GetInstance(document, flux)
            document.Open()
            document.Add(New iTextSharp.text.Paragraph("PERVAL - Terrain"))
            If File.Exists(Fichier_base_PERVAL("AdE")) Then
                Using connexion = Connexion_PERVAL("AdE"), commande As New SQLiteCommand("SELECT * FROM PVTadresse LIMIT 1", connexion),
                      lecteur = commande.ExecuteReader()
                    If lecteur.Read() Then
                        For i As Integer = 0 To lecteur.FieldCount - 1
                            document.Add(New iTextSharp.text.Paragraph(lecteur.GetName(i) & " : " & lecteur(i).ToString()))
                        Next
                    End If
                End Using
            End If
            document.Close()
        End Using
    End Sub

    ''' <summary>The fields of a PERVAL frame: its named text boxes, lists and check boxes, inside its groups too.</summary>
    Private Function Champs_PERVAL(f As Control) As List(Of Control)
        Dim champs As New List(Of Control)
        For Each c As Control In f.Controls
            If TypeOf c Is TextBox OrElse TypeOf c Is ComboBox OrElse TypeOf c Is CheckBox Then
                If c.Name <> "" Then champs.Add(c)
            Else
                champs.AddRange(Champs_PERVAL(c))
            End If
        Next
        Return champs
    End Function

    ''' <summary>
    ''' Fills each field of the frame from the column of its name in the row of the frame's table of the dossier's
    ''' base AdE (a check box is ticked by "1"), where that base holds it.
    ''' </summary>
    Friend Sub Remonte_Donnees_PERVAL(f As Control, table As String)
        If Not File.Exists(Fichier_base_PERVAL("AdE")) Then Exit Sub
        Using connexion = Connexion_PERVAL("AdE"),
              commande As New SQLiteCommand("SELECT * FROM sqlite_master WHERE name = @table", connexion)
            commande.Parameters.AddWithValue("@table", table)
            If commande.ExecuteScalar() Is Nothing Then Exit Sub
            commande.CommandText = "SELECT * FROM [" & table & "] LIMIT 1"
            Using lecteur = commande.ExecuteReader()
                If Not lecteur.Read() Then Exit Sub
                For i As Integer = 0 To lecteur.FieldCount - 1
                    For Each c As Control In f.Controls.Find(lecteur.GetName(i), True)
                        If TypeOf c Is CheckBox Then
                            CType(c, CheckBox).Checked = lecteur(i).ToString() = "1"
                        Else
                            c.Text = lecteur(i).ToString()
                        End If
                    Next
                Next
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Saves each field of the frame (what Remonte_Donnees_PERVAL reads) in the one row of the frame's table of the
    ''' dossier's base AdE, made with a column a field where missing, as the land frame's VALIDER saves its own.
    ''' </summary>
    Friend Sub Sauver_Donnees_PERVAL(f As Control, table As String)
        Dim champs As List(Of Control) = Champs_PERVAL(f)
        sdb.EmmcreUsrDB()
        Using connexion = Connexion_PERVAL("AdE"), commande As New SQLiteCommand("CREATE TABLE IF NOT EXISTS [" & table & "] (id INTEGER)", connexion)
            commande.ExecuteNonQuery()
            Dim colonnes As New List(Of String)
            commande.CommandText = "PRAGMA table_info([" & table & "])"
            Using lecteur = commande.ExecuteReader()
                While lecteur.Read()
                    colonnes.Add(lecteur("name").ToString().ToUpperInvariant())
                End While
            End Using
            For Each c As Control In champs.Where(Function(x) Not colonnes.Contains(x.Name.ToUpperInvariant()))
                commande.CommandText = "ALTER TABLE [" & table & "] ADD COLUMN [" & c.Name & "] TEXT"
                commande.ExecuteNonQuery()
            Next
            commande.CommandText = "INSERT INTO [" & table & "] (id) SELECT 1 WHERE NOT EXISTS (SELECT 1 FROM [" & table & "])"
            commande.ExecuteNonQuery()
        End Using
        sdb.InitLoadFld("AdE", table)
        For Each c As Control In champs
            sdb.LoadFld(c.Name, If(TypeOf c Is CheckBox, If(CType(c, CheckBox).Checked, "1", "0"), c.Text))
        Next
        If IsNothing(UInstance.dbV.DbDt6) Then UInstance.dbV.init_adresse()
        UInstance.dbV.DbDt6.ExecuteNonQuery(CommandType.Text, "UPDATE [" & table & "] SET " & sdb.SetFld() & ";")
    End Sub

    ''' <summary>
    ''' Reads the dossier's PERVAL fields; names the fields to write (InitLoadFld, LoadFld) and gives the SET part
    ''' of the UPDATE (SetFld), whose values the base handle then binds as parameters.
    ''' </summary>
    Friend Class C_PERVAL_Donnees
        Friend ReadOnly Champs As New List(Of KeyValuePair(Of String, String))
        Private _base As String

        ''' <summary>A field of the table's row in the dossier's base; "" where the base holds none.</summary>
        Friend Function EmmDlgRdDLookup(ByRef strsql As String, base As String, table As String, champ As String) As String
            strsql = "SELECT [" & champ & "] FROM [" & table & "] LIMIT 1"
            If Not File.Exists(Fichier_base_PERVAL(base)) Then Return ""
            Using connexion = Connexion_PERVAL(base), commande As New SQLiteCommand(strsql, connexion)
                Return If(commande.ExecuteScalar(), "").ToString()
            End Using
        End Function

        ''' <summary>Creates the dossier's base of the fields being written, with its tables and their row.</summary>
        Friend Sub EmmcreUsrDB()
            Directory.CreateDirectory(Path.GetDirectoryName(Path.GetFullPath(Fichier_base_PERVAL("AdE"))))
            Using connexion = Connexion_PERVAL("AdE"), commande As New SQLiteCommand(Schema_AdE, connexion)
                commande.ExecuteNonQuery()
                commande.CommandText = "INSERT INTO PVTadresse DEFAULT VALUES"
                If Convert.ToInt32(New SQLiteCommand("SELECT COUNT(*) FROM PVTadresse", connexion).ExecuteScalar()) = 0 Then commande.ExecuteNonQuery()
            End Using
        End Sub

        Friend Sub InitLoadFld(base As String, table As String)
            _base = base
            Champs.Clear()
        End Sub

        Friend Sub LoadFld(champ As String, valeur As String)
            Champs.Add(New KeyValuePair(Of String, String)(champ, valeur))
        End Sub

        Friend Function SetFld() As String
            Return String.Join(", ", Champs.Select(Function(c, i) "[" & c.Key & "] = @p" & i))
        End Function
    End Class

    Friend Class C_PERVAL_Instance
        Friend ReadOnly dbV As New C_PERVAL_Bases()
    End Class

    Friend Class C_PERVAL_Bases
        ''' <summary>The handle on the base of the addresses (AdE), made by init_adresse.</summary>
        Friend DbDt6 As C_PERVAL_Base

        Friend Sub init_adresse()
            DbDt6 = New C_PERVAL_Base("AdE")
        End Sub
    End Class

    ''' <summary>A base of the current dossier; a statement run on it takes the fields named in sdb as its parameters.</summary>
    Friend Class C_PERVAL_Base
        Private ReadOnly _base As String

        Friend Sub New(base As String)
            _base = base
        End Sub

        Friend Function ExecuteNonQuery(type As CommandType, sql As String) As Integer
            Using connexion = Connexion_PERVAL(_base), commande As New SQLiteCommand(sql, connexion)
                commande.CommandType = type
                For i As Integer = 0 To sdb.Champs.Count - 1
                    commande.Parameters.AddWithValue("@p" & i, sdb.Champs(i).Value)
                Next
                Return commande.ExecuteNonQuery()
            End Using
        End Function
    End Class

End Module

''' <summary>
''' The print options that the PERVAL frames read: chk_PrintBibli_CreerFicSauvePdf, a PDF of the report is also
''' saved (unticked by default).
''' </summary>
Public Class OptionForm
    Inherits Form
    Friend WithEvents chk_PrintBibli_CreerFicSauvePdf As New CheckBox() With {.Text = "Créer le fichier et sauvegarder le PDF"}

    Public Sub New()
        Controls.Add(chk_PrintBibli_CreerFicSauvePdf)
    End Sub
End Class

''' <summary>The PERVAL premises: brings the saved description of the dossier's premises up into their frame.</summary>
Public Class Class_PERVAL_L

    ''' <summary>The premises' saved description (the row of PVLlocal in the dossier's base AdE) back in their frame.</summary>
    Friend Sub PERVAL_L_Remonte_Donnees_Installations(f As FramePERVALLocalA)
        Remonte_Donnees_PERVAL(f, "PVLlocal")
    End Sub

End Class
