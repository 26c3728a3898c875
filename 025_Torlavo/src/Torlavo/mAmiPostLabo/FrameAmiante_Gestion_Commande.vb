Namespace Torlavo.mAmiPostLabo
''' <summary>
''' The management of the laboratories' accounts, opened by the sending frame's "Gestion labo"
''' button with the id of the order (0: none). The laboratories come from the service
''' (C_Labo_Amiante_Gestion_Amiante), where they are managed: this window lists them.
''' </summary>
Friend Class FrameAmiante_Gestion_Commande
    Inherits Form

    Friend Lst_Laboratoires As New ListBox With {.Dock = DockStyle.Fill}
    Private ReadOnly _Id_commande As Integer

    Public Sub New(ByVal __Id_commande As Integer)
        _Id_commande = __Id_commande
        Text = "Laboratoires"
        Controls.Add(Lst_Laboratoires)
        Lst_Laboratoires.DataSource = Torlavo.Virtualisation.C_Labo_Amiante_Gestion_Amiante.Charge_liste_Labo_Amiante_API_Donnees().Select(Function(l) l.Nom_Labo_Amiante_API).ToList()
    End Sub
End Class
End Namespace
