Namespace Torlavo.Mise_a_jour
''' <summary>
''' The updater's main window, which Mdl_Main holds (_fram_MAJ_Main) and Mdl_Traduction translates: a
''' plain window.
''' </summary>
Friend Class Frm_MAJ_Main
    Inherits System.Windows.Forms.Form
End Class
End Namespace
