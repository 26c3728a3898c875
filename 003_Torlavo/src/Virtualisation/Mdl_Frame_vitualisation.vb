' Shared helpers taking form controls, plus an assembly-wide DialogResult that starts as Cancel.
Imports System.Windows.Forms

Namespace Virtualisation
Module Mdl_Frame_vitualisation


    ''' <summary>
    ''' ByRef lets the method replace the caller's variable with a different control, not only
    ''' change the one passed.
    ''' </summary>
    Public Sub Ajouter_Modifier_Txt_Perimetre_du_reperage(ByRef Txt_Perimetre_du_reperage As System.Windows.Forms.TextBox)

    End Sub

    Public Sub Ajouter_Modifier_Txt_Meteo(ByRef Txt_Meteo As System.Windows.Forms.ComboBox)


    End Sub


    Public Sub Ajouter_Modifier_Txt_Precision_lieux(ByRef Txt_bien_coprop_detail As System.Windows.Forms.TextBox)


    End Sub


    Public Function Rechercher_Importer_dossier(ByRef _form As System.Windows.Forms.Form) As String


    End Function


    Public Function Message_Quitter_Sav_Cloud_ou_non(ByVal Pas_de_question_car_savegarde_directe As Boolean) As DialogResult

    End Function
    ''' <summary>
    ''' Friend, so any code in the assembly can read or overwrite it; it stays Cancel until
    ''' assigned.
    ''' </summary>
    Friend Message_Quitter_Sav_Cloud_ou_non_result As DialogResult = DialogResult.Cancel

End Module
End Namespace
