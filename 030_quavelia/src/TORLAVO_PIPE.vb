Imports System.IO
Imports System.IO.Pipes
Imports System.Threading

''' <summary>
''' The named pipe through which each start of quavelia hands its (encrypted) command line to the running
''' instance: load listens on it and opens each file named in the transfer window that loaded it,
''' envoi_a_pipe sends one command line.
''' </summary>
Public NotInheritable Class TORLAVO_PIPE

    Public Shared Sub load(ByVal adresse As String)
        Dim fenetre As frame_telechargement = My.Forms.frame_telechargement
        ' The hidden window gets its handle here, on its own thread, so that the listener can invoke it.
        Dim poignee As IntPtr = fenetre.Handle
        Dim ecoute As New Thread(Sub() ecouter(nom_du_pipe(adresse), fenetre))
        ecoute.IsBackground = True
        ecoute.Start()
    End Sub

    Public Shared Sub envoi_a_pipe(ByVal adresse As String, ByVal texte As String)
        Using client As New NamedPipeClientStream(".", nom_du_pipe(adresse), PipeDirection.Out)
            client.Connect(10000)
            Dim ecrivain As New StreamWriter(client)
            ecrivain.Write(texte)
            ecrivain.Flush()
        End Using
    End Sub

    ' One message a connection; the file is opened on the window's thread before the next one is read.
    Private Shared Sub ecouter(ByVal nom As String, ByVal fenetre As frame_telechargement)
        Do
            Using serveur As New NamedPipeServerStream(nom, PipeDirection.In)
                serveur.WaitForConnection()
                Dim texte As String = New StreamReader(serveur).ReadToEnd()
                fenetre.Invoke(New Action(Of String)(AddressOf fenetre.ouverture_nouveau_fichier), texte)
            End Using
        Loop
    End Sub

    ' "\\.\pipe\quavelia_pipe" names the pipe quavelia_pipe.
    Private Shared Function nom_du_pipe(ByVal adresse As String) As String
        Return adresse.Substring(adresse.LastIndexOf("\") + 1)
    End Function

End Class
