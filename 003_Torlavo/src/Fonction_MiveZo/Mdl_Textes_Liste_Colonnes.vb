Imports System.Runtime.CompilerServices
Imports Torlavo.Fonction_Communes

Namespace Fonction_MiveZo
''' <summary>
''' What FrameParam_Liste_Colonnes asks of its module. Its texts asked of the
''' language by name (none is held: a text asked fails as a translation that cannot be loaded, as
''' Fonction_LDiag's Mdl_Formulaires_Langue says), and the sizing of the window by its C_Sizer.
''' </summary>
Friend Module Mdl_Textes_Liste_Colonnes
    <Extension> Friend Function Item(ByVal _Langue As C_Langues_Logiciel.C_Langue_Logiciel, ByVal _Nom As String) As String
        Throw New InvalidOperationException("Aucune traduction des textes n'est chargée.")
    End Function

    ''' <summary>
    ''' Sizes the window's controls to its present size: the C_Sizer made on the window (New C_Sizer(Me, True))
    ''' already does it on each of its Resize events, so nothing is left to do here.
    ''' </summary>
    <Extension> Friend Sub DoSize(ByVal _Sizer As Control_Vblend.C_Sizer)
    End Sub
End Module
End Namespace
