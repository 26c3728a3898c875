Namespace Fonction_LDiag
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class Frm_Clavier_US
    Inherits System.Windows.Forms.Form

    'Form remplace la méthode Dispose pour nettoyer la liste des composants.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub

    'Requise par le Concepteur Windows Form
    Private components As System.ComponentModel.IContainer

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.Btn_Effacer = New System.Windows.Forms.Button()
        Me.Txt_Clavier = New System.Windows.Forms.TextBox()
        Me.Btn_Envoyer = New System.Windows.Forms.Button()
        Me.Btn_Underscore = New System.Windows.Forms.Button()
        Me.Btn_E_Grave = New System.Windows.Forms.Button()
        Me.Btn_Trai_Union = New System.Windows.Forms.Button()
        Me.Btn_Parenthese_Ouvrante = New System.Windows.Forms.Button()
        Me.Btn_apostrophe = New System.Windows.Forms.Button()
        Me.Btn_E_aigu = New System.Windows.Forms.Button()
        Me.Btn_Et_Comm = New System.Windows.Forms.Button()
        Me.Btn_C_Cedille = New System.Windows.Forms.Button()
        Me.Btn_degre = New System.Windows.Forms.Button()
        Me.Ptn_Plus = New System.Windows.Forms.Button()
        Me.Btn_Egal = New System.Windows.Forms.Button()
        Me.Btn_Parenthese_Fermante = New System.Windows.Forms.Button()
        Me.Btn_A_Grave = New System.Windows.Forms.Button()
        Me.Btn_correction = New System.Windows.Forms.Button()
        Me.Btn_R = New System.Windows.Forms.Button()
        Me.Btn_Z = New System.Windows.Forms.Button()
        Me.Btn_E = New System.Windows.Forms.Button()
        Me.Btn_A = New System.Windows.Forms.Button()
        Me.Btn_P = New System.Windows.Forms.Button()
        Me.Btn_Y = New System.Windows.Forms.Button()
        Me.Btn_I = New System.Windows.Forms.Button()
        Me.Btn_O = New System.Windows.Forms.Button()
        Me.Btn_T = New System.Windows.Forms.Button()
        Me.Btn_U = New System.Windows.Forms.Button()
        Me.Btn_euro = New System.Windows.Forms.Button()
        Me.Btn_Circonflexe = New System.Windows.Forms.Button()
        Me.BtnMulti = New System.Windows.Forms.Button()
        Me.Btn_Maj = New System.Windows.Forms.Button()
        Me.Btn_Exclamation = New System.Windows.Forms.Button()
        Me.Btn_M = New System.Windows.Forms.Button()
        Me.Btn_N = New System.Windows.Forms.Button()
        Me.Btn_H = New System.Windows.Forms.Button()
        Me.Btn_Interrog = New System.Windows.Forms.Button()
        Me.Btn_U_grave = New System.Windows.Forms.Button()
        Me.Btn_Point_Virgule = New System.Windows.Forms.Button()
        Me.Btn_K = New System.Windows.Forms.Button()
        Me.Btn_V = New System.Windows.Forms.Button()
        Me.Btn_F = New System.Windows.Forms.Button()
        Me.Btn_Enter_Clavier = New System.Windows.Forms.Button()
        Me.Btn_Point = New System.Windows.Forms.Button()
        Me.Btn_Pour_cent = New System.Windows.Forms.Button()
        Me.Btn_X = New System.Windows.Forms.Button()
        Me.Btn_S = New System.Windows.Forms.Button()
        Me.Btn_Deux_Points = New System.Windows.Forms.Button()
        Me.Btn_L = New System.Windows.Forms.Button()
        Me.Btn_B = New System.Windows.Forms.Button()
        Me.Btn_G = New System.Windows.Forms.Button()
        Me.Btn_Virgule = New System.Windows.Forms.Button()
        Me.Btn_J = New System.Windows.Forms.Button()
        Me.Btn_C = New System.Windows.Forms.Button()
        Me.Btn_D = New System.Windows.Forms.Button()
        Me.Btn_W = New System.Windows.Forms.Button()
        Me.Btn_Q = New System.Windows.Forms.Button()
        Me._Btn_CalMoins = New System.Windows.Forms.Button()
        Me.Btn_calculer_envoyer = New System.Windows.Forms.Button()
        Me.Btn_calculer = New System.Windows.Forms.Button()
        Me._Btn_CalPlus = New System.Windows.Forms.Button()
        Me._Btn_Cal9 = New System.Windows.Forms.Button()
        Me._Btn_Cal6 = New System.Windows.Forms.Button()
        Me._Btn_Cal3 = New System.Windows.Forms.Button()
        Me._Btn_CalMult = New System.Windows.Forms.Button()
        Me._Btn_Cal8 = New System.Windows.Forms.Button()
        Me._Btn_Cal5 = New System.Windows.Forms.Button()
        Me._Btn_CalVirgule = New System.Windows.Forms.Button()
        Me._Btn_Cal2 = New System.Windows.Forms.Button()
        Me._Btn_CalDiv = New System.Windows.Forms.Button()
        Me._Btn_Cal7 = New System.Windows.Forms.Button()
        Me._Btn_Cal4 = New System.Windows.Forms.Button()
        Me._Btn_Cal0 = New System.Windows.Forms.Button()
        Me._Btn_Cal1 = New System.Windows.Forms.Button()
        Me.BtnEspace = New System.Windows.Forms.Button()
        Me._Btn_CalEff = New System.Windows.Forms.Button()
        Me._Btn_CalParouv = New System.Windows.Forms.Button()
        Me._Btn_CalParferm = New System.Windows.Forms.Button()
        Me._Btn_CalSupp = New System.Windows.Forms.Button()
        Me._Btn_CalOK = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Btn_Effacer
        '
        Me.Btn_Effacer.BackColor = System.Drawing.Color.White
        Me.Btn_Effacer.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Btn_Effacer.ForeColor = System.Drawing.Color.Black
        Me.Btn_Effacer.Image = Global.Torlavo.My.Resources.Image2.EFFACER
        Me.Btn_Effacer.Location = New System.Drawing.Point(2, 2)
        Me.Btn_Effacer.Margin = New System.Windows.Forms.Padding(3, 5, 9, 5)
        Me.Btn_Effacer.Name = "Btn_Effacer"
        Me.Btn_Effacer.Size = New System.Drawing.Size(34, 34)
        Me.Btn_Effacer.TabIndex = 176
        Me.Btn_Effacer.TabStop = False
        Me.Btn_Effacer.UseVisualStyleBackColor = False
        '
        'Txt_Clavier
        '
        Me.Txt_Clavier.Font = New System.Drawing.Font("Microsoft Sans Serif", 20.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Txt_Clavier.Location = New System.Drawing.Point(40, 2)
        Me.Txt_Clavier.Margin = New System.Windows.Forms.Padding(3, 5, 9, 5)
        Me.Txt_Clavier.Name = "Txt_Clavier"
        Me.Txt_Clavier.Size = New System.Drawing.Size(259, 34)
        Me.Txt_Clavier.TabIndex = 172
        '
        'Btn_Envoyer
        '
        Me.Btn_Envoyer.BackColor = System.Drawing.Color.White
        Me.Btn_Envoyer.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Btn_Envoyer.ForeColor = System.Drawing.Color.Transparent
        Me.Btn_Envoyer.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Btn_Envoyer.Location = New System.Drawing.Point(1126, 1)
        Me.Btn_Envoyer.Margin = New System.Windows.Forms.Padding(3, 5, 3, 4)
        Me.Btn_Envoyer.Name = "Btn_Envoyer"
        Me.Btn_Envoyer.Size = New System.Drawing.Size(96, 38)
        Me.Btn_Envoyer.TabIndex = 179
        Me.Btn_Envoyer.TabStop = False
        Me.Btn_Envoyer.Text = "Enter"
        Me.Btn_Envoyer.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Btn_Envoyer.UseVisualStyleBackColor = False
        '
        'Btn_Underscore
        '
        Me.Btn_Underscore.BackColor = System.Drawing.Color.White
        Me.Btn_Underscore.Font = New System.Drawing.Font("Microsoft Sans Serif", 13.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Btn_Underscore.ForeColor = System.Drawing.Color.Black
        Me.Btn_Underscore.Location = New System.Drawing.Point(2, 78)
        Me.Btn_Underscore.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me.Btn_Underscore.Name = "Btn_Underscore"
        Me.Btn_Underscore.Size = New System.Drawing.Size(60, 60)
        Me.Btn_Underscore.TabIndex = 210
        Me.Btn_Underscore.TabStop = False
        Me.Btn_Underscore.Text = "_"
        Me.Btn_Underscore.UseVisualStyleBackColor = False
        '
        'Btn_E_Grave
        '
        Me.Btn_E_Grave.BackColor = System.Drawing.Color.White
        Me.Btn_E_Grave.Font = New System.Drawing.Font("Microsoft Sans Serif", 13.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Btn_E_Grave.ForeColor = System.Drawing.Color.Black
        Me.Btn_E_Grave.Location = New System.Drawing.Point(100, 78)
        Me.Btn_E_Grave.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me.Btn_E_Grave.Name = "Btn_E_Grave"
        Me.Btn_E_Grave.Size = New System.Drawing.Size(60, 60)
        Me.Btn_E_Grave.TabIndex = 211
        Me.Btn_E_Grave.TabStop = False
        Me.Btn_E_Grave.Text = "è"
        Me.Btn_E_Grave.UseVisualStyleBackColor = False
        '
        'Btn_Trai_Union
        '
        Me.Btn_Trai_Union.BackColor = System.Drawing.Color.White
        Me.Btn_Trai_Union.Font = New System.Drawing.Font("Microsoft Sans Serif", 13.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Btn_Trai_Union.ForeColor = System.Drawing.Color.Black
        Me.Btn_Trai_Union.Location = New System.Drawing.Point(68, 78)
        Me.Btn_Trai_Union.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me.Btn_Trai_Union.Name = "Btn_Trai_Union"
        Me.Btn_Trai_Union.Size = New System.Drawing.Size(28, 60)
        Me.Btn_Trai_Union.TabIndex = 213
        Me.Btn_Trai_Union.TabStop = False
        Me.Btn_Trai_Union.Text = "|"
        Me.Btn_Trai_Union.UseVisualStyleBackColor = False
        '
        'Btn_Parenthese_Ouvrante
        '
        Me.Btn_Parenthese_Ouvrante.BackColor = System.Drawing.Color.White
        Me.Btn_Parenthese_Ouvrante.Font = New System.Drawing.Font("Microsoft Sans Serif", 13.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Btn_Parenthese_Ouvrante.ForeColor = System.Drawing.Color.Black
        Me.Btn_Parenthese_Ouvrante.Location = New System.Drawing.Point(166, 78)
        Me.Btn_Parenthese_Ouvrante.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me.Btn_Parenthese_Ouvrante.Name = "Btn_Parenthese_Ouvrante"
        Me.Btn_Parenthese_Ouvrante.Size = New System.Drawing.Size(60, 60)
        Me.Btn_Parenthese_Ouvrante.TabIndex = 212
        Me.Btn_Parenthese_Ouvrante.TabStop = False
        Me.Btn_Parenthese_Ouvrante.Text = "("
        Me.Btn_Parenthese_Ouvrante.UseVisualStyleBackColor = False
        '
        'Btn_apostrophe
        '
        Me.Btn_apostrophe.BackColor = System.Drawing.Color.White
        Me.Btn_apostrophe.Font = New System.Drawing.Font("Microsoft Sans Serif", 13.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Btn_apostrophe.ForeColor = System.Drawing.Color.Black
        Me.Btn_apostrophe.Location = New System.Drawing.Point(198, 78)
        Me.Btn_apostrophe.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me.Btn_apostrophe.Name = "Btn_apostrophe"
        Me.Btn_apostrophe.Size = New System.Drawing.Size(60, 60)
        Me.Btn_apostrophe.TabIndex = 218
        Me.Btn_apostrophe.TabStop = False
        Me.Btn_apostrophe.Text = "'"
        Me.Btn_apostrophe.UseVisualStyleBackColor = False
        '
        'Btn_E_aigu
        '
        Me.Btn_E_aigu.BackColor = System.Drawing.Color.White
        Me.Btn_E_aigu.Font = New System.Drawing.Font("Microsoft Sans Serif", 13.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Btn_E_aigu.ForeColor = System.Drawing.Color.Black
        Me.Btn_E_aigu.Location = New System.Drawing.Point(132, 78)
        Me.Btn_E_aigu.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me.Btn_E_aigu.Name = "Btn_E_aigu"
        Me.Btn_E_aigu.Size = New System.Drawing.Size(60, 60)
        Me.Btn_E_aigu.TabIndex = 219
        Me.Btn_E_aigu.TabStop = False
        Me.Btn_E_aigu.Text = "é"
        Me.Btn_E_aigu.UseVisualStyleBackColor = False
        '
        'Btn_Et_Comm
        '
        Me.Btn_Et_Comm.BackColor = System.Drawing.Color.White
        Me.Btn_Et_Comm.Font = New System.Drawing.Font("Microsoft Sans Serif", 13.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Btn_Et_Comm.ForeColor = System.Drawing.Color.Black
        Me.Btn_Et_Comm.Location = New System.Drawing.Point(372, 78)
        Me.Btn_Et_Comm.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me.Btn_Et_Comm.Name = "Btn_Et_Comm"
        Me.Btn_Et_Comm.Size = New System.Drawing.Size(60, 60)
        Me.Btn_Et_Comm.TabIndex = 223
        Me.Btn_Et_Comm.TabStop = False
        Me.Btn_Et_Comm.Text = "&&"
        Me.Btn_Et_Comm.UseVisualStyleBackColor = False
        '
        'Btn_C_Cedille
        '
        Me.Btn_C_Cedille.BackColor = System.Drawing.Color.White
        Me.Btn_C_Cedille.Font = New System.Drawing.Font("Microsoft Sans Serif", 13.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Btn_C_Cedille.ForeColor = System.Drawing.Color.Black
        Me.Btn_C_Cedille.Location = New System.Drawing.Point(340, 78)
        Me.Btn_C_Cedille.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me.Btn_C_Cedille.Name = "Btn_C_Cedille"
        Me.Btn_C_Cedille.Size = New System.Drawing.Size(60, 60)
        Me.Btn_C_Cedille.TabIndex = 231
        Me.Btn_C_Cedille.TabStop = False
        Me.Btn_C_Cedille.Text = "ç"
        Me.Btn_C_Cedille.UseVisualStyleBackColor = False
        '
        'Btn_degre
        '
        Me.Btn_degre.BackColor = System.Drawing.Color.White
        Me.Btn_degre.Font = New System.Drawing.Font("Microsoft Sans Serif", 13.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Btn_degre.ForeColor = System.Drawing.Color.Black
        Me.Btn_degre.Location = New System.Drawing.Point(404, 78)
        Me.Btn_degre.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me.Btn_degre.Name = "Btn_degre"
        Me.Btn_degre.Size = New System.Drawing.Size(60, 60)
        Me.Btn_degre.TabIndex = 230
        Me.Btn_degre.TabStop = False
        Me.Btn_degre.Text = "°"
        Me.Btn_degre.UseVisualStyleBackColor = False
        '
        'Ptn_Plus
        '
        Me.Ptn_Plus.BackColor = System.Drawing.Color.White
        Me.Ptn_Plus.Font = New System.Drawing.Font("Microsoft Sans Serif", 13.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Ptn_Plus.ForeColor = System.Drawing.Color.Black
        Me.Ptn_Plus.Location = New System.Drawing.Point(437, 78)
        Me.Ptn_Plus.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me.Ptn_Plus.Name = "Ptn_Plus"
        Me.Ptn_Plus.Size = New System.Drawing.Size(60, 60)
        Me.Ptn_Plus.TabIndex = 229
        Me.Ptn_Plus.TabStop = False
        Me.Ptn_Plus.Text = "+"
        Me.Ptn_Plus.UseVisualStyleBackColor = False
        '
        'Btn_Egal
        '
        Me.Btn_Egal.BackColor = System.Drawing.Color.White
        Me.Btn_Egal.Font = New System.Drawing.Font("Microsoft Sans Serif", 13.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Btn_Egal.ForeColor = System.Drawing.Color.Black
        Me.Btn_Egal.Location = New System.Drawing.Point(470, 78)
        Me.Btn_Egal.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me.Btn_Egal.Name = "Btn_Egal"
        Me.Btn_Egal.Size = New System.Drawing.Size(130, 60)
        Me.Btn_Egal.TabIndex = 228
        Me.Btn_Egal.TabStop = False
        Me.Btn_Egal.Text = "="
        Me.Btn_Egal.UseVisualStyleBackColor = False
        '
        'Btn_Parenthese_Fermante
        '
        Me.Btn_Parenthese_Fermante.BackColor = System.Drawing.Color.White
        Me.Btn_Parenthese_Fermante.Font = New System.Drawing.Font("Microsoft Sans Serif", 13.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Btn_Parenthese_Fermante.ForeColor = System.Drawing.Color.Black
        Me.Btn_Parenthese_Fermante.Location = New System.Drawing.Point(306, 78)
        Me.Btn_Parenthese_Fermante.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me.Btn_Parenthese_Fermante.Name = "Btn_Parenthese_Fermante"
        Me.Btn_Parenthese_Fermante.Size = New System.Drawing.Size(60, 60)
        Me.Btn_Parenthese_Fermante.TabIndex = 222
        Me.Btn_Parenthese_Fermante.TabStop = False
        Me.Btn_Parenthese_Fermante.Text = ")"
        Me.Btn_Parenthese_Fermante.UseVisualStyleBackColor = False
        '
        'Btn_A_Grave
        '
        Me.Btn_A_Grave.BackColor = System.Drawing.Color.White
        Me.Btn_A_Grave.Font = New System.Drawing.Font("Microsoft Sans Serif", 13.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Btn_A_Grave.ForeColor = System.Drawing.Color.Black
        Me.Btn_A_Grave.Location = New System.Drawing.Point(274, 78)
        Me.Btn_A_Grave.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me.Btn_A_Grave.Name = "Btn_A_Grave"
        Me.Btn_A_Grave.Size = New System.Drawing.Size(60, 60)
        Me.Btn_A_Grave.TabIndex = 221
        Me.Btn_A_Grave.TabStop = False
        Me.Btn_A_Grave.Text = "à"
        Me.Btn_A_Grave.UseVisualStyleBackColor = False
        '
        'Btn_correction
        '
        Me.Btn_correction.BackColor = System.Drawing.Color.FromArgb(CType(CType(97, Byte), Integer), CType(CType(97, Byte), Integer), CType(CType(97, Byte), Integer))
        Me.Btn_correction.Font = New System.Drawing.Font("Microsoft Sans Serif", 24.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Btn_correction.ForeColor = System.Drawing.Color.White
        Me.Btn_correction.Location = New System.Drawing.Point(600, 79)
        Me.Btn_correction.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me.Btn_correction.Name = "Btn_correction"
        Me.Btn_correction.Size = New System.Drawing.Size(162, 58)
        Me.Btn_correction.TabIndex = 273
        Me.Btn_correction.TabStop = False
        Me.Btn_correction.UseVisualStyleBackColor = False
        '
        'Btn_R
        '
        Me.Btn_R.BackColor = System.Drawing.Color.White
        Me.Btn_R.Font = New System.Drawing.Font("Microsoft Sans Serif", 13.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Btn_R.ForeColor = System.Drawing.Color.Black
        Me.Btn_R.Location = New System.Drawing.Point(292, 146)
        Me.Btn_R.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me.Btn_R.Name = "Btn_R"
        Me.Btn_R.Size = New System.Drawing.Size(60, 60)
        Me.Btn_R.TabIndex = 266
        Me.Btn_R.TabStop = False
        Me.Btn_R.Text = "R"
        Me.Btn_R.UseVisualStyleBackColor = False
        '
        'Btn_Z
        '
        Me.Btn_Z.BackColor = System.Drawing.Color.White
        Me.Btn_Z.Font = New System.Drawing.Font("Microsoft Sans Serif", 13.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Btn_Z.ForeColor = System.Drawing.Color.Black
        Me.Btn_Z.Location = New System.Drawing.Point(67, 146)
        Me.Btn_Z.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me.Btn_Z.Name = "Btn_Z"
        Me.Btn_Z.Size = New System.Drawing.Size(60, 60)
        Me.Btn_Z.TabIndex = 263
        Me.Btn_Z.TabStop = False
        Me.Btn_Z.Text = "Z"
        Me.Btn_Z.UseVisualStyleBackColor = False
        '
        'Btn_E
        '
        Me.Btn_E.BackColor = System.Drawing.Color.White
        Me.Btn_E.Font = New System.Drawing.Font("Microsoft Sans Serif", 13.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Btn_E.ForeColor = System.Drawing.Color.Black
        Me.Btn_E.Location = New System.Drawing.Point(229, 146)
        Me.Btn_E.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me.Btn_E.Name = "Btn_E"
        Me.Btn_E.Size = New System.Drawing.Size(60, 60)
        Me.Btn_E.TabIndex = 265
        Me.Btn_E.TabStop = False
        Me.Btn_E.Text = "E"
        Me.Btn_E.UseVisualStyleBackColor = False
        '
        'Btn_A
        '
        Me.Btn_A.BackColor = System.Drawing.Color.White
        Me.Btn_A.Font = New System.Drawing.Font("Microsoft Sans Serif", 13.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Btn_A.ForeColor = System.Drawing.Color.Black
        Me.Btn_A.Location = New System.Drawing.Point(135, 146)
        Me.Btn_A.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me.Btn_A.Name = "Btn_A"
        Me.Btn_A.Size = New System.Drawing.Size(60, 60)
        Me.Btn_A.TabIndex = 264
        Me.Btn_A.TabStop = False
        Me.Btn_A.Text = "A"
        Me.Btn_A.UseVisualStyleBackColor = False
        '
        'Btn_P
        '
        Me.Btn_P.BackColor = System.Drawing.Color.White
        Me.Btn_P.Font = New System.Drawing.Font("Microsoft Sans Serif", 13.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Btn_P.ForeColor = System.Drawing.Color.Black
        Me.Btn_P.Location = New System.Drawing.Point(488, 146)
        Me.Btn_P.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me.Btn_P.Name = "Btn_P"
        Me.Btn_P.Size = New System.Drawing.Size(60, 60)
        Me.Btn_P.TabIndex = 268
        Me.Btn_P.TabStop = False
        Me.Btn_P.Text = "P"
        Me.Btn_P.UseVisualStyleBackColor = False
        '
        'Btn_Y
        '
        Me.Btn_Y.BackColor = System.Drawing.Color.White
        Me.Btn_Y.Font = New System.Drawing.Font("Microsoft Sans Serif", 13.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Btn_Y.ForeColor = System.Drawing.Color.Black
        Me.Btn_Y.Location = New System.Drawing.Point(424, 146)
        Me.Btn_Y.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me.Btn_Y.Name = "Btn_Y"
        Me.Btn_Y.Size = New System.Drawing.Size(60, 60)
        Me.Btn_Y.TabIndex = 262
        Me.Btn_Y.TabStop = False
        Me.Btn_Y.Text = "Y"
        Me.Btn_Y.UseVisualStyleBackColor = False
        '
        'Btn_I
        '
        Me.Btn_I.BackColor = System.Drawing.Color.White
        Me.Btn_I.Font = New System.Drawing.Font("Microsoft Sans Serif", 13.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Btn_I.ForeColor = System.Drawing.Color.Black
        Me.Btn_I.Location = New System.Drawing.Point(360, 146)
        Me.Btn_I.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me.Btn_I.Name = "Btn_I"
        Me.Btn_I.Size = New System.Drawing.Size(60, 60)
        Me.Btn_I.TabIndex = 262
        Me.Btn_I.TabStop = False
        Me.Btn_I.Text = "I"
        Me.Btn_I.UseVisualStyleBackColor = False
        '
        'Btn_O
        '
        Me.Btn_O.BackColor = System.Drawing.Color.White
        Me.Btn_O.Font = New System.Drawing.Font("Microsoft Sans Serif", 13.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Btn_O.ForeColor = System.Drawing.Color.Black
        Me.Btn_O.Location = New System.Drawing.Point(456, 146)
        Me.Btn_O.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me.Btn_O.Name = "Btn_O"
        Me.Btn_O.Size = New System.Drawing.Size(60, 60)
        Me.Btn_O.TabIndex = 266
        Me.Btn_O.TabStop = False
        Me.Btn_O.Text = "O"
        Me.Btn_O.UseVisualStyleBackColor = False
        '
        'Btn_T
        '
        Me.Btn_T.BackColor = System.Drawing.Color.White
        Me.Btn_T.Font = New System.Drawing.Font("Microsoft Sans Serif", 13.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Btn_T.ForeColor = System.Drawing.Color.Black
        Me.Btn_T.Location = New System.Drawing.Point(325, 146)
        Me.Btn_T.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me.Btn_T.Name = "Btn_T"
        Me.Btn_T.Size = New System.Drawing.Size(60, 60)
        Me.Btn_T.TabIndex = 265
        Me.Btn_T.TabStop = False
        Me.Btn_T.Text = "T"
        Me.Btn_T.UseVisualStyleBackColor = False
        '
        'Btn_U
        '
        Me.Btn_U.BackColor = System.Drawing.Color.White
        Me.Btn_U.Font = New System.Drawing.Font("Microsoft Sans Serif", 13.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Btn_U.ForeColor = System.Drawing.Color.Black
        Me.Btn_U.Location = New System.Drawing.Point(393, 146)
        Me.Btn_U.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me.Btn_U.Name = "Btn_U"
        Me.Btn_U.Size = New System.Drawing.Size(60, 60)
        Me.Btn_U.TabIndex = 264
        Me.Btn_U.TabStop = False
        Me.Btn_U.Text = "U"
        Me.Btn_U.UseVisualStyleBackColor = False
        '
        'Btn_euro
        '
        Me.Btn_euro.BackColor = System.Drawing.Color.White
        Me.Btn_euro.Font = New System.Drawing.Font("Microsoft Sans Serif", 13.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Btn_euro.ForeColor = System.Drawing.Color.Black
        Me.Btn_euro.Location = New System.Drawing.Point(520, 146)
        Me.Btn_euro.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me.Btn_euro.Name = "Btn_euro"
        Me.Btn_euro.Size = New System.Drawing.Size(60, 60)
        Me.Btn_euro.TabIndex = 267
        Me.Btn_euro.TabStop = False
        Me.Btn_euro.Text = "£"
        Me.Btn_euro.UseVisualStyleBackColor = False
        '
        'Btn_Circonflexe
        '
        Me.Btn_Circonflexe.BackColor = System.Drawing.Color.White
        Me.Btn_Circonflexe.Font = New System.Drawing.Font("Microsoft Sans Serif", 13.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Btn_Circonflexe.ForeColor = System.Drawing.Color.Black
        Me.Btn_Circonflexe.Location = New System.Drawing.Point(552, 146)
        Me.Btn_Circonflexe.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me.Btn_Circonflexe.Name = "Btn_Circonflexe"
        Me.Btn_Circonflexe.Size = New System.Drawing.Size(60, 60)
        Me.Btn_Circonflexe.TabIndex = 270
        Me.Btn_Circonflexe.TabStop = False
        Me.Btn_Circonflexe.Text = "^"
        Me.Btn_Circonflexe.UseVisualStyleBackColor = False
        '
        'BtnMulti
        '
        Me.BtnMulti.BackColor = System.Drawing.Color.White
        Me.BtnMulti.Font = New System.Drawing.Font("Microsoft Sans Serif", 13.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnMulti.ForeColor = System.Drawing.Color.Black
        Me.BtnMulti.Location = New System.Drawing.Point(584, 146)
        Me.BtnMulti.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me.BtnMulti.Name = "BtnMulti"
        Me.BtnMulti.Size = New System.Drawing.Size(60, 60)
        Me.BtnMulti.TabIndex = 271
        Me.BtnMulti.TabStop = False
        Me.BtnMulti.Text = "%"
        Me.BtnMulti.UseVisualStyleBackColor = False
        '
        'Btn_Maj
        '
        Me.Btn_Maj.BackColor = System.Drawing.Color.White
        Me.Btn_Maj.Font = New System.Drawing.Font("Microsoft Sans Serif", 13.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Btn_Maj.ForeColor = System.Drawing.Color.Black
        Me.Btn_Maj.Location = New System.Drawing.Point(2, 146)
        Me.Btn_Maj.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me.Btn_Maj.Name = "Btn_Maj"
        Me.Btn_Maj.Size = New System.Drawing.Size(60, 60)
        Me.Btn_Maj.TabIndex = 275
        Me.Btn_Maj.TabStop = False
        Me.Btn_Maj.UseVisualStyleBackColor = False
        '
        'Btn_Exclamation
        '
        Me.Btn_Exclamation.BackColor = System.Drawing.Color.White
        Me.Btn_Exclamation.Font = New System.Drawing.Font("Microsoft Sans Serif", 13.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Btn_Exclamation.ForeColor = System.Drawing.Color.Black
        Me.Btn_Exclamation.Location = New System.Drawing.Point(616, 146)
        Me.Btn_Exclamation.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me.Btn_Exclamation.Name = "Btn_Exclamation"
        Me.Btn_Exclamation.Size = New System.Drawing.Size(60, 60)
        Me.Btn_Exclamation.TabIndex = 272
        Me.Btn_Exclamation.TabStop = False
        Me.Btn_Exclamation.Text = "!"
        Me.Btn_Exclamation.UseVisualStyleBackColor = False
        '
        'Btn_M
        '
        Me.Btn_M.BackColor = System.Drawing.Color.White
        Me.Btn_M.Font = New System.Drawing.Font("Microsoft Sans Serif", 13.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Btn_M.ForeColor = System.Drawing.Color.Black
        Me.Btn_M.Location = New System.Drawing.Point(455, 211)
        Me.Btn_M.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me.Btn_M.Name = "Btn_M"
        Me.Btn_M.Size = New System.Drawing.Size(60, 60)
        Me.Btn_M.TabIndex = 289
        Me.Btn_M.TabStop = False
        Me.Btn_M.Text = "M"
        Me.Btn_M.UseVisualStyleBackColor = False
        '
        'Btn_N
        '
        Me.Btn_N.BackColor = System.Drawing.Color.White
        Me.Btn_N.Font = New System.Drawing.Font("Microsoft Sans Serif", 13.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Btn_N.ForeColor = System.Drawing.Color.Black
        Me.Btn_N.Location = New System.Drawing.Point(391, 211)
        Me.Btn_N.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me.Btn_N.Name = "Btn_N"
        Me.Btn_N.Size = New System.Drawing.Size(60, 60)
        Me.Btn_N.TabIndex = 287
        Me.Btn_N.TabStop = False
        Me.Btn_N.Text = "N"
        Me.Btn_N.UseVisualStyleBackColor = False
        '
        'Btn_H
        '
        Me.Btn_H.BackColor = System.Drawing.Color.White
        Me.Btn_H.Font = New System.Drawing.Font("Microsoft Sans Serif", 13.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Btn_H.ForeColor = System.Drawing.Color.Black
        Me.Btn_H.Location = New System.Drawing.Point(326, 211)
        Me.Btn_H.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me.Btn_H.Name = "Btn_H"
        Me.Btn_H.Size = New System.Drawing.Size(60, 60)
        Me.Btn_H.TabIndex = 286
        Me.Btn_H.TabStop = False
        Me.Btn_H.Text = "H"
        Me.Btn_H.UseVisualStyleBackColor = False
        '
        'Btn_Interrog
        '
        Me.Btn_Interrog.BackColor = System.Drawing.Color.White
        Me.Btn_Interrog.Font = New System.Drawing.Font("Microsoft Sans Serif", 13.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Btn_Interrog.ForeColor = System.Drawing.Color.Black
        Me.Btn_Interrog.Location = New System.Drawing.Point(616, 211)
        Me.Btn_Interrog.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me.Btn_Interrog.Name = "Btn_Interrog"
        Me.Btn_Interrog.Size = New System.Drawing.Size(60, 60)
        Me.Btn_Interrog.TabIndex = 290
        Me.Btn_Interrog.TabStop = False
        Me.Btn_Interrog.Text = "?"
        Me.Btn_Interrog.UseVisualStyleBackColor = False
        '
        'Btn_U_grave
        '
        Me.Btn_U_grave.BackColor = System.Drawing.Color.White
        Me.Btn_U_grave.Font = New System.Drawing.Font("Microsoft Sans Serif", 13.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Btn_U_grave.ForeColor = System.Drawing.Color.Black
        Me.Btn_U_grave.Location = New System.Drawing.Point(584, 211)
        Me.Btn_U_grave.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me.Btn_U_grave.Name = "Btn_U_grave"
        Me.Btn_U_grave.Size = New System.Drawing.Size(60, 60)
        Me.Btn_U_grave.TabIndex = 288
        Me.Btn_U_grave.TabStop = False
        Me.Btn_U_grave.Text = "ù"
        Me.Btn_U_grave.UseVisualStyleBackColor = False
        '
        'Btn_Point_Virgule
        '
        Me.Btn_Point_Virgule.BackColor = System.Drawing.Color.White
        Me.Btn_Point_Virgule.Font = New System.Drawing.Font("Microsoft Sans Serif", 13.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Btn_Point_Virgule.ForeColor = System.Drawing.Color.Black
        Me.Btn_Point_Virgule.Location = New System.Drawing.Point(552, 211)
        Me.Btn_Point_Virgule.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me.Btn_Point_Virgule.Name = "Btn_Point_Virgule"
        Me.Btn_Point_Virgule.Size = New System.Drawing.Size(60, 60)
        Me.Btn_Point_Virgule.TabIndex = 292
        Me.Btn_Point_Virgule.TabStop = False
        Me.Btn_Point_Virgule.Text = ";"
        Me.Btn_Point_Virgule.UseVisualStyleBackColor = False
        '
        'Btn_K
        '
        Me.Btn_K.BackColor = System.Drawing.Color.White
        Me.Btn_K.Font = New System.Drawing.Font("Microsoft Sans Serif", 13.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Btn_K.ForeColor = System.Drawing.Color.Black
        Me.Btn_K.Location = New System.Drawing.Point(520, 211)
        Me.Btn_K.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me.Btn_K.Name = "Btn_K"
        Me.Btn_K.Size = New System.Drawing.Size(60, 60)
        Me.Btn_K.TabIndex = 290
        Me.Btn_K.TabStop = False
        Me.Btn_K.Text = "K"
        Me.Btn_K.UseVisualStyleBackColor = False
        '
        'Btn_V
        '
        Me.Btn_V.BackColor = System.Drawing.Color.White
        Me.Btn_V.Font = New System.Drawing.Font("Microsoft Sans Serif", 13.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Btn_V.ForeColor = System.Drawing.Color.Black
        Me.Btn_V.Location = New System.Drawing.Point(261, 211)
        Me.Btn_V.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me.Btn_V.Name = "Btn_V"
        Me.Btn_V.Size = New System.Drawing.Size(60, 60)
        Me.Btn_V.TabIndex = 285
        Me.Btn_V.TabStop = False
        Me.Btn_V.Text = "V"
        Me.Btn_V.UseVisualStyleBackColor = False
        '
        'Btn_F
        '
        Me.Btn_F.BackColor = System.Drawing.Color.White
        Me.Btn_F.Font = New System.Drawing.Font("Microsoft Sans Serif", 13.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Btn_F.ForeColor = System.Drawing.Color.Black
        Me.Btn_F.Location = New System.Drawing.Point(196, 211)
        Me.Btn_F.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me.Btn_F.Name = "Btn_F"
        Me.Btn_F.Size = New System.Drawing.Size(60, 60)
        Me.Btn_F.TabIndex = 283
        Me.Btn_F.TabStop = False
        Me.Btn_F.Text = "F"
        Me.Btn_F.UseVisualStyleBackColor = False
        '
        'Btn_Enter_Clavier
        '
        Me.Btn_Enter_Clavier.BackColor = System.Drawing.Color.White
        Me.Btn_Enter_Clavier.Font = New System.Drawing.Font("Microsoft Sans Serif", 24.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Btn_Enter_Clavier.ForeColor = System.Drawing.Color.Black
        Me.Btn_Enter_Clavier.Location = New System.Drawing.Point(765, 78)
        Me.Btn_Enter_Clavier.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me.Btn_Enter_Clavier.Name = "Btn_Enter_Clavier"
        Me.Btn_Enter_Clavier.Size = New System.Drawing.Size(70, 125)
        Me.Btn_Enter_Clavier.TabIndex = 283
        Me.Btn_Enter_Clavier.TabStop = False
        Me.Btn_Enter_Clavier.UseVisualStyleBackColor = False
        '
        'Btn_Point
        '
        Me.Btn_Point.BackColor = System.Drawing.Color.White
        Me.Btn_Point.Font = New System.Drawing.Font("Microsoft Sans Serif", 13.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Btn_Point.ForeColor = System.Drawing.Color.Black
        Me.Btn_Point.Location = New System.Drawing.Point(488, 211)
        Me.Btn_Point.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me.Btn_Point.Name = "Btn_Point"
        Me.Btn_Point.Size = New System.Drawing.Size(60, 60)
        Me.Btn_Point.TabIndex = 291
        Me.Btn_Point.TabStop = False
        Me.Btn_Point.Text = "."
        Me.Btn_Point.UseVisualStyleBackColor = False
        '
        'Btn_Pour_cent
        '
        Me.Btn_Pour_cent.BackColor = System.Drawing.Color.White
        Me.Btn_Pour_cent.Font = New System.Drawing.Font("Microsoft Sans Serif", 13.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Btn_Pour_cent.ForeColor = System.Drawing.Color.Black
        Me.Btn_Pour_cent.Location = New System.Drawing.Point(391, 276)
        Me.Btn_Pour_cent.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me.Btn_Pour_cent.Name = "Btn_Pour_cent"
        Me.Btn_Pour_cent.Size = New System.Drawing.Size(60, 60)
        Me.Btn_Pour_cent.TabIndex = 241
        Me.Btn_Pour_cent.TabStop = False
        Me.Btn_Pour_cent.Text = "-"
        Me.Btn_Pour_cent.UseVisualStyleBackColor = False
        '
        'Btn_X
        '
        Me.Btn_X.BackColor = System.Drawing.Color.White
        Me.Btn_X.Font = New System.Drawing.Font("Microsoft Sans Serif", 13.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Btn_X.ForeColor = System.Drawing.Color.Black
        Me.Btn_X.Location = New System.Drawing.Point(101, 211)
        Me.Btn_X.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me.Btn_X.Name = "Btn_X"
        Me.Btn_X.Size = New System.Drawing.Size(60, 60)
        Me.Btn_X.TabIndex = 281
        Me.Btn_X.TabStop = False
        Me.Btn_X.Text = "X"
        Me.Btn_X.UseVisualStyleBackColor = False
        '
        'Btn_S
        '
        Me.Btn_S.BackColor = System.Drawing.Color.White
        Me.Btn_S.Font = New System.Drawing.Font("Microsoft Sans Serif", 13.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Btn_S.ForeColor = System.Drawing.Color.Black
        Me.Btn_S.Location = New System.Drawing.Point(133, 211)
        Me.Btn_S.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me.Btn_S.Name = "Btn_S"
        Me.Btn_S.Size = New System.Drawing.Size(60, 60)
        Me.Btn_S.TabIndex = 282
        Me.Btn_S.TabStop = False
        Me.Btn_S.Text = "S"
        Me.Btn_S.UseVisualStyleBackColor = False
        '
        'Btn_Deux_Points
        '
        Me.Btn_Deux_Points.BackColor = System.Drawing.Color.White
        Me.Btn_Deux_Points.Font = New System.Drawing.Font("Microsoft Sans Serif", 13.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Btn_Deux_Points.ForeColor = System.Drawing.Color.Black
        Me.Btn_Deux_Points.Location = New System.Drawing.Point(520, 276)
        Me.Btn_Deux_Points.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me.Btn_Deux_Points.Name = "Btn_Deux_Points"
        Me.Btn_Deux_Points.Size = New System.Drawing.Size(60, 60)
        Me.Btn_Deux_Points.TabIndex = 295
        Me.Btn_Deux_Points.TabStop = False
        Me.Btn_Deux_Points.Text = ":"
        Me.Btn_Deux_Points.UseVisualStyleBackColor = False
        '
        'Btn_L
        '
        Me.Btn_L.BackColor = System.Drawing.Color.White
        Me.Btn_L.Font = New System.Drawing.Font("Microsoft Sans Serif", 13.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Btn_L.ForeColor = System.Drawing.Color.Black
        Me.Btn_L.Location = New System.Drawing.Point(293, 276)
        Me.Btn_L.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me.Btn_L.Name = "Btn_L"
        Me.Btn_L.Size = New System.Drawing.Size(60, 60)
        Me.Btn_L.TabIndex = 291
        Me.Btn_L.TabStop = False
        Me.Btn_L.Text = "L"
        Me.Btn_L.UseVisualStyleBackColor = False
        '
        'Btn_B
        '
        Me.Btn_B.BackColor = System.Drawing.Color.White
        Me.Btn_B.Font = New System.Drawing.Font("Microsoft Sans Serif", 13.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Btn_B.ForeColor = System.Drawing.Color.Black
        Me.Btn_B.Location = New System.Drawing.Point(196, 276)
        Me.Btn_B.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me.Btn_B.Name = "Btn_B"
        Me.Btn_B.Size = New System.Drawing.Size(60, 60)
        Me.Btn_B.TabIndex = 285
        Me.Btn_B.TabStop = False
        Me.Btn_B.Text = "B"
        Me.Btn_B.UseVisualStyleBackColor = False
        '
        'Btn_G
        '
        Me.Btn_G.BackColor = System.Drawing.Color.White
        Me.Btn_G.Font = New System.Drawing.Font("Microsoft Sans Serif", 13.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Btn_G.ForeColor = System.Drawing.Color.Black
        Me.Btn_G.Location = New System.Drawing.Point(261, 276)
        Me.Btn_G.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me.Btn_G.Name = "Btn_G"
        Me.Btn_G.Size = New System.Drawing.Size(60, 60)
        Me.Btn_G.TabIndex = 287
        Me.Btn_G.TabStop = False
        Me.Btn_G.Text = "G"
        Me.Btn_G.UseVisualStyleBackColor = False
        '
        'Btn_Virgule
        '
        Me.Btn_Virgule.BackColor = System.Drawing.Color.White
        Me.Btn_Virgule.Font = New System.Drawing.Font("Microsoft Sans Serif", 13.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Btn_Virgule.ForeColor = System.Drawing.Color.Black
        Me.Btn_Virgule.Location = New System.Drawing.Point(455, 276)
        Me.Btn_Virgule.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me.Btn_Virgule.Name = "Btn_Virgule"
        Me.Btn_Virgule.Size = New System.Drawing.Size(60, 60)
        Me.Btn_Virgule.TabIndex = 293
        Me.Btn_Virgule.TabStop = False
        Me.Btn_Virgule.Text = ","
        Me.Btn_Virgule.UseVisualStyleBackColor = False
        '
        'Btn_J
        '
        Me.Btn_J.BackColor = System.Drawing.Color.White
        Me.Btn_J.Font = New System.Drawing.Font("Microsoft Sans Serif", 13.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Btn_J.ForeColor = System.Drawing.Color.Black
        Me.Btn_J.Location = New System.Drawing.Point(488, 276)
        Me.Btn_J.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me.Btn_J.Name = "Btn_J"
        Me.Btn_J.Size = New System.Drawing.Size(60, 60)
        Me.Btn_J.TabIndex = 286
        Me.Btn_J.TabStop = False
        Me.Btn_J.Text = "J"
        Me.Btn_J.UseVisualStyleBackColor = False
        '
        'Btn_C
        '
        Me.Btn_C.BackColor = System.Drawing.Color.White
        Me.Btn_C.Font = New System.Drawing.Font("Microsoft Sans Serif", 13.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Btn_C.ForeColor = System.Drawing.Color.Black
        Me.Btn_C.Location = New System.Drawing.Point(164, 276)
        Me.Btn_C.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me.Btn_C.Name = "Btn_C"
        Me.Btn_C.Size = New System.Drawing.Size(60, 60)
        Me.Btn_C.TabIndex = 283
        Me.Btn_C.TabStop = False
        Me.Btn_C.Text = "C"
        Me.Btn_C.UseVisualStyleBackColor = False
        '
        'Btn_D
        '
        Me.Btn_D.BackColor = System.Drawing.Color.White
        Me.Btn_D.Font = New System.Drawing.Font("Microsoft Sans Serif", 13.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Btn_D.ForeColor = System.Drawing.Color.Black
        Me.Btn_D.Location = New System.Drawing.Point(229, 276)
        Me.Btn_D.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me.Btn_D.Name = "Btn_D"
        Me.Btn_D.Size = New System.Drawing.Size(60, 60)
        Me.Btn_D.TabIndex = 284
        Me.Btn_D.TabStop = False
        Me.Btn_D.Text = "D"
        Me.Btn_D.UseVisualStyleBackColor = False
        '
        'Btn_W
        '
        Me.Btn_W.BackColor = System.Drawing.Color.White
        Me.Btn_W.Font = New System.Drawing.Font("Microsoft Sans Serif", 13.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Btn_W.ForeColor = System.Drawing.Color.Black
        Me.Btn_W.Location = New System.Drawing.Point(260, 146)
        Me.Btn_W.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me.Btn_W.Name = "Btn_W"
        Me.Btn_W.Size = New System.Drawing.Size(60, 60)
        Me.Btn_W.TabIndex = 263
        Me.Btn_W.TabStop = False
        Me.Btn_W.Text = "W"
        Me.Btn_W.UseVisualStyleBackColor = False
        '
        'Btn_Q
        '
        Me.Btn_Q.BackColor = System.Drawing.Color.White
        Me.Btn_Q.Font = New System.Drawing.Font("Microsoft Sans Serif", 13.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Btn_Q.ForeColor = System.Drawing.Color.Black
        Me.Btn_Q.Location = New System.Drawing.Point(167, 146)
        Me.Btn_Q.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me.Btn_Q.Name = "Btn_Q"
        Me.Btn_Q.Size = New System.Drawing.Size(60, 60)
        Me.Btn_Q.TabIndex = 261
        Me.Btn_Q.TabStop = False
        Me.Btn_Q.Text = "Q"
        Me.Btn_Q.UseVisualStyleBackColor = False
        '
        '_Btn_CalMoins
        '
        Me._Btn_CalMoins.BackColor = System.Drawing.Color.White
        Me._Btn_CalMoins.Location = New System.Drawing.Point(924, 12)
        Me._Btn_CalMoins.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me._Btn_CalMoins.Name = "_Btn_CalMoins"
        Me._Btn_CalMoins.Size = New System.Drawing.Size(42, 51)
        Me._Btn_CalMoins.TabIndex = 252
        Me._Btn_CalMoins.Text = "-"
        Me._Btn_CalMoins.UseVisualStyleBackColor = False
        Me._Btn_CalMoins.Visible = False
        '
        'Btn_calculer_envoyer
        '
        Me.Btn_calculer_envoyer.BackColor = System.Drawing.Color.FromArgb(CType(CType(97, Byte), Integer), CType(CType(97, Byte), Integer), CType(CType(97, Byte), Integer))
        Me.Btn_calculer_envoyer.ForeColor = System.Drawing.Color.White
        Me.Btn_calculer_envoyer.Location = New System.Drawing.Point(1527, 7)
        Me.Btn_calculer_envoyer.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me.Btn_calculer_envoyer.Name = "Btn_calculer_envoyer"
        Me.Btn_calculer_envoyer.Size = New System.Drawing.Size(131, 36)
        Me.Btn_calculer_envoyer.TabIndex = 173
        Me.Btn_calculer_envoyer.TabStop = False
        Me.Btn_calculer_envoyer.Text = "⎆"
        Me.Btn_calculer_envoyer.UseVisualStyleBackColor = False
        '
        'Btn_calculer
        '
        Me.Btn_calculer.BackColor = System.Drawing.Color.White
        Me.Btn_calculer.Location = New System.Drawing.Point(1527, 47)
        Me.Btn_calculer.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me.Btn_calculer.Name = "Btn_calculer"
        Me.Btn_calculer.Size = New System.Drawing.Size(131, 36)
        Me.Btn_calculer.TabIndex = 179
        Me.Btn_calculer.TabStop = False
        Me.Btn_calculer.Text = "="
        Me.Btn_calculer.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Btn_calculer.UseVisualStyleBackColor = False
        '
        '_Btn_CalPlus
        '
        Me._Btn_CalPlus.BackColor = System.Drawing.Color.White
        Me._Btn_CalPlus.Location = New System.Drawing.Point(936, 300)
        Me._Btn_CalPlus.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me._Btn_CalPlus.Name = "_Btn_CalPlus"
        Me._Btn_CalPlus.Size = New System.Drawing.Size(78, 74)
        Me._Btn_CalPlus.TabIndex = 259
        Me._Btn_CalPlus.Text = "+"
        Me._Btn_CalPlus.UseVisualStyleBackColor = False
        Me._Btn_CalPlus.Visible = False
        '
        '_Btn_Cal9
        '
        Me._Btn_Cal9.BackColor = System.Drawing.Color.White
        Me._Btn_Cal9.Location = New System.Drawing.Point(847, 272)
        Me._Btn_Cal9.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me._Btn_Cal9.Name = "_Btn_Cal9"
        Me._Btn_Cal9.Size = New System.Drawing.Size(78, 51)
        Me._Btn_Cal9.TabIndex = 246
        Me._Btn_Cal9.Text = "9"
        Me._Btn_Cal9.UseVisualStyleBackColor = False
        Me._Btn_Cal9.Visible = False
        '
        '_Btn_Cal6
        '
        Me._Btn_Cal6.BackColor = System.Drawing.Color.White
        Me._Btn_Cal6.Location = New System.Drawing.Point(847, 228)
        Me._Btn_Cal6.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me._Btn_Cal6.Name = "_Btn_Cal6"
        Me._Btn_Cal6.Size = New System.Drawing.Size(78, 42)
        Me._Btn_Cal6.TabIndex = 247
        Me._Btn_Cal6.Text = "6"
        Me._Btn_Cal6.UseVisualStyleBackColor = False
        Me._Btn_Cal6.Visible = False
        '
        '_Btn_Cal3
        '
        Me._Btn_Cal3.BackColor = System.Drawing.Color.White
        Me._Btn_Cal3.Location = New System.Drawing.Point(847, 183)
        Me._Btn_Cal3.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me._Btn_Cal3.Name = "_Btn_Cal3"
        Me._Btn_Cal3.Size = New System.Drawing.Size(78, 42)
        Me._Btn_Cal3.TabIndex = 248
        Me._Btn_Cal3.Text = "3"
        Me._Btn_Cal3.UseVisualStyleBackColor = False
        Me._Btn_Cal3.Visible = False
        '
        '_Btn_CalMult
        '
        Me._Btn_CalMult.BackColor = System.Drawing.Color.White
        Me._Btn_CalMult.Location = New System.Drawing.Point(936, 137)
        Me._Btn_CalMult.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me._Btn_CalMult.Name = "_Btn_CalMult"
        Me._Btn_CalMult.Size = New System.Drawing.Size(78, 42)
        Me._Btn_CalMult.TabIndex = 263
        Me._Btn_CalMult.Text = "*"
        Me._Btn_CalMult.UseVisualStyleBackColor = False
        Me._Btn_CalMult.Visible = False
        '
        '_Btn_Cal8
        '
        Me._Btn_Cal8.BackColor = System.Drawing.Color.White
        Me._Btn_Cal8.Location = New System.Drawing.Point(763, 272)
        Me._Btn_Cal8.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me._Btn_Cal8.Name = "_Btn_Cal8"
        Me._Btn_Cal8.Size = New System.Drawing.Size(78, 51)
        Me._Btn_Cal8.TabIndex = 245
        Me._Btn_Cal8.Text = "8"
        Me._Btn_Cal8.UseVisualStyleBackColor = False
        Me._Btn_Cal8.Visible = False
        '
        '_Btn_Cal5
        '
        Me._Btn_Cal5.BackColor = System.Drawing.Color.White
        Me._Btn_Cal5.Location = New System.Drawing.Point(763, 228)
        Me._Btn_Cal5.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me._Btn_Cal5.Name = "_Btn_Cal5"
        Me._Btn_Cal5.Size = New System.Drawing.Size(78, 42)
        Me._Btn_Cal5.TabIndex = 255
        Me._Btn_Cal5.Text = "5"
        Me._Btn_Cal5.UseVisualStyleBackColor = False
        Me._Btn_Cal5.Visible = False
        '
        '_Btn_CalVirgule
        '
        Me._Btn_CalVirgule.BackColor = System.Drawing.Color.White
        Me._Btn_CalVirgule.Location = New System.Drawing.Point(847, 317)
        Me._Btn_CalVirgule.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me._Btn_CalVirgule.Name = "_Btn_CalVirgule"
        Me._Btn_CalVirgule.Size = New System.Drawing.Size(78, 57)
        Me._Btn_CalVirgule.TabIndex = 244
        Me._Btn_CalVirgule.Text = "."
        Me._Btn_CalVirgule.UseVisualStyleBackColor = False
        Me._Btn_CalVirgule.Visible = False
        '
        '_Btn_Cal2
        '
        Me._Btn_Cal2.BackColor = System.Drawing.Color.White
        Me._Btn_Cal2.Location = New System.Drawing.Point(763, 183)
        Me._Btn_Cal2.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me._Btn_Cal2.Name = "_Btn_Cal2"
        Me._Btn_Cal2.Size = New System.Drawing.Size(78, 42)
        Me._Btn_Cal2.TabIndex = 254
        Me._Btn_Cal2.Text = "2"
        Me._Btn_Cal2.UseVisualStyleBackColor = False
        Me._Btn_Cal2.Visible = False
        '
        '_Btn_CalDiv
        '
        Me._Btn_CalDiv.BackColor = System.Drawing.Color.White
        Me._Btn_CalDiv.Location = New System.Drawing.Point(936, 92)
        Me._Btn_CalDiv.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me._Btn_CalDiv.Name = "_Btn_CalDiv"
        Me._Btn_CalDiv.Size = New System.Drawing.Size(78, 38)
        Me._Btn_CalDiv.TabIndex = 262
        Me._Btn_CalDiv.Text = "/"
        Me._Btn_CalDiv.UseVisualStyleBackColor = False
        Me._Btn_CalDiv.Visible = False
        '
        '_Btn_Cal7
        '
        Me._Btn_Cal7.BackColor = System.Drawing.Color.White
        Me._Btn_Cal7.Location = New System.Drawing.Point(679, 272)
        Me._Btn_Cal7.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me._Btn_Cal7.Name = "_Btn_Cal7"
        Me._Btn_Cal7.Size = New System.Drawing.Size(78, 51)
        Me._Btn_Cal7.TabIndex = 256
        Me._Btn_Cal7.Text = "7"
        Me._Btn_Cal7.UseVisualStyleBackColor = False
        Me._Btn_Cal7.Visible = False
        '
        '_Btn_Cal4
        '
        Me._Btn_Cal4.BackColor = System.Drawing.Color.White
        Me._Btn_Cal4.Location = New System.Drawing.Point(679, 228)
        Me._Btn_Cal4.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me._Btn_Cal4.Name = "_Btn_Cal4"
        Me._Btn_Cal4.Size = New System.Drawing.Size(78, 42)
        Me._Btn_Cal4.TabIndex = 258
        Me._Btn_Cal4.Text = "4"
        Me._Btn_Cal4.UseVisualStyleBackColor = False
        Me._Btn_Cal4.Visible = False
        '
        '_Btn_Cal0
        '
        Me._Btn_Cal0.BackColor = System.Drawing.Color.White
        Me._Btn_Cal0.Location = New System.Drawing.Point(595, 272)
        Me._Btn_Cal0.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me._Btn_Cal0.Name = "_Btn_Cal0"
        Me._Btn_Cal0.Size = New System.Drawing.Size(78, 51)
        Me._Btn_Cal0.TabIndex = 257
        Me._Btn_Cal0.Text = "0"
        Me._Btn_Cal0.UseVisualStyleBackColor = False
        Me._Btn_Cal0.Visible = False
        '
        '_Btn_Cal1
        '
        Me._Btn_Cal1.BackColor = System.Drawing.Color.White
        Me._Btn_Cal1.Location = New System.Drawing.Point(679, 183)
        Me._Btn_Cal1.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me._Btn_Cal1.Name = "_Btn_Cal1"
        Me._Btn_Cal1.Size = New System.Drawing.Size(78, 42)
        Me._Btn_Cal1.TabIndex = 260
        Me._Btn_Cal1.Text = "1"
        Me._Btn_Cal1.UseVisualStyleBackColor = False
        Me._Btn_Cal1.Visible = False
        '
        'BtnEspace
        '
        Me.BtnEspace.BackColor = System.Drawing.Color.White
        Me.BtnEspace.Location = New System.Drawing.Point(266, 351)
        Me.BtnEspace.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me.BtnEspace.Name = "BtnEspace"
        Me.BtnEspace.Size = New System.Drawing.Size(264, 47)
        Me.BtnEspace.TabIndex = 253
        Me.BtnEspace.TabStop = False
        Me.BtnEspace.Text = "Espace"
        Me.BtnEspace.UseVisualStyleBackColor = False
        Me.BtnEspace.Visible = False
        '
        '_Btn_CalEff
        '
        Me._Btn_CalEff.BackColor = System.Drawing.Color.White
        Me._Btn_CalEff.Location = New System.Drawing.Point(932, 294)
        Me._Btn_CalEff.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me._Btn_CalEff.Name = "_Btn_CalEff"
        Me._Btn_CalEff.Size = New System.Drawing.Size(78, 35)
        Me._Btn_CalEff.TabIndex = 261
        Me._Btn_CalEff.Text = "Effacer"
        Me._Btn_CalEff.UseVisualStyleBackColor = False
        Me._Btn_CalEff.Visible = False
        '
        '_Btn_CalParouv
        '
        Me._Btn_CalParouv.BackColor = System.Drawing.Color.White
        Me._Btn_CalParouv.Location = New System.Drawing.Point(680, 317)
        Me._Btn_CalParouv.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me._Btn_CalParouv.Name = "_Btn_CalParouv"
        Me._Btn_CalParouv.Size = New System.Drawing.Size(78, 57)
        Me._Btn_CalParouv.TabIndex = 249
        Me._Btn_CalParouv.Text = "("
        Me._Btn_CalParouv.UseVisualStyleBackColor = False
        Me._Btn_CalParouv.Visible = False
        '
        '_Btn_CalParferm
        '
        Me._Btn_CalParferm.BackColor = System.Drawing.Color.White
        Me._Btn_CalParferm.Location = New System.Drawing.Point(763, 317)
        Me._Btn_CalParferm.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me._Btn_CalParferm.Name = "_Btn_CalParferm"
        Me._Btn_CalParferm.Size = New System.Drawing.Size(78, 57)
        Me._Btn_CalParferm.TabIndex = 250
        Me._Btn_CalParferm.Text = ")"
        Me._Btn_CalParferm.UseVisualStyleBackColor = False
        Me._Btn_CalParferm.Visible = False
        '
        '_Btn_CalSupp
        '
        Me._Btn_CalSupp.BackColor = System.Drawing.Color.White
        Me._Btn_CalSupp.Location = New System.Drawing.Point(968, 12)
        Me._Btn_CalSupp.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me._Btn_CalSupp.Name = "_Btn_CalSupp"
        Me._Btn_CalSupp.Size = New System.Drawing.Size(42, 51)
        Me._Btn_CalSupp.TabIndex = 251
        Me._Btn_CalSupp.Text = "Sup"
        Me._Btn_CalSupp.UseVisualStyleBackColor = False
        Me._Btn_CalSupp.Visible = False
        '
        '_Btn_CalOK
        '
        Me._Btn_CalOK.BackColor = System.Drawing.Color.White
        Me._Btn_CalOK.ForeColor = System.Drawing.Color.Black
        Me._Btn_CalOK.Location = New System.Drawing.Point(679, 12)
        Me._Btn_CalOK.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me._Btn_CalOK.Name = "_Btn_CalOK"
        Me._Btn_CalOK.Size = New System.Drawing.Size(240, 51)
        Me._Btn_CalOK.TabIndex = 151
        Me._Btn_CalOK.TabStop = False
        Me._Btn_CalOK.Text = "OK"
        Me._Btn_CalOK.UseVisualStyleBackColor = False
        Me._Btn_CalOK.Visible = False
        '
        'Frm_Clavier_US
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 20.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1668, 347)
        Me.Controls.Add(Me.Btn_Egal)
        Me.Controls.Add(Me.Btn_Enter_Clavier)
        Me.Controls.Add(Me.Btn_correction)
        Me.Controls.Add(Me.Btn_Q)
        Me.Controls.Add(Me.Btn_W)
        Me.Controls.Add(Me.Btn_E)
        Me.Controls.Add(Me.Btn_R)
        Me.Controls.Add(Me.Btn_T)
        Me.Controls.Add(Me.Btn_Y)
        Me.Controls.Add(Me.Btn_U)
        Me.Controls.Add(Me.Btn_I)
        Me.Controls.Add(Me.Btn_O)
        Me.Controls.Add(Me.Btn_P)
        Me.Controls.Add(Me.Btn_Maj)
        Me.Controls.Add(Me.Btn_A)
        Me.Controls.Add(Me.Btn_S)
        Me.Controls.Add(Me.Btn_D)
        Me.Controls.Add(Me.Btn_F)
        Me.Controls.Add(Me.Btn_G)
        Me.Controls.Add(Me.Btn_H)
        Me.Controls.Add(Me.Btn_J)
        Me.Controls.Add(Me.Btn_K)
        Me.Controls.Add(Me.Btn_L)
        Me.Controls.Add(Me.Btn_A_Grave)
        Me.Controls.Add(Me.Btn_Z)
        Me.Controls.Add(Me.Btn_X)
        Me.Controls.Add(Me.Btn_C)
        Me.Controls.Add(Me.Btn_V)
        Me.Controls.Add(Me.Btn_B)
        Me.Controls.Add(Me.Btn_N)
        Me.Controls.Add(Me.Btn_M)
        Me.Controls.Add(Me.Btn_Virgule)
        Me.Controls.Add(Me.Btn_Point)
        Me.Controls.Add(Me.Btn_Point_Virgule)
        Me.Controls.Add(Me.Btn_Deux_Points)
        Me.Controls.Add(Me.Btn_Interrog)
        Me.Controls.Add(Me.Btn_Exclamation)
        Me.Controls.Add(Me.BtnMulti)
        Me.Controls.Add(Me.Btn_Circonflexe)
        Me.Controls.Add(Me.Btn_euro)
        Me.Controls.Add(Me.Btn_Pour_cent)
        Me.Controls.Add(Me.Btn_degre)
        Me.Controls.Add(Me.Btn_C_Cedille)
        Me.Controls.Add(Me.Btn_Et_Comm)
        Me.Controls.Add(Me.Btn_E_aigu)
        Me.Controls.Add(Me.Btn_Parenthese_Fermante)
        Me.Controls.Add(Me.Ptn_Plus)
        Me.Controls.Add(Me.Btn_Parenthese_Ouvrante)
        Me.Controls.Add(Me.Btn_E_Grave)
        Me.Controls.Add(Me.Btn_Envoyer)
        Me.Controls.Add(Me.Txt_Clavier)
        Me.Controls.Add(Me.Btn_Effacer)
        Me.Controls.Add(Me.Btn_apostrophe)
        Me.Controls.Add(Me.Btn_Underscore)
        Me.Controls.Add(Me.Btn_calculer_envoyer)
        Me.Controls.Add(Me.Btn_calculer)
        Me.Controls.Add(Me.Btn_Trai_Union)
        Me.Controls.Add(Me._Btn_CalPlus)
        Me.Controls.Add(Me._Btn_Cal9)
        Me.Controls.Add(Me._Btn_Cal6)
        Me.Controls.Add(Me._Btn_Cal3)
        Me.Controls.Add(Me._Btn_CalMult)
        Me.Controls.Add(Me._Btn_Cal8)
        Me.Controls.Add(Me._Btn_Cal5)
        Me.Controls.Add(Me._Btn_CalVirgule)
        Me.Controls.Add(Me._Btn_Cal2)
        Me.Controls.Add(Me._Btn_CalDiv)
        Me.Controls.Add(Me._Btn_Cal7)
        Me.Controls.Add(Me._Btn_Cal4)
        Me.Controls.Add(Me._Btn_Cal0)
        Me.Controls.Add(Me._Btn_Cal1)
        Me.Controls.Add(Me.BtnEspace)
        Me.Controls.Add(Me._Btn_CalEff)
        Me.Controls.Add(Me._Btn_CalParouv)
        Me.Controls.Add(Me._Btn_CalParferm)
        Me.Controls.Add(Me._Btn_CalSupp)
        Me.Controls.Add(Me._Btn_CalOK)
        Me.Controls.Add(Me._Btn_CalMoins)
        Me.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me.Name = "Frm_Clavier_US"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Clavier virtuel"
        Me.TopMost = True
        Me.ResumeLayout(False)
        Me.PerformLayout()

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
