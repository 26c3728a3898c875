' The on-screen keyboard that Mdl_Clavier keeps (Clavier): a plain window, which nothing opens.
Namespace Fonction_LDiag
Friend Class Frm_Clavier
    Inherits System.Windows.Forms.Form
End Class
End Namespace
