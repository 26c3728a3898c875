' Written here: the on-screen keyboard that Mdl_Clavier keeps (Clavier) is declared nowhere in the parts;
' nothing opens it, so it is the plainest window.
Namespace Fonction_LDiag
Friend Class Frm_Clavier
    Inherits System.Windows.Forms.Form
End Class
End Namespace
