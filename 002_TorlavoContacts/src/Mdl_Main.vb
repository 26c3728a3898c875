' Holds a Main routine whose body is empty, so it does nothing.
Imports Torlavo.Fonction_Communes.Mdl_Main
Imports Torlavo.Fonction_Communes.Mdl_Open_frame

Module Mdl_Main
    Friend Sub Main()

    End Sub
End Module
