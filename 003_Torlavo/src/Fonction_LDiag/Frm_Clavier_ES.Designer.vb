Namespace Fonction_LDiag
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Frm_Clavier_ES
    Inherits System.Windows.Forms.Form

    'Form remplace la méthode Dispose pour nettoyer la liste des composants.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Requise par le Concepteur Windows Form
    Private components As System.ComponentModel.IContainer

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()

    End Sub

    Friend WithEvents Btn_Effacer As Button
    Friend WithEvents Txt_Clavier As TextBox
    Friend WithEvents Btn_Envoyer As Button
    Friend WithEvents Btn_Underscore As Button
    Friend WithEvents Btn_E_Grave As Button
    Friend WithEvents Btn_Trai_Union As Button
    Friend WithEvents Btn_Parenthese_Ouvrante As Button
    Friend WithEvents Btn_apostrophe As Button
    Friend WithEvents Btn_E_aigu As Button
    Friend WithEvents Btn_Et_Comm As Button
    Friend WithEvents Btn_C_Cedille As Button
    Friend WithEvents Btn_degre As Button
    Friend WithEvents Ptn_Plus As Button
    Friend WithEvents Btn_Egal As Button
    Friend WithEvents Btn_Parenthese_Fermante As Button
    Friend WithEvents Btn_A_Grave As Button
    Friend WithEvents Btn_correction As Button
    Friend WithEvents Btn_R As Button
    Friend WithEvents Btn_Z As Button
    Friend WithEvents Btn_E As Button
    Friend WithEvents Btn_A As Button
    Friend WithEvents Btn_P As Button
    Friend WithEvents Btn_Y As Button
    Friend WithEvents Btn_I As Button
    Friend WithEvents Btn_O As Button
    Friend WithEvents Btn_T As Button
    Friend WithEvents Btn_U As Button
    Friend WithEvents Btn_euro As Button
    Friend WithEvents Btn_Circonflexe As Button
    Friend WithEvents BtnMulti As Button
    Friend WithEvents Btn_Maj As Button
    Friend WithEvents Btn_Exclamation As Button
    Friend WithEvents Btn_M As Button
    Friend WithEvents Btn_N As Button
    Friend WithEvents Btn_H As Button
    Friend WithEvents Btn_Interrog As Button
    Friend WithEvents Btn_U_grave As Button
    Friend WithEvents Btn_Point_Virgule As Button
    Friend WithEvents Btn_K As Button
    Friend WithEvents Btn_V As Button
    Friend WithEvents Btn_F As Button
    Friend WithEvents Btn_Enter_Clavier As Button
    Friend WithEvents Btn_Point As Button
    Friend WithEvents Btn_Pour_cent As Button
    Friend WithEvents Btn_X As Button
    Friend WithEvents Btn_S As Button
    Friend WithEvents Btn_Deux_Points As Button
    Friend WithEvents Btn_L As Button
    Friend WithEvents Btn_B As Button
    Friend WithEvents Btn_G As Button
    Friend WithEvents Btn_Virgule As Button
    Friend WithEvents Btn_J As Button
    Friend WithEvents Btn_C As Button
    Friend WithEvents Btn_D As Button
    Friend WithEvents Btn_W As Button
    Friend WithEvents Btn_Q As Button
    Friend WithEvents _Btn_CalMoins As Button
    Friend WithEvents Btn_calculer_envoyer As Button
    Friend WithEvents Btn_calculer As Button
    Friend WithEvents _Btn_CalPlus As Button
    Friend WithEvents _Btn_Cal9 As Button
    Friend WithEvents _Btn_Cal6 As Button
    Friend WithEvents _Btn_Cal3 As Button
    Friend WithEvents _Btn_CalMult As Button
    Friend WithEvents _Btn_Cal8 As Button
    Friend WithEvents _Btn_Cal5 As Button
    Friend WithEvents _Btn_CalVirgule As Button
    Friend WithEvents _Btn_Cal2 As Button
    Friend WithEvents _Btn_CalDiv As Button
    Friend WithEvents _Btn_Cal7 As Button
    Friend WithEvents _Btn_Cal4 As Button
    Friend WithEvents _Btn_Cal0 As Button
    Friend WithEvents _Btn_Cal1 As Button
    Friend WithEvents BtnEspace As Button
    Friend WithEvents _Btn_CalEff As Button
    Friend WithEvents _Btn_CalParouv As Button
    Friend WithEvents _Btn_CalParferm As Button
    Friend WithEvents _Btn_CalSupp As Button
    Friend WithEvents _Btn_CalOK As Button
End Class
End Namespace
