' Example: "Part012Transfert.exe ADDRESS" opens part 012's HTTPS transfer window, which sends the queue files
' (.cmdll, .cmxml) put in its settings folder to the server at ADDRESS; "Part012Transfert.exe explorateur
' ADDRESS" opens its explorer of the server's files.
Imports Torlavo.UpdateHTTPS.Mdl_HTTPS_Main

Module Program
    Sub Main(args As String())
        If args.Length > 0 AndAlso args(0) = "explorateur" Then
            Main_Explorateur_HTTPS(args.Skip(1).ToArray())
        Else
            Main_Update_HTTPS(args)
        End If
    End Sub
End Module
