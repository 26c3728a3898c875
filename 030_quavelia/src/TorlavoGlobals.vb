' Keeps module-level state shared across the program: an icon, a first-load flag, one frame_gui
' instance, document status labels, a document list, the chosen folder and tray notification
' objects.
Imports System.ComponentModel
Module TorlavoGlobals
    ''' <summary>
    ''' Reads frame_telechargement's resources, so TORLAVO_ICON is that form's own icon.
    ''' </summary>
    Dim resources As New System.ComponentModel.ComponentResourceManager(GetType(frame_telechargement))
    Public TORLAVO_ICON = DirectCast(resources.GetObject("$this.Icon"), System.Drawing.Icon)
    ''' <summary>
    ''' Cleared by frame_main's Load handler, so later loads of that form skip its startup call.
    ''' </summary>
    Public firstLoad As Boolean = True
    Public frame_gui As New frame_gui

    Public document_envoye = "édition envoyée"
    Public document_ouvert = "ouvert"
    Public document_erreur = "erreur"

    Public documents As SortedList
    Public dossier_selectionne As String = ""
    Public Notification_Icone As NotifyIcon
    Public Notification_IconeContextMenu As ContextMenu
    Public Notification_IconeMenuItem_Ouvrir As MenuItem
    Public Notification_IconeMenuItem_Fermer As MenuItem
End Module
