' Gathers cloud entry points for the admin password, appointments and agenda users, SMS sending,
' text substitutions, address book and price loading, and folder recovery. Every function returns
' a fixed result whatever its arguments, True for the checks and loaders and Nothing for the
' appointment, agenda info and text functions, and none reassigns a ByRef argument.
Imports System.Collections.Generic
Imports GemBox.Spreadsheet
Imports GemBox.Pdf
Imports GemBox.Pdf.Objects
Imports System.Data.SqlClient
Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing
Imports System.IO.Compression
Imports System.Security.Cryptography
Imports System.Web
Imports System.Windows.Forms.DataVisualization.Charting
Imports System.Data.SQLite
Imports System.Runtime.InteropServices
Imports Newtonsoft.Json
Imports System.Xml.Serialization
Imports System.Web.UI.WebControls
Imports Torlavo.Virtualisation.Mdl_Fonction_cloud
Imports System.Web.UI
Imports Torlavo.TalleFen

Namespace Virtualisation
Module Mdl_TorlavoCloud
    ''' <summary>
    ''' Shown code never changes these two shared fields after they are set to 9999 and an empty
    ''' string.
    ''' </summary>
    Public TORLAVOCloud_Verifier_mot_de_passe_admin_derniere_validation_ok As Double = 9999
    Public TORLAVOCloud_Verifier_mot_de_passe_admin_derniere_validation_ok_MDP As String = ""


    ''' <summary>
    ''' Returns True regardless of the four flags and leaves _Mot_de_passe_FAUX and
    ''' _Mot_de_passe_AdminOK holding whatever the caller passed in.
    ''' </summary>
    Public Function TORLAVOCloud_Verifier_mot_de_passe_admin(ByVal Forcer_Requete_Web As Boolean, ByVal Pas_de_message_erreur As Boolean, ByRef _Mot_de_passe_FAUX As Boolean, ByRef _Mot_de_passe_AdminOK As String, ByVal _verif_silence As Boolean) As Boolean

        Return True

    End Function

    Public Sub TORLAVOCloud_Changer_mot_de_passe_admin()

    End Sub


    ''' <summary>
    ''' Returns Nothing and does not reassign the ByRef appointment, so a caller using the result
    ''' must handle Nothing while its own object stays as passed; the same holds for the function
    ''' below.
    ''' </summary>
    Public Function TORLAVOCloud_OpenAjouterRendez_Vous(ByRef _nouveau_rendez_vous As C_Agenda) As C_Agenda

        Return Nothing

    End Function


    Public Function TORLAVOCloud_AjouterRendezVous_tr(ByRef _nouveau_rendez_vous As C_Agenda) As C_Agenda

        Return Nothing

    End Function
    Public Function TORLAVOCloud_Tester_si_Autorise_SMS() As Boolean

        Return True

    End Function
    Public Sub TORLAVOCloud_Envoyer_SMS(_numero As String, Optional _SMS As String = "", Optional _fichier As String = "")

    End Sub

    Public Function TORLAVOCloud_Envoyer_SMS_tr(_numero As String, _chemin_fichier As String, _message As String) As Boolean

        Return True

    End Function


    Public Function TORLAVOCloud_Ouvrir_Agenda_Pour_placer_RDV(ByRef _nouveau_rendez_vous As C_Agenda, _mission As C_Donnees_Dossier) As Boolean

        Return True

    End Function


    Public Sub TORLAVOCloud_Ouvrir_Agenda()


    End Sub

    Public Function TORLAVOCloud_Agenda_Recuperer_info_RDV(_num_dossier As String) As String

        Return Nothing

    End Function

    Public Sub TORLAVOCloud_Add_User_Agenda()

    End Sub


    ''' <summary>
    ''' The ByRef list is neither replaced nor filled, so a caller that passed Nothing still holds
    ''' Nothing afterwards.
    ''' </summary>
    Public Sub TORLAVOCloud_Lister_User_Agenda(ByRef _liste_OperateursWeb As List(Of C_Liste_Operateur_WEB))


    End Sub

    Public Function Tester_si_derniere_version_cloud(etat_licielweb As String, Num_dossier As String, date_modification As String, Pas_de_message As Boolean) As Boolean

        Return True

    End Function

    ''' <summary>
    ''' These three return Nothing for any text, so calling a string method on the result throws
    ''' NullReferenceException.
    ''' </summary>
    Public Function Remplacer_Cloud_Transition(_texte As String) As String
        Return Nothing
    End Function
    Public Function Remplacer_Extranet_Transition(_texte As String) As String
        Return Nothing
    End Function
    Public Function Remplacer_Cloud_Transition_Simple(_texte As String) As String
        Return Nothing
    End Function

    Public Function InitialiserCarnetAdresseFromCLOUDV2() As Boolean

        Return True
    End Function


    Public Function InitialiserTarifsFromCLOUDV2() As Boolean

        Return True

    End Function

    Public Function Recuperation_Dossiers_TORLAVO_Cloud(Id_dossier_local As String, Pas_de_message As Boolean, raison_transfert As String) As Boolean

        Return True

    End Function


End Module
End Namespace
