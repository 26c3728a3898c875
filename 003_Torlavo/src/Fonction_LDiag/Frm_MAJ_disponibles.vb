' Downloads a changelog text when the form loads and appends it, line by line, to the update list
' text box. The load handler sets a wait cursor and starts a worker thread that downloads the text
' as UTF-8, falling back to an empty string on any failure. The worker then hands the text to the
' UI thread, where lines beginning with "*" become headings set off by a blank line. The arrow
' cursor is restored only after the lines are added.
Imports System.IO
Imports System.Text
Imports System.Threading
Imports PdfSharp
Imports RalsaLin.DAO

Namespace Fonction_LDiag
Class Frm_MAJ_disponibles

    ''' <summary>
    ''' The checkbox handler enters its body only while this is False.
    ''' </summary>
    Private _FrmLoad As Boolean

    Sub Traduction(_Langue As Torlavo.Fonction_Communes.C_Langues_Logiciel.C_Langue_Logiciel)

    End Sub

    Private Sub Frm_MAJ_disponibles_Load(sender As Object, e As EventArgs) Handles Me.Load
        Actualisation_des_mises_a_jour("https://updates.example/changelog.txt")
    End Sub


    Private Sub Actualisation_des_mises_a_jour(URL As String)

        Dim WebRequest As Net.HttpWebRequest = DirectCast(Net.WebRequest.Create(URL), Net.HttpWebRequest)

        WebRequest.AutomaticDecompression = Net.DecompressionMethods.Deflate Or Net.DecompressionMethods.GZip

        Me.Cursor = Cursors.WaitCursor

        Dim t As Threading.Thread
        ' The download runs on its own thread so the form stays responsive; the wait cursor set
        ' above stays until Actualisation_des_mises_a_jour_tr_tr resets it on the UI thread.
        t = New Threading.Thread(Sub() _
                                     Actualisation_des_mises_a_jour_tr(URL))
        t.Start()

    End Sub

    Private Sub Actualisation_des_mises_a_jour_tr(URL As String)

        Dim TXT_MAJ As String = ""

        Try
            Using webClient As New System.Net.WebClient
                TXT_MAJ = Encoding.UTF8.GetString(webClient.DownloadData(URL))
            End Using
        Catch ex As Exception
            ' Any failure gives an empty text, which is still passed on: splitting "" yields one
            ' empty line, so one CRLF is appended and the cursor is still restored.
            TXT_MAJ = ""
        End Try

        ' Controls must be touched from the thread that created them; on the worker thread
        ' InvokeRequired is True, so Invoke runs the formatting synchronously on the UI thread.
        If Me.InvokeRequired = False Then

            Actualisation_des_mises_a_jour_tr_tr(TXT_MAJ)

        Else

            Me.Invoke(New MethodInvoker(Sub() Actualisation_des_mises_a_jour_tr_tr(TXT_MAJ)))

        End If


    End Sub

    Private Sub Actualisation_des_mises_a_jour_tr_tr(TXT_MAJ As String)

        Dim _LigneCourante As String = ""

        ' Splits on CRLF only, so text with bare LF breaks stays a single line; "*1.2\r\nfix"
        ' gives two lines.
        For _Ligne = 0 To TXT_MAJ.Split(New String() {vbCrLf}, StringSplitOptions.None).Count - 1

            _LigneCourante = TXT_MAJ.Split(New String() {vbCrLf}, StringSplitOptions.None).GetValue(_Ligne)

            ' A line "*1.2" is appended as two CRLFs then "1.2"; Replace removes every asterisk in
            ' the line, not only the first.
            If _LigneCourante.StartsWith("*") Then

                ' C'est la ligne avec le numéro de mise à jour => on la formate :
                Txt_Liste_des_mises_a_jour.Text &= vbCrLf & vbCrLf & _LigneCourante.Replace("*", "")

            Else

                ' The text is appended, so earlier content of the box is kept and each line is
                ' preceded by a CRLF.
                Txt_Liste_des_mises_a_jour.Text &= vbCrLf & _LigneCourante


            End If

        Next

        Me.Cursor = Cursors.Arrow

    End Sub

    Private Sub Chk_Ne_plus_afficher_apres_MAJ_CheckedChanged(sender As Object, e As EventArgs) Handles Chk_Ne_plus_afficher_apres_MAJ.CheckedChanged

        If _FrmLoad = False Then

            If Chk_Ne_plus_afficher_apres_MAJ.Checked = True Then

            Else

            End If

        End If

    End Sub

End Class
End Namespace
