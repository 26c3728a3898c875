' Keeps a warning form titled in the current software language and re-lays out its controls
' whenever it is resized. A C_Sizer built over the form does the repositioning. Resize events
' reach it through Actualiser only once _formLoaded is true, so Cs must already exist before that
' flag is set.
Imports Torlavo.Fonction_Communes
Imports Torlavo.Control_Vblend

Namespace Virtualisation
Friend Class Frame_Avertissement_Fil_Rouge

    Public _formLoaded As Boolean = False


    Sub New()

        ' This call is required by the designer.
        InitializeComponent()

    End Sub

    Public Sub Traduction(_Langue As C_Langues_Logiciel.C_Langue_Logiciel)


        Me.Text = C_Virtualisation_Langues.Langue_logiciel.Alerte_fil_rouge


    End Sub

    Dim Cs As C_Sizer

    Private Sub OnLoadFramePrint(sender As Object, e As EventArgs)

        Cs = New C_Sizer(Me)

    End Sub

    Private Sub Frame_Avertissement_Fil_Rouge_Resize(sender As Object, e As EventArgs) Handles MyBase.Resize

        If _formLoaded Then
            [Actualiser]()
        End If
    End Sub

    Public Sub Actualiser()

        Me.Cursor = Cursors.WaitCursor

        ' The sizer is given the size of the form it holds, so controls are placed against the
        ' current width and height.
        Cs.actualiser_position_element(Cs.Frm.Width, Cs.Frm.Height)

        Me.Cursor = Cursors.Default

    End Sub

End Class
End Namespace
