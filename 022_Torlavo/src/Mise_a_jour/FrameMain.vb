Namespace Torlavo.Mise_a_jour
''' <summary>
''' The window of the program that started the update, which Mdl_Main holds (_framMain): a plain window.
''' </summary>
Friend Class FrameMain
    Inherits System.Windows.Forms.Form
End Class
End Namespace
