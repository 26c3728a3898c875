Imports System
Imports System.ComponentModel
Imports System.Windows.Forms
Imports XML_Ralbenex
Imports XML_Lot
Imports XML_Option_Email


Namespace Virtualisation
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Frm_Data_MySQL
    Inherits System.Windows.Forms.Form

    'Form remplace la méthode Dispose pour nettoyer la liste des composants.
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

    'Requise par le Concepteur Windows Form
    Private components As System.ComponentModel.IContainer

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()

    End Sub

    Friend WithEvents BtnValider As VIBlend.WinForms.Controls.vButton
    Friend WithEvents Label1 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents Label4 As Label
    Friend WithEvents Label5 As Label
    Public WithEvents Txt_Base_de_donnee As TextBox
    Public WithEvents Txt_Host As TextBox
    Public WithEvents Txt_Identifant As TextBox
    Public WithEvents Txt_Password As TextBox
    Public WithEvents Txt_Port As TextBox
    Friend WithEvents Btn_Tester As VIBlend.WinForms.Controls.vButton
    Public WithEvents Txt_mysqlsslmode As ComboBox
End Class
End Namespace
