Imports System.Data.SQLite

Namespace Torlavo.Fonction_Communes
''' <summary>
''' An asbestos sample sent to a laboratory, as kept in the table prelevement_Labo of the asbestos
''' base's SQLite file (C_Bases_de_Donnees.Nom_Base_Amiante with the extension .db, in the client
''' folder; SQLite keeps the names beginning with "sqlite_" for itself, so the synchronisation's
''' queries name the table SQLITE_prelevement_Labo as an alias): its reference, the order number
''' the laboratory gave (Num_comm_site), when it was sent, and the result once the laboratory gives it.
''' </summary>
Public Class C_prelevement_Labo
    Public Property NumReference As String
    Public Property Num_comm_site As String
    Public Property DateEnvoi As String
    Public Property Resultat As String
    Public Property DateResultat As String

    Private Shared Function Connexion(ByVal _Repertoire As String) As SQLiteConnection
        Dim chemin As String = IO.Path.Combine(_Repertoire, IO.Path.ChangeExtension(C_Bases_de_Donnees.Nom_Base_Amiante, ".db"))
        Dim cnx As New SQLiteConnection("Data Source=" & chemin)
        cnx.Open()
        Using cmd As New SQLiteCommand("CREATE TABLE IF NOT EXISTS prelevement_Labo (NumReference TEXT, NumCommande TEXT, DateEnvoi TEXT, Resultat TEXT, DateResultat TEXT)", cnx)
            cmd.ExecuteNonQuery()
        End Using
        Return cnx
    End Function

    ''' <summary>
    ''' Keeps the samples that the laboratory registered for an order, sent now.
    ''' </summary>
    Public Shared Sub Enregistrer_commande(ByVal _Repertoire As String, ByVal _Prelevements As List(Of C_prelevement_Labo))
        Using cnx = Connexion(_Repertoire)
            For Each p In _Prelevements
                Using cmd As New SQLiteCommand("INSERT INTO prelevement_Labo (NumReference, NumCommande, DateEnvoi, Resultat) VALUES (@NumReference, @NumCommande, @DateEnvoi, '')", cnx)
                    cmd.Parameters.AddWithValue("@NumReference", p.NumReference)
                    cmd.Parameters.AddWithValue("@NumCommande", p.Num_comm_site)
                    cmd.Parameters.AddWithValue("@DateEnvoi", Now.ToString(PARA_format_DateTime_amerique))
                    cmd.ExecuteNonQuery()
                End Using
            Next
        End Using
    End Sub

    ''' <summary>
    ''' Every sample sent, the last sent first.
    ''' </summary>
    Public Shared Function Charger_liste(ByVal _Repertoire As String) As List(Of C_prelevement_Labo)
        Dim liste As New List(Of C_prelevement_Labo)
        Using cnx = Connexion(_Repertoire), cmd As New SQLiteCommand("SELECT NumReference, NumCommande, DateEnvoi, Resultat, DateResultat FROM prelevement_Labo ORDER BY DateEnvoi DESC, NumCommande, NumReference", cnx), lecteur = cmd.ExecuteReader()
            While lecteur.Read()
                liste.Add(New C_prelevement_Labo With {.NumReference = lecteur(0).ToString(), .Num_comm_site = lecteur(1).ToString(), .DateEnvoi = lecteur(2).ToString(), .Resultat = lecteur(3).ToString(), .DateResultat = lecteur(4).ToString()})
            End While
        End Using
        Return liste
    End Function

    ''' <summary>
    ''' Asks the laboratory for the results of its orders (in manual mode every order, else those
    ''' with a sample still waiting for its result) and keeps what it answers.
    ''' </summary>
    Public Shared Sub Synchroniser(ByVal _Repertoire As String, ByVal Mode_manuel As Boolean)
        Using cnx = Connexion(_Repertoire)
            Dim commandes As New List(Of String)
            Using cmd As New SQLiteCommand("SELECT DISTINCT NumCommande FROM prelevement_Labo" & If(Mode_manuel, "", " WHERE Resultat IS NULL OR Resultat = ''"), cnx), lecteur = cmd.ExecuteReader()
                While lecteur.Read()
                    commandes.Add(lecteur(0).ToString())
                End While
            End Using
            For Each commande In commandes
                For Each p In Torlavo.Virtualisation.C_Labo_Amiante_Gestion_Amiante.Lire_resultats(commande)
                    Using cmd As New SQLiteCommand("UPDATE prelevement_Labo SET Resultat = @Resultat, DateResultat = @DateResultat WHERE NumCommande = @NumCommande AND NumReference = @NumReference", cnx)
                        cmd.Parameters.AddWithValue("@Resultat", p.Resultat)
                        cmd.Parameters.AddWithValue("@DateResultat", p.DateResultat)
                        cmd.Parameters.AddWithValue("@NumCommande", commande)
                        cmd.Parameters.AddWithValue("@NumReference", p.NumReference)
                        cmd.ExecuteNonQuery()
                    End Using
                Next
            Next
        End Using
    End Sub
End Class

''' <summary>
''' The settings, state and helpers of the asbestos results' synchronisation (MelviTec).
''' </summary>
Public Module Mdl_Synchro_Amiante
    ''' <summary>The fields, separated by ';', that the synchronisation's queries select the samples on.</summary>
    Public _PARA_COMMANDE_NUMERO_DE_DOSSIER As String = "NumCommande"
    Public PARA_format_DateTime_amerique As String = "yyyy-MM-dd HH:mm:ss"
    Public Modif_FORMAT_de_date As Boolean
    Public Synchronisation_Complete_en_cours As Boolean

    ''' <summary>The client folder: the clients' base folder of the program, else the program's own.</summary>
    Public ReadOnly Property Rep_Client_Courant As String
        Get
            Dim rep As String = Mdp_Environnement_Logiciel.Ref_Variables_programme.Repertoire_base_Clients
            Return If(String.IsNullOrEmpty(rep), Application.StartupPath, rep)
        End Get
    End Property

    ''' <summary>
    ''' The samples of the order @Num_comm_site (the query's parameter) found on the field
    ''' _Num_requete.
    ''' </summary>
    Public Function Requete_select_Synchronisation_Tous_les_échantillons_Mode_manuel_synchro(ByVal _Num_requete As String, ByVal _Num_comm_site As String) As String
        Return "SELECT * FROM prelevement_Labo AS SQLITE_prelevement_Labo WHERE SQLITE_prelevement_Labo." & _Num_requete & " = @Num_comm_site"
    End Function

    ''' <summary>
    ''' As the manual query, the samples still waiting for their result only.
    ''' </summary>
    Public Function Requete_select_Synchronisation_échantillons_mode_défaut_Synchro(ByVal _Num_requete As String, ByVal _Num_comm_site As String) As String
        Return Requete_select_Synchronisation_Tous_les_échantillons_Mode_manuel_synchro(_Num_requete, _Num_comm_site) & " AND (SQLITE_prelevement_Labo.Resultat IS NULL OR SQLITE_prelevement_Labo.Resultat = '')"
    End Function

    ''' <summary>
    ''' A text kept to what its kind allows: kind 5 is a name in a query (letters, digits, '_').
    ''' </summary>
    Public Function C_Saisie_controlé(ByVal _Texte As String, ByVal _Type As Integer) As String
        If _Type <> 5 Then Return _Texte
        Return New String(_Texte.Where(Function(c) Char.IsLetterOrDigit(c) OrElse c = "_"c).ToArray())
    End Function

    ''' <summary>The wildcards of SQL's LIKE; the defaults given, said through _Par_defaut.</summary>
    Public Function Array_SQL_LIKE(ByRef _Par_defaut As Boolean) As String()
        _Par_defaut = True
        Return {"%", "_"}
    End Function

    ''' <summary>Whether the program's windows run (its message loop has started).</summary>
    Public Function Form_Load_Started() As Boolean
        Return Application.MessageLoop
    End Function

    ''' <summary>A window is not closed while its waiting panel shows (its work runs).</summary>
    Public Sub Application_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs, ByVal _Ctrl_Wait As User_Control.Ctrl_Wait_frm)
        If _Ctrl_Wait IsNot Nothing AndAlso _Ctrl_Wait.Visible Then e.Cancel = True
    End Sub

    ''' <summary>Records the error and shows it.</summary>
    Public Sub Dev_MsgBox_error_structure_Message(ByVal ex As Exception)
        Mdl_Debug.Message_erreur(ex.Message, ex, 4, True)
    End Sub
End Module
End Namespace
