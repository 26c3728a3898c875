Namespace Fonction_LDiag
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class Frm_Changer_Langue
    Inherits System.Windows.Forms.Form

    'Base membres de la classe remplace le formulaire Dispose.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub
    'Nécessaire au concepteur de Windows Form
    Private components As System.ComponentModel.IContainer

    'REMARQUE : la procédure suivante est requise par le Concepteur de Windows Form
    'Peut être modifié à l'aide du Concepteur de Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code. 
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()

    End Sub

    Friend WithEvents DTGV_Langue As DataGridView
    Friend WithEvents Btn_selectionner As Button
    Friend WithEvents DTGV_Pays As DataGridView
    Friend WithEvents DTGV_Langue_Chk As DataGridViewCheckBoxColumn
    Friend WithEvents DTGV_Langue_Valeur As DataGridViewTextBoxColumn
    Friend WithEvents DTGV_Pays_Chk As DataGridViewCheckBoxColumn
    Friend WithEvents DTGV_Pays_Value As DataGridViewTextBoxColumn
    Friend WithEvents PictureBox_ES As PictureBox
    Friend WithEvents PictureBox_US As PictureBox
    Friend WithEvents PictureBox_FR As PictureBox
End Class
End Namespace
