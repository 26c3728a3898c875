' Dialog for MySQL data settings. Valider confirms it, and the test button only switches the
' cursor to waiting and back.
Imports XML_Ralbenex

Namespace Virtualisation
Partial Class Frm_Data_MySQL


    Public resultat As DialogResult

    Private Sub BtnValider_Click(sender As Object, e As EventArgs) Handles BtnValider.Click
        ' Setting DialogResult on a modal form closes it and returns OK to ShowDialog's caller.
        Me.DialogResult = DialogResult.OK
    End Sub

    Private Sub Btn_Tester_Click(sender As Object, e As EventArgs) Handles Btn_Tester.Click

        Me.Cursor = Cursors.WaitCursor

        Me.Cursor = Cursors.Default

    End Sub
End Class
End Namespace
