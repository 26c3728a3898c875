Imports System.Windows.Forms
Imports Torlavo.Fonction_LDiag

' Opens a window of 003 as its code opens it: activation (Lancer_Frm_Activation), licences (Lancer_GestionLicences,
' over a main window), impayes (Lancer_Liste_Impayes, forced), clavier (the US keyboard: what is typed is printed
' once it is sent), castest (the DPE test cases).
Module Programme
    <STAThread>
    Sub Main(ByVal arg() As String)
        Application.EnableVisualStyles()
        Select Case If(arg.Length > 0, arg(0), "activation")
            Case "activation"
                Lancer_Frm_Activation(True)
            Case "licences"
                Dim principale As New Form With {.Text = "Torlavo"}
                AddHandler principale.Shown, Sub() Lancer_GestionLicences(principale)
                Application.Run(principale)
            Case "impayes"
                Lancer_Liste_Impayes(True, True, False)
                Application.Run(Application.OpenForms("Frm_Gestion_Impayes"))
            Case "clavier"
                Using clavier As New Frm_Clavier_US
                    clavier.ShowDialog()
                    Console.WriteLine(clavier.Txt_Clavier.Text)
                End Using
            Case "castest"
                Application.Run(New Torlavo.Virtualisation.Frm_DPE_CasTest)
        End Select
    End Sub
End Module
