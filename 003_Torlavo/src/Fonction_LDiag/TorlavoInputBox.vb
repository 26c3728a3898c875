Namespace Fonction_LDiag
''' <summary>
''' The input box that Input_Long_texte_Choix_multiples opens to edit a button's text.
''' It shows the message and the value given in Input; Valider keeps what is typed,
''' Annuler, closing the window or the time-out (timout_ms, -1: none) set Annulation.
''' </summary>
Friend Class TorlavoInputBox
    Inherits Form

    Friend ReadOnly Input As New TextBox With {.Dock = DockStyle.Top}
    Friend Annulation As Boolean = True
    Private ReadOnly Lbl_Message As New Label With {.Dock = DockStyle.Top, .AutoSize = False, .Height = 30}
    Private ReadOnly Btn_Valider As New Button With {.Text = "Valider", .DialogResult = DialogResult.OK, .Dock = DockStyle.Right}
    Private ReadOnly Btn_Annuler As New Button With {.Text = "Annuler", .DialogResult = DialogResult.Cancel, .Dock = DockStyle.Right}
    Private WithEvents Minuterie As New Timer

    Friend Sub New(ByVal _message_a_afficher As String, ByVal Titre As String, ByVal _Valeur_par_defaut As String, Optional ByVal timout_ms As Integer = -1)
        Text = Titre
        Lbl_Message.Text = _message_a_afficher
        Input.Text = _Valeur_par_defaut
        Dim _boutons As New Panel With {.Dock = DockStyle.Bottom, .Height = 30}
        _boutons.Controls.AddRange({Btn_Valider, Btn_Annuler})
        Controls.AddRange({Input, Lbl_Message, _boutons})
        AcceptButton = Btn_Valider
        CancelButton = Btn_Annuler
        If timout_ms > 0 Then
            Minuterie.Interval = timout_ms
            Minuterie.Start()
        End If
    End Sub

    Private Sub Minuterie_Tick(sender As Object, e As EventArgs) Handles Minuterie.Tick
        Minuterie.Stop()
        DialogResult = DialogResult.Cancel
    End Sub

    Protected Overrides Sub OnFormClosed(e As FormClosedEventArgs)
        Annulation = DialogResult <> DialogResult.OK
        MyBase.OnFormClosed(e)
    End Sub

    ''' <summary>Shows the box at Loc with the size Taille and waits until it is closed.</summary>
    Friend Shared Sub Afficher_nouvel_input(ByVal _Input As TorlavoInputBox, ByVal Loc As Point, ByVal Taille As Size)
        _Input.StartPosition = FormStartPosition.Manual
        _Input.Location = Loc
        _Input.Size = Taille
        _Input.ShowDialog()
    End Sub
End Class

''' <summary>The screen the user works on (where the pointer is).</summary>
Friend Class Ecran
    Friend Shared ReadOnly Property Utilisateur As Screen
        Get
            Return Screen.FromPoint(Cursor.Position)
        End Get
    End Property
End Class
End Namespace
