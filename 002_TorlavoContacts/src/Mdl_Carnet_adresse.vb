' Opens the contacts import/export form under the given parent form, but only when
' C__Run_Clef_TORLAVO_fonctions_test returns True.
Imports Torlavo.fonction_communes.C__Run_Module_fonction_communes
Imports Torlavo.Fonction_Communes.Mdl_Debug
Imports Torlavo.Fonction_Communes.Mdl_Open_frame

Public Module Mdl_Carnet_Adresse


    Public Sub Open_Frm_Import_Exports_Carnet_Adresse(ByRef _FrmParent As Form)
        On Error GoTo L0
        If C__Run_Clef_TORLAVO_fonctions_test() = False Then Exit Sub
        Open_Frame_Simple_avancee(New Frm_Import_Exports_Carnet_Adresse, _FrmParent)

        Exit Sub
L0:
        ' On error, execution resumes at the statement after the failing one.
        If Message_erreur(" -> Erreur: " & Err.Description) Then realiser_un_resume_next()
        Resume Next
    End Sub

End Module
