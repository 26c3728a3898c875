Namespace Fonction_LDiag
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Frm_MAJ_disponibles
    Inherits System.Windows.Forms.Form

    'Form remplace la méthode Dispose pour nettoyer la liste des composants.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Requise par le Concepteur Windows Form
    Private components As System.ComponentModel.IContainer

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Frm_MAJ_disponibles))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Txt_Liste_des_mises_a_jour = New System.Windows.Forms.TextBox()
        Me.Chk_Ne_plus_afficher_apres_MAJ = New System.Windows.Forms.CheckBox()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(181, 13)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "Latest updates available on Github :"
        '
        'Txt_Liste_des_mises_a_jour
        '
        Me.Txt_Liste_des_mises_a_jour.Location = New System.Drawing.Point(12, 36)
        Me.Txt_Liste_des_mises_a_jour.Multiline = True
        Me.Txt_Liste_des_mises_a_jour.Name = "Txt_Liste_des_mises_a_jour"
        Me.Txt_Liste_des_mises_a_jour.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.Txt_Liste_des_mises_a_jour.Size = New System.Drawing.Size(632, 233)
        Me.Txt_Liste_des_mises_a_jour.TabIndex = 5
        '
        'Chk_Ne_plus_afficher_apres_MAJ
        '
        Me.Chk_Ne_plus_afficher_apres_MAJ.AutoSize = True
        Me.Chk_Ne_plus_afficher_apres_MAJ.Location = New System.Drawing.Point(14, 282)
        Me.Chk_Ne_plus_afficher_apres_MAJ.Name = "Chk_Ne_plus_afficher_apres_MAJ"
        Me.Chk_Ne_plus_afficher_apres_MAJ.Size = New System.Drawing.Size(329, 17)
        Me.Chk_Ne_plus_afficher_apres_MAJ.TabIndex = 6
        Me.Chk_Ne_plus_afficher_apres_MAJ.Text = "Don't display a notification in the future when a new update is available"
        Me.Chk_Ne_plus_afficher_apres_MAJ.UseVisualStyleBackColor = True
        '
        'Frm_MAJ_disponibles
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(658, 311)
        Me.Controls.Add(Me.Chk_Ne_plus_afficher_apres_MAJ)
        Me.Controls.Add(Me.Txt_Liste_des_mises_a_jour)
        Me.Controls.Add(Me.Label1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Update(s) available(s)"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As Label
    Friend WithEvents Txt_Liste_des_mises_a_jour As TextBox
    Friend WithEvents Chk_Ne_plus_afficher_apres_MAJ As CheckBox
End Class
End Namespace
