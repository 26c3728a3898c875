Imports VIBlend.WinForms.Controls
Imports Torlavo.Fonction_Communes

Namespace Torlavo.Mise_a_jour
''' <summary>
''' This declaration and the Partial Class in the Designer file form one class, where the controls
''' are declared.
''' </summary>
Friend Class Frm_MAJ_Fichiers_Manquants
#Region "MISE_A_JOUR"
    Private historiqueVisible As Boolean
    Private _firstLoad As Boolean

#Region "Variables Globales"
    ''' <summary>
    ''' These are Long rather than Integer so totals above 2,147,483,647 cannot overflow.
    ''' </summary>
    Public _dlGlobalSize As Long
    Public _dlGlobalWrite As Long
    Private _dlFileWrite As Long
    Private _dlAbort As Boolean
    Private _fichier_en_cours As String
    Private _dlEnCours As String
    Public _nProgRestant As Integer
#End Region
    

   
    Public Sub Traduction(ByVal _Langue As Fonction_Communes.C_Langues_Logiciel.C_Langue_Logiciel)
    End Sub

    Private Sub FrameMainLoad(sender As Object, e As EventArgs)
    End Sub

    Public Sub InvokeChangeControl_AjoutDTGV_UPL(_fichier As Fonction_Communes.C_Fichier_to_download, _ImageKey As String)
    End Sub


    Public Sub InvokeChangeControl_ChangeImage(_ImageKey As String)

    End Sub

    ''' <summary>
    ''' downladFileWrite is Long, the same type as _dlFileWrite.
    ''' </summary>
    Public Sub InvokeChangeControl_ProgressBar(percent_global As Integer, percent_file As Integer, speed As Double, downladFileWrite As Long)

    End Sub


    Public Sub InvokeChangeControl_ErreurConnexion(LlConnectError_Visible As Boolean, temps_attente_msecondes As Integer)
    End Sub

    Public Sub InvokeChangeControl_DownloadEnd()
    End Sub


    Public Sub InvokeChangeControl_DownloadEndSansDownload()
       
    End Sub


    Public Sub InvokeChangeControl_DownloadStart(ByVal _titre As String)

    End Sub

#End Region
End Class
End Namespace
