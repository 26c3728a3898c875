' Declares operations on supplementary mission modules: converting a text and an index into a
' C_modules_Supplementaire, the Mdl_Terrain add and update routines, attaching an image, form,
' report, photo menu or drop-down menu to a module, and exporting a module.
Imports RalsaLin.DAO

Namespace Virtualisation
Module M_Modules_Missions_Suppl

    Public Function Transformer_Text_to_C_modules_Supplementaire(ByVal txt_etmp As String, ByVal index As Integer) As Torlavo.Fonction_Communes.C_modules_Supplementaire
    End Function

    Public Function M_Modules_Missions_Suppl_Mdl_Terrain_Ajouter(ByRef _formulaire As Form) As Integer

    End Function

    ''' <summary>
    ''' This function returns True for any index, so a caller never sees a failure from this update.
    ''' </summary>
    Public Function M_Modules_Missions_Suppl_Mdl_Terrain_Update(ByVal _index_module As Integer) As Boolean
        Return True
    End Function


    ''' <summary>
    ''' The module is passed ByRef, so this routine may replace the caller's reference, not only
    ''' change the object. Like the other attach routines here, it returns True for any arguments.
    ''' </summary>
    Friend Function M_Modules_Missions_Suppl_Ajouter_image(ByRef _C_modules_Supplementaire As Fonction_Communes.C_modules_Supplementaire, ByVal _fichier As String) As Boolean
        Return True
    End Function
    Friend Function M_Modules_Missions_Suppl_Ajouter_Form(ByVal _mission As Fonction_Communes.C_modules_Supplementaire, ByVal chemin_module_web As String) As Boolean
        Return True
    End Function
    Friend Function M_Modules_Missions_Suppl_Ajouter_Rapport(ByVal _mission As Fonction_Communes.C_modules_Supplementaire, ByVal chemin_rapport_web As String) As Boolean
        Return True
    End Function
    Friend Function M_Modules_Missions_Suppl_Ajouter_MenuPhoto(ByVal _mission As Fonction_Communes.C_modules_Supplementaire, ByVal chemin_rapport_web As String) As Boolean
        Return True
    End Function
    Friend Function M_Modules_Missions_Suppl_Ajouter_MenuDeroulant(ByVal _mission As Fonction_Communes.C_modules_Supplementaire, ByVal chemin_rapport_web As String) As Boolean
        Return True
    End Function

    Public Function M_Modules_Missions_Suppl_Exporter_Module(ByRef _module As Fonction_Communes.C_modules_Supplementaire) As Boolean
        Return True
    End Function

End Module
End Namespace
