<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Frm_Options_HTTP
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
        Me.components = New System.ComponentModel.Container()
        Me.CxOptionsFermer = New System.Windows.Forms.CheckBox()
        Me.CxOptionsProxy = New System.Windows.Forms.CheckBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.CxOptionsProxyAuth = New System.Windows.Forms.CheckBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TxOptionsProxyAuth2 = New System.Windows.Forms.TextBox()
        Me.TxOptionsProxy2 = New System.Windows.Forms.TextBox()
        Me.TxOptionsProxyAuth1 = New System.Windows.Forms.TextBox()
        Me.TxOptionsProxy1 = New System.Windows.Forms.TextBox()
        Me.BnOptionsEnregistrer = New System.Windows.Forms.Button()
        Me.ToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'CxOptionsFermer
        '
        Me.CxOptionsFermer.AutoSize = True
        Me.CxOptionsFermer.Location = New System.Drawing.Point(12, 158)
        Me.CxOptionsFermer.Name = "CxOptionsFermer"
        Me.CxOptionsFermer.Size = New System.Drawing.Size(134, 17)
        Me.CxOptionsFermer.TabIndex = 259
        Me.CxOptionsFermer.Text = "Fermer après la mise à jour"
        Me.CxOptionsFermer.UseVisualStyleBackColor = True
        '
        'CxOptionsProxy
        '
        Me.CxOptionsProxy.AutoSize = True
        Me.CxOptionsProxy.Location = New System.Drawing.Point(6, 16)
        Me.CxOptionsProxy.Name = "CxOptionsProxy"
        Me.CxOptionsProxy.Size = New System.Drawing.Size(109, 17)
        Me.CxOptionsProxy.TabIndex = 258
        Me.CxOptionsProxy.Text = "Utiliser un proxy "
        Me.CxOptionsProxy.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.CxOptionsProxyAuth)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.TxOptionsProxyAuth2)
        Me.GroupBox1.Controls.Add(Me.TxOptionsProxy2)
        Me.GroupBox1.Controls.Add(Me.TxOptionsProxyAuth1)
        Me.GroupBox1.Controls.Add(Me.TxOptionsProxy1)
        Me.GroupBox1.Controls.Add(Me.CxOptionsProxy)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 12)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(334, 140)
        Me.GroupBox1.TabIndex = 261
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Proxy *"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(12, 65)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(100, 14)
        Me.Label3.TabIndex = 267
        Me.Label3.Text = "Proxy Auth"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(12, 41)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(100, 14)
        Me.Label2.TabIndex = 266
        Me.Label2.Text = "Proxy"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CxOptionsProxyAuth
        '
        Me.CxOptionsProxyAuth.AutoSize = True
        Me.CxOptionsProxyAuth.Enabled = False
        Me.CxOptionsProxyAuth.Location = New System.Drawing.Point(6, 92)
        Me.CxOptionsProxyAuth.Name = "CxOptionsProxyAuth"
        Me.CxOptionsProxyAuth.Size = New System.Drawing.Size(186, 17)
        Me.CxOptionsProxyAuth.TabIndex = 265
        Me.CxOptionsProxyAuth.Text = "Utiliser une authentification proxy"
        Me.CxOptionsProxyAuth.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(12, 116)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(45, 14)
        Me.Label4.TabIndex = 263
        Me.Label4.Text = "Mot de"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(12, 102)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(49, 14)
        Me.Label1.TabIndex = 262
        Me.Label1.Text = "Nom"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TxOptionsProxyAuth2
        '
        Me.TxOptionsProxyAuth2.Enabled = False
        Me.TxOptionsProxyAuth2.Location = New System.Drawing.Point(67, 114)
        Me.TxOptionsProxyAuth2.Name = "TxOptionsProxyAuth2"
        Me.TxOptionsProxyAuth2.Size = New System.Drawing.Size(253, 20)
        Me.TxOptionsProxyAuth2.TabIndex = 261
        '
        'TxOptionsProxy2
        '
        Me.TxOptionsProxy2.Enabled = False
        Me.TxOptionsProxy2.Location = New System.Drawing.Point(67, 62)
        Me.TxOptionsProxy2.Name = "TxOptionsProxy2"
        Me.TxOptionsProxy2.Size = New System.Drawing.Size(253, 20)
        Me.TxOptionsProxy2.TabIndex = 260
        '
        'TxOptionsProxyAuth1
        '
        Me.TxOptionsProxyAuth1.Enabled = False
        Me.TxOptionsProxyAuth1.Location = New System.Drawing.Point(67, 100)
        Me.TxOptionsProxyAuth1.Name = "TxOptionsProxyAuth1"
        Me.TxOptionsProxyAuth1.Size = New System.Drawing.Size(253, 20)
        Me.TxOptionsProxyAuth1.TabIndex = 260
        '
        'TxOptionsProxy1
        '
        Me.TxOptionsProxy1.Enabled = False
        Me.TxOptionsProxy1.Location = New System.Drawing.Point(67, 38)
        Me.TxOptionsProxy1.Name = "TxOptionsProxy1"
        Me.TxOptionsProxy1.Size = New System.Drawing.Size(253, 20)
        Me.TxOptionsProxy1.TabIndex = 259
        '
        'BnOptionsEnregistrer
        '
        Me.BnOptionsEnregistrer.Location = New System.Drawing.Point(219, 152)
        Me.BnOptionsEnregistrer.Name = "BnOptionsEnregistrer"
        Me.BnOptionsEnregistrer.Size = New System.Drawing.Size(127, 31)
        Me.BnOptionsEnregistrer.TabIndex = 275
        Me.BnOptionsEnregistrer.Text = "Appliquer"
        Me.BnOptionsEnregistrer.UseVisualStyleBackColor = True
        '
        'Frm_Options_HTTP
        '
        Me.ClientSize = New System.Drawing.Size(360, 194)
        Me.Controls.Add(Me.BnOptionsEnregistrer)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.CxOptionsFermer)
        Me.Name = "Frm_Options_HTTP"
        Me.Text = "Options"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents CxOptionsFermer As CheckBox
    Friend WithEvents CxOptionsProxy As CheckBox
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents Label3 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents CxOptionsProxyAuth As CheckBox
    Friend WithEvents Label4 As Label
    Friend WithEvents Label1 As Label
    Friend WithEvents TxOptionsProxyAuth2 As TextBox
    Friend WithEvents TxOptionsProxy2 As TextBox
    Friend WithEvents TxOptionsProxyAuth1 As TextBox
    Friend WithEvents TxOptionsProxy1 As TextBox
    Friend WithEvents BnOptionsEnregistrer As Button
    Friend WithEvents ToolTip As ToolTip
End Class
