' Starts 022's updater as its code expects to be started: Main_Outil_MAJ_Init with the folder to bring up to
' date (the first argument; else the folder of this program), against the server of TORLAVO_MAJ_SERVEUR.
Module Programme
    <STAThread>
    Sub Main(ByVal arg() As String)
        Torlavo.Mise_a_jour.Mdl_Main.Main_Outil_MAJ_Init(arg)
    End Sub
End Module
