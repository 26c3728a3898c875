Option Explicit On
Option Strict On
Imports System.Security.Permissions
Imports System.Security.Principal
Imports Microsoft.VisualBasic.Logging


Namespace Fonction_Communes
Module Mdl_Debug

    ''' <summary>
    ''' Classifies a reported error for the ErreurType parameter of Message_erreur, where NErreurs
    ''' (0) is the default when the caller passes nothing.
    ''' </summary>
    Friend Enum TypeErreur As Integer
        NErreurs = 0
        NAnalyse = 1
    End Enum
    ''' <summary>
    ''' Holds the value that DEV_REP_DIAG_DEFAUT returns as it stands; no code in this module
    ''' assigns it after its initialisation.
    ''' </summary>
    Private _DEV_REP_DIAG_DEFAUT As String = ""
    ''' <summary>
    ''' Starts as False and no code in this module writes it; because it is Friend, any other value
    ''' can only come from elsewhere in the assembly.
    ''' </summary>
    Friend Variable_toujours_false As Boolean = False


    ''' <summary>
    ''' Shared program-wide flags that start as False; this module only initialises them and never
    ''' reads them.
    ''' </summary>
    Public Stopper_Application As Boolean = False
    Public _ModeDebugActive As Boolean = False
    Friend _ModeDebugActive_avec_resume_next As Boolean = False
    ''' <summary>
    ''' Public slots named for the results of an input dialog: two texts, a foreground and a
    ''' background colour, a hatch style stored as an Integer, and an arbitrary object. No code here
    ''' writes them, so each holds whatever the last caller assigned.
    ''' </summary>
    Public reponse_input_box As String
    Public reponse2_input_box As String
    Public reponse_input_box_color As System.Drawing.Color
    Public reponse_input_box_color_fond As System.Drawing.Color
    Public reponse_input_box_HatchStyle As Integer
    Public reponse_fenetre_temp As Object


    ''' <summary>
    ''' Shared list that starts empty; no code in this module adds to it.
    ''' </summary>
    Friend _liste_erreurs_hors_mode_debug As New List(Of String)
    ''' <summary>
    ''' Both references stay Nothing until some caller assigns them, so drawing through them before
    ''' that raises a NullReferenceException.
    ''' </summary>
    Friend DEV_PictureBox As PictureBox
    Friend DEV_Graphical As System.Drawing.Graphics
    Private _Debug_profondeur_recherche As Integer = 4

    ''' <summary>
    ''' Each Double date is paired with a Boolean result, one pair for each Mode_Programmation_*
    ''' check, and every pair starts at 0.0 and False.
    ''' </summary>
    Private _date_derniere_verification As Double = 0.0R
    Private _resultat_derniere_verification As Boolean = False

    Private _date_derniere_verification_OVH As Double = 0.0R
    Private _resultat_derniere_verification_OVH As Boolean = False
    Private _date_derniere_verification_OVH_lancement_sans_thread As Double = 0.0R
    Private _resultat_derniere_verification_OVH_lancement_sans_thread As Boolean = False
    Private _date_derniere_verification_OVH_PDF_TORLAVO As Double = 0.0R
    Private _resultat_derniere_verification_OVH_PDF_TORLAVO As Boolean = False
    Private _date_derniere_verification_OVH_Torsatro As Double = 0.0R
    Private _resultat_derniere_verification_OVH_Torsatro As Boolean = False

    Private _date_derniere_verification_Pour_Zone_echange_Service_technique As Double = 0.0R
    Private _resultat_derniere_verification_Pour_Zone_echange_Service_technique As Boolean = False
    Public Sub GestionDebug_au_demarrage(arg() As String)

    End Sub

    Public Sub _Frm_KeyDown_Debug(sender As Object, e As KeyEventArgs)

    End Sub
    Public Function DEV_REP_DIAG_DEFAUT() As String
        Return _DEV_REP_DIAG_DEFAUT
    End Function

    Friend Function Debug_profondeur_recherche_get() As Integer
        Return 0
    End Function
    ''' <summary>
    ''' Returns True on every call, so any caller that guards debug-only behaviour behind this check
    ''' always runs that behaviour.
    ''' </summary>
    Public Function Mode_Programmation_Debug() As Boolean
        Return True
    End Function
    ''' <summary>
    ''' Returns True unconditionally, in the same way as Mode_Programmation_Debug.
    ''' </summary>
    Public Function Mode_Programmation_CLOUD_Backup() As Boolean
        Return True

    End Function
    Public Sub Forcer_Mode_Programmation_Serveur_OVH()

    End Sub
    ''' <summary>
    ''' Always returns True, whether or not Forcer_Mode_Programmation_Serveur_OVH was called and
    ''' whatever the cached date and result fields hold.
    ''' </summary>
    Public Function Mode_Programmation_Serveur_OVH() As Boolean
        Return True
    End Function
    Public Sub Forcer_Mode_Programmation_Serveur_OVH_lancement_sans_thread()

    End Sub
    ''' <summary>
    ''' Returns True on every call, so it does not depend on its Forcer_ counterpart.
    ''' </summary>
    Public Function Mode_Programmation_Serveur_OVH_lancement_sans_thread() As Boolean
        Return True


    End Function
    Public Sub Forcer_Mode_Programmation_Serveur_OVH_PDF_TORLAVO()

    End Sub
    ''' <summary>
    ''' Returns True on every call and ignores both the matching Forcer_ sub and the cached fields.
    ''' </summary>
    Public Function Mode_Programmation_Serveur_OVH_PDF_TORLAVO() As Boolean
        Return True


    End Function
    Public Sub Forcer_Mode_Programmation_Serveur_OVH_Torsatro()

    End Sub
    ''' <summary>
    ''' Constant True result, in the same way as the other server-mode checks.
    ''' </summary>
    Public Function Mode_Programmation_Serveur_OVH_Torsatro() As Boolean
        Return True
    End Function

    ''' <summary>
    ''' Returns True whatever the state of the service-exchange date and result fields.
    ''' </summary>
    Public Function Mode_Programmation_Debug_Pour_Zone_echange_Service_technique() As Boolean
        Return True


    End Function

    Public Sub realiser_un_resume_next()


    End Sub

    ''' <summary>
    ''' The function has no Return statement, so Visual Basic gives back the default DialogResult,
    ''' None (0), on every call, whatever buttons, timeout or custom captions are requested.
    ''' </summary>
    Public Function Message_information(ByVal _Message_a_montrer As String, Optional ByVal Titre As String = "",
                                        Optional ByVal _MessageBoxButtons As MessageBoxButtons = MessageBoxButtons.OK,
                                        Optional ByVal _MessageBoxIcon As MessageBoxIcon = MessageBoxIcon.Information,
                                        Optional ByVal _MessageBoxDefaultButton As MessageBoxDefaultButton = MessageBoxDefaultButton.Button1,
                                        Optional ByVal _MessageBoxTimout As Integer = 0,
                                        Optional ByVal Additionnal_Width_Manuel As Integer = 0,
                                        Optional ByVal Titre_Btn1 As String = "",
                                        Optional ByVal Titre_Btn2 As String = "",
                                        Optional ByVal Titre_Btn3 As String = "") As DialogResult

    End Function
    ''' <summary>
    ''' Returns True for any input; none of the parameters, including _resume_next and ErreurType,
    ''' change the result.
    ''' </summary>
    Public Function Message_erreur(ByVal _Message_a_montrer As String,
                                   ByVal _ex As Exception,
                                   ByVal _Niveau As Integer,
                                   Optional ByVal _afficher_message_erreur As Boolean = False,
                                   Optional ByVal _Message_Client As String = "",
                                   Optional ByVal _resume_next As Boolean = False,
                                   Optional ByVal _pas_de_recherche_histoique As Boolean = False,
                                   Optional ByVal Pas_de_tracage_Internet As Boolean = False,
                                    Optional ByVal ErreurType As TypeErreur = TypeErreur.NErreurs
                                   ) As Boolean


        Return True

    End Function

    Public Sub Ajouter_log_dans_fichier_mode_debug_txt(ByVal Texte_a_ajouter As String)

    End Sub

    Public Sub C_Debug_liste_erreur_add(Pas_de_tracage_Internet As Boolean, _C_Erreur_VBNet As C_Erreur_VBNet)

    End Sub

    ''' <summary>
    ''' Returns Nothing for any error object, so callers that use the String must handle a null
    ''' reference.
    ''' </summary>
    Public Function creer_detrompeur(_C_Erreur_VBNet As C_Erreur_VBNet) As String

        Return Nothing

    End Function

    ''' <summary>
    ''' Returns Nothing on every call.
    ''' </summary>
    Public Function Get_Erreur_Debug() As String

        Return Nothing

    End Function

End Module
End Namespace
