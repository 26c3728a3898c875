Namespace MsOutlook
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormMAPI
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
        Me.AxMAPIMessages1 = New AxMSMAPI.AxMAPIMessages()
        Me.AxMAPISession1 = New AxMSMAPI.AxMAPISession()
        CType(Me.AxMAPIMessages1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.AxMAPISession1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'AxMAPIMessages1
        '
        Me.AxMAPIMessages1.Enabled = True
        Me.AxMAPIMessages1.Location = New System.Drawing.Point(12, 12)
        Me.AxMAPIMessages1.Name = "AxMAPIMessages1"
        Me.AxMAPIMessages1.Size = New System.Drawing.Size(32, 32)
        Me.AxMAPIMessages1.TabIndex = 4
        '
        'AxMAPISession1
        '
        Me.AxMAPISession1.Enabled = True
        Me.AxMAPISession1.Location = New System.Drawing.Point(12, 50)
        Me.AxMAPISession1.Name = "AxMAPISession1"
        Me.AxMAPISession1.Size = New System.Drawing.Size(32, 32)
        Me.AxMAPISession1.TabIndex = 3
        '
        'FormMAPI
        '
        Me.ClientSize = New System.Drawing.Size(232, 173)
        Me.Controls.Add(Me.AxMAPIMessages1)
        Me.Controls.Add(Me.AxMAPISession1)
        Me.Name = "FormMAPI"
        CType(Me.AxMAPIMessages1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.AxMAPISession1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents AxMAPIMessages1 As AxMSMAPI.AxMAPIMessages
    Friend WithEvents AxMAPISession1 As AxMSMAPI.AxMAPISession
End Class
End Namespace
