Namespace Torlavo.Fonction_Communes.User_Control
''' <summary>
''' The waiting panel that 025's forms put over their window while an order is sent or the
''' results are synchronised: a message and a running bar. Hauteur sets its height.
''' </summary>
Public Class Ctrl_Wait_frm
    Inherits UserControl

    Friend WithEvents Lbl_Message As New Label
    Friend WithEvents Barre As New ProgressBar

    Public Sub New()
        Size = New Size(300, 80)
        Lbl_Message.Text = "Veuillez patienter..."
        Lbl_Message.TextAlign = ContentAlignment.MiddleCenter
        Lbl_Message.Dock = DockStyle.Fill
        Barre.Style = ProgressBarStyle.Marquee
        Barre.Dock = DockStyle.Bottom
        Controls.Add(Lbl_Message)
        Controls.Add(Barre)
    End Sub

    Public Property Hauteur() As Integer
        Get
            Return Height
        End Get
        Set(value As Integer)
            Height = value
        End Set
    End Property
End Class
End Namespace
