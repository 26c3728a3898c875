using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Diagnostics;
using System.Drawing;
using System.Runtime.CompilerServices;
using System.Windows.Forms;
using Torlavo.Fonction_Communes;
using Torlavo.Fonction_Communes.CS.Facturation;
using Microsoft.VisualBasic.CompilerServices;

namespace Torlavo.Odm
{
	[global::Microsoft.VisualBasic.CompilerServices.DesignerGenerated]
	internal class Frm_Information_Facturation_V4 : global::System.Windows.Forms.Form
	{
		[global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
		[global::System.Diagnostics.DebuggerNonUserCode]
		protected override void Dispose(bool disposing)
		{
			try
			{
				if (disposing && this.components != null)
				{
					this.components.Dispose();
				}
			}
			finally
			{
				base.Dispose(disposing);
			}
		}

		[global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
		[global::System.Diagnostics.DebuggerStepThrough]
		private void InitializeComponent()
		{
			this.Flow_Principal = new global::System.Windows.Forms.FlowLayoutPanel();
			this.Lbl_Titre = new global::System.Windows.Forms.Label();
			this.Lbl_Texte = new global::System.Windows.Forms.Label();
			this.Lnk_TorlavoWeb = new global::System.Windows.Forms.LinkLabel();
			this.Lbl_Attention = new global::System.Windows.Forms.Label();
			this.Chk_Reconnaissance = new global::System.Windows.Forms.CheckBox();
			this.Chk_Blocage = new global::System.Windows.Forms.CheckBox();
			this.Chk_Rappel = new global::System.Windows.Forms.CheckBox();
			this.Lnk_Ateliers = new global::System.Windows.Forms.LinkLabel();
			this.Lnk_Guide = new global::System.Windows.Forms.LinkLabel();
			this.Flow_Boutons = new global::System.Windows.Forms.FlowLayoutPanel();
			this.Btn_Valider = new global::System.Windows.Forms.Button();
			this.Btn_Fermer = new global::System.Windows.Forms.Button();
			this.Flow_Principal.SuspendLayout();
			this.Flow_Boutons.SuspendLayout();
			base.SuspendLayout();
			this.Flow_Principal.AutoSize = true;
			this.Flow_Principal.AutoSizeMode = global::System.Windows.Forms.AutoSizeMode.GrowOnly;
			global::System.Windows.Forms.FlowLayoutPanel flow_Principal = this.Flow_Principal;
			Control[] array = new global::System.Windows.Forms.Control[9];
			int num = 0;
			array[num] = this.Lbl_Titre;
			num = 1;
			array[num] = this.Lbl_Texte;
			num = 2;
			array[num] = this.Lnk_TorlavoWeb;
			num = 3;
			array[num] = this.Lbl_Attention;
			num = 4;
			array[num] = this.Chk_Reconnaissance;
			num = 5;
			array[num] = this.Chk_Blocage;
			num = 6;
			array[num] = this.Chk_Rappel;
			num = 7;
			array[num] = this.Lnk_Ateliers;
			num = 8;
			array[num] = this.Lnk_Guide;
			flow_Principal.Controls.AddRange(array);
			this.Flow_Principal.Dock = global::System.Windows.Forms.DockStyle.Fill;
			this.Flow_Principal.FlowDirection = global::System.Windows.Forms.FlowDirection.TopDown;
			this.Flow_Principal.Location = new global::System.Drawing.Point(0, 0);
			this.Flow_Principal.Margin = new global::System.Windows.Forms.Padding(0);
			this.Flow_Principal.Name = "Flow_Principal";
			this.Flow_Principal.Padding = new global::System.Windows.Forms.Padding(12, 10, 12, 4);
			this.Flow_Principal.Size = new global::System.Drawing.Size(560, 312);
			this.Flow_Principal.TabIndex = 0;
			this.Lbl_Titre.AutoSize = true;
			int num2 = 12;
			this.Lbl_Titre.Margin = new global::System.Windows.Forms.Padding(0, 0, 0, num2);
			global::System.Windows.Forms.Label lbl_Titre = this.Lbl_Titre;
			global::System.Drawing.Size size = new global::System.Drawing.Size(96, 21);
			lbl_Titre.MaximumSize = size;
			this.Lbl_Titre.Name = "Lbl_Titre";
			this.Lbl_Titre.Size = new global::System.Drawing.Size(96, 21);
			this.Lbl_Titre.TabIndex = 0;
			this.Lbl_Titre.Text = "Conformité";
			this.Lbl_Texte.AutoSize = true;
			this.Lbl_Texte.Margin = new global::System.Windows.Forms.Padding(0, 0, 0, 6);
			this.Lbl_Texte.MaximumSize = new global::System.Drawing.Size(536, 0);
			this.Lbl_Texte.Name = "Lbl_Texte";
			this.Lbl_Texte.Size = new global::System.Drawing.Size(0, 0);
			this.Lbl_Texte.TabIndex = 1;
			this.Lnk_TorlavoWeb.AutoSize = true;
			int num3 = 12;
			this.Lnk_TorlavoWeb.Margin = new global::System.Windows.Forms.Padding(0, 0, 0, num3);
			this.Lnk_TorlavoWeb.Name = "Lnk_TorlavoWeb";
			this.Lnk_TorlavoWeb.Size = new global::System.Drawing.Size(114, 13);
			this.Lnk_TorlavoWeb.TabIndex = 2;
			this.Lnk_TorlavoWeb.TabStop = true;
			this.Lnk_TorlavoWeb.Text = "En savoir plus sur Torlavo.net";
			this.Lbl_Attention.AutoSize = true;
			this.Lbl_Attention.Margin = new global::System.Windows.Forms.Padding(0, 0, 0, 8);
			this.Lbl_Attention.MaximumSize = new global::System.Drawing.Size(536, 0);
			this.Lbl_Attention.Name = "Lbl_Attention";
			this.Lbl_Attention.Size = new global::System.Drawing.Size(0, 0);
			this.Lbl_Attention.TabIndex = 3;
			this.Chk_Reconnaissance.AutoSize = true;
			this.Chk_Reconnaissance.Margin = new global::System.Windows.Forms.Padding(0, 0, 0, 6);
			this.Chk_Reconnaissance.Name = "Chk_Reconnaissance";
			this.Chk_Reconnaissance.Size = new global::System.Drawing.Size(75, 17);
			this.Chk_Reconnaissance.TabIndex = 4;
			this.Chk_Reconnaissance.Text = "J'ai compris";
			this.Chk_Reconnaissance.UseVisualStyleBackColor = true;
			this.Chk_Blocage.AutoSize = true;
			this.Chk_Blocage.Margin = new global::System.Windows.Forms.Padding(0, 0, 0, 4);
			this.Chk_Blocage.Name = "Chk_Blocage";
			this.Chk_Blocage.Size = new global::System.Drawing.Size(70, 17);
			this.Chk_Blocage.TabIndex = 5;
			this.Chk_Blocage.Text = "checkBox1";
			this.Chk_Blocage.UseVisualStyleBackColor = true;
			this.Chk_Rappel.AutoSize = true;
			this.Chk_Rappel.Margin = new global::System.Windows.Forms.Padding(0, 0, 0, 6);
			this.Chk_Rappel.Name = "Chk_Rappel";
			this.Chk_Rappel.Size = new global::System.Drawing.Size(70, 17);
			this.Chk_Rappel.TabIndex = 6;
			this.Chk_Rappel.Text = "checkBox2";
			this.Chk_Rappel.UseVisualStyleBackColor = true;
			this.Lnk_Ateliers.AutoSize = true;
			this.Lnk_Ateliers.LinkColor = global::System.Drawing.Color.FromArgb(43, 43, 43);
			this.Lnk_Ateliers.LinkVisited = true;
			this.Lnk_Ateliers.Location = new global::System.Drawing.Point(3, 0);
			this.Lnk_Ateliers.Margin = new global::System.Windows.Forms.Padding(3, 8, 3, 0);
			this.Lnk_Ateliers.Name = "Lnk_Ateliers";
			this.Lnk_Ateliers.Size = new global::System.Drawing.Size(369, 17);
			this.Lnk_Ateliers.TabIndex = 11;
			this.Lnk_Ateliers.TabStop = true;
			this.Lnk_Ateliers.Text = "Les ateliers gratuits de votre éditeur :";
			this.Lnk_Guide.AutoSize = true;
			this.Lnk_Guide.Location = new global::System.Drawing.Point(3, 25);
			this.Lnk_Guide.Margin = new global::System.Windows.Forms.Padding(3, 8, 3, 8);
			this.Lnk_Guide.Name = "Lnk_Guide";
			this.Lnk_Guide.Size = new global::System.Drawing.Size(369, 17);
			this.Lnk_Guide.TabIndex = 12;
			this.Lnk_Guide.TabStop = true;
			this.Lnk_Guide.Text = "Le guide : Torlavo Facturation Orange par Welvilix";
			this.Flow_Boutons.AutoSize = true;
			this.Flow_Boutons.AutoSizeMode = global::System.Windows.Forms.AutoSizeMode.GrowOnly;
			this.Flow_Boutons.Controls.Add(this.Btn_Valider);
			this.Flow_Boutons.Controls.Add(this.Btn_Fermer);
			this.Flow_Boutons.Dock = global::System.Windows.Forms.DockStyle.Bottom;
			this.Flow_Boutons.FlowDirection = global::System.Windows.Forms.FlowDirection.RightToLeft;
			this.Flow_Boutons.Location = new global::System.Drawing.Point(0, 312);
			this.Flow_Boutons.Margin = new global::System.Windows.Forms.Padding(0);
			this.Flow_Boutons.Name = "Flow_Boutons";
			this.Flow_Boutons.Padding = new global::System.Windows.Forms.Padding(0, 8, 12, 12);
			this.Flow_Boutons.Size = new global::System.Drawing.Size(560, 46);
			this.Flow_Boutons.TabIndex = 1;
			this.Btn_Valider.DialogResult = global::System.Windows.Forms.DialogResult.Yes;
			this.Btn_Valider.FlatStyle = global::System.Windows.Forms.FlatStyle.Flat;
			this.Btn_Valider.ForeColor = global::System.Drawing.Color.FromArgb(43, 43, 43);
			global::System.Windows.Forms.Button btn_Valider = this.Btn_Valider;
			num2 = 6;
			btn_Valider.Margin = new global::System.Windows.Forms.Padding(num2, 0, 0, 0);
			this.Btn_Valider.Name = "Btn_Valider";
			this.Btn_Valider.Size = new global::System.Drawing.Size(80, 26);
			this.Btn_Valider.TabIndex = 13;
			this.Btn_Valider.Text = "Valider";
			this.Btn_Valider.UseVisualStyleBackColor = true;
			this.Btn_Fermer.FlatStyle = global::System.Windows.Forms.FlatStyle.Flat;
			this.Btn_Fermer.ForeColor = global::System.Drawing.Color.FromArgb(43, 43, 43);
			global::System.Windows.Forms.Button btn_Fermer = this.Btn_Fermer;
			num2 = 6;
			btn_Fermer.Margin = new global::System.Windows.Forms.Padding(num2, 0, 0, 0);
			this.Btn_Fermer.Name = "Btn_Fermer";
			this.Btn_Fermer.Size = new global::System.Drawing.Size(74, 26);
			this.Btn_Fermer.TabIndex = 14;
			this.Btn_Fermer.Text = "Fermer";
			this.Btn_Fermer.UseVisualStyleBackColor = true;
			base.AcceptButton = this.Btn_Valider;
			this.AutoScaleDimensions = new global::System.Drawing.SizeF(6f, 13f);
			this.AutoScaleMode = global::System.Windows.Forms.AutoScaleMode.Font;
			this.AutoSize = true;
			this.AutoSizeMode = global::System.Windows.Forms.AutoSizeMode.GrowOnly;
			this.BackColor = global::System.Drawing.Color.FromArgb(247, 247, 247);
			global::System.Windows.Forms.Control[] array3 = new global::System.Windows.Forms.Control[2];
			int num4 = 0;
			array3[num4] = this.Flow_Boutons;
			num4 = 1;
			array3[num4] = this.Flow_Principal;
			this.Controls.AddRange(array3);
			this.Font = new global::System.Drawing.Font("Segoe UI", 9f);
			this.FormBorderStyle = global::System.Windows.Forms.FormBorderStyle.Fixed3D;
			this.MaximizeBox = false;
			this.MinimizeBox = false;
			base.Name = "Frm_Information_Facturation_V4";
			this.ShowIcon = false;
			this.ShowInTaskbar = false;
			this.StartPosition = global::System.Windows.Forms.FormStartPosition.CenterScreen;
			this.Text = "Torlavo - Information facturation";
			base.TopMost = true;
			this.Flow_Principal.ResumeLayout(false);
			this.Flow_Principal.PerformLayout();
			this.Flow_Boutons.ResumeLayout(false);
			this.Flow_Boutons.PerformLayout();
			base.ResumeLayout(false);
			base.PerformLayout();
		}

		internal virtual global::System.Windows.Forms.FlowLayoutPanel Flow_Principal
		{
			[global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
			get
			{
				return this._Flow_Principal;
			}
			[global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining | global::System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
			set
			{
				this._Flow_Principal = value;
			}
		}

		internal virtual global::System.Windows.Forms.Label Lbl_Titre
		{
			[global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
			get
			{
				return this._Lbl_Titre;
			}
			[global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining | global::System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
			set
			{
				this._Lbl_Titre = value;
			}
		}

		internal virtual global::System.Windows.Forms.Label Lbl_Texte
		{
			[global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
			get
			{
				return this._Lbl_Texte;
			}
			[global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining | global::System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
			set
			{
				this._Lbl_Texte = value;
			}
		}

		internal virtual global::System.Windows.Forms.LinkLabel Lnk_TorlavoWeb
		{
			[global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
			get
			{
				return this._Lnk_TorlavoWeb;
			}
			[global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining | global::System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
			set
			{
				if (this._Lnk_TorlavoWeb != null)
				{
					this._Lnk_TorlavoWeb.LinkClicked -= this.Lnk_TorlavoWeb_LinkClicked;
				}
				this._Lnk_TorlavoWeb = value;
				if (this._Lnk_TorlavoWeb != null)
				{
					this._Lnk_TorlavoWeb.LinkClicked += this.Lnk_TorlavoWeb_LinkClicked;
				}
			}
		}

		internal virtual global::System.Windows.Forms.Label Lbl_Attention
		{
			[global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
			get
			{
				return this._Lbl_Attention;
			}
			[global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining | global::System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
			set
			{
				this._Lbl_Attention = value;
			}
		}

		internal virtual global::System.Windows.Forms.CheckBox Chk_Reconnaissance
		{
			[global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
			get
			{
				return this._Chk_Reconnaissance;
			}
			[global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining | global::System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
			set
			{
				if (this._Chk_Reconnaissance != null)
				{
					this._Chk_Reconnaissance.CheckedChanged -= this.Chk_CheckedChanged;
				}
				this._Chk_Reconnaissance = value;
				if (this._Chk_Reconnaissance != null)
				{
					this._Chk_Reconnaissance.CheckedChanged += this.Chk_CheckedChanged;
				}
			}
		}

		internal virtual global::System.Windows.Forms.CheckBox Chk_Blocage
		{
			[global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
			get
			{
				return this._Chk_Blocage;
			}
			[global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining | global::System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
			set
			{
				if (this._Chk_Blocage != null)
				{
					this._Chk_Blocage.CheckedChanged -= this.Chk_CheckedChanged;
				}
				this._Chk_Blocage = value;
				if (this._Chk_Blocage != null)
				{
					this._Chk_Blocage.CheckedChanged += this.Chk_CheckedChanged;
				}
			}
		}

		internal virtual global::System.Windows.Forms.CheckBox Chk_Rappel
		{
			[global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
			get
			{
				return this._Chk_Rappel;
			}
			[global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining | global::System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
			set
			{
				if (this._Chk_Rappel != null)
				{
					this._Chk_Rappel.CheckedChanged -= this.Chk_CheckedChanged;
				}
				this._Chk_Rappel = value;
				if (this._Chk_Rappel != null)
				{
					this._Chk_Rappel.CheckedChanged += this.Chk_CheckedChanged;
				}
			}
		}

		internal virtual global::System.Windows.Forms.LinkLabel Lnk_Ateliers
		{
			[global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
			get
			{
				return this._Lnk_Ateliers;
			}
			[global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining | global::System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
			set
			{
				if (this._Lnk_Ateliers != null)
				{
					this._Lnk_Ateliers.LinkClicked -= this.Lnk_Ateliers_LinkClicked;
				}
				this._Lnk_Ateliers = value;
				if (this._Lnk_Ateliers != null)
				{
					this._Lnk_Ateliers.LinkClicked += this.Lnk_Ateliers_LinkClicked;
				}
			}
		}

		internal virtual global::System.Windows.Forms.LinkLabel Lnk_Guide
		{
			[global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
			get
			{
				return this._Lnk_Guide;
			}
			[global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining | global::System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
			set
			{
				if (this._Lnk_Guide != null)
				{
					this._Lnk_Guide.LinkClicked -= this.Lnk_Guide_LinkClicked;
				}
				this._Lnk_Guide = value;
				if (this._Lnk_Guide != null)
				{
					this._Lnk_Guide.LinkClicked += this.Lnk_Guide_LinkClicked;
				}
			}
		}

		internal virtual global::System.Windows.Forms.FlowLayoutPanel Flow_Boutons
		{
			[global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
			get
			{
				return this._Flow_Boutons;
			}
			[global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining | global::System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
			set
			{
				this._Flow_Boutons = value;
			}
		}

		internal virtual global::System.Windows.Forms.Button Btn_Valider
		{
			[global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
			get
			{
				return this._Btn_Valider;
			}
			[global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining | global::System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
			set
			{
				if (this._Btn_Valider != null)
				{
					this._Btn_Valider.Click -= this.Btn_Valider_Click;
				}
				this._Btn_Valider = value;
				if (this._Btn_Valider != null)
				{
					this._Btn_Valider.Click += this.Btn_Valider_Click;
				}
			}
		}

		internal virtual global::System.Windows.Forms.Button Btn_Fermer
		{
			[global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
			get
			{
				return this._Btn_Fermer;
			}
			[global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining | global::System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
			set
			{
				if (this._Btn_Fermer != null)
				{
					this._Btn_Fermer.Click -= this.Btn_Fermer_Click;
				}
				this._Btn_Fermer = value;
				if (this._Btn_Fermer != null)
				{
					this._Btn_Fermer.Click += this.Btn_Fermer_Click;
				}
			}
		}

		private static bool AvertissementReconnu
		{
			[global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
			get
			{
				return true;
			}
		}

		[global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
		internal static bool AvertissementAccepte(global::System.Windows.Forms.IWin32Window proprietaire, global::Torlavo.Fonction_Communes.CS.Facturation.ProfilFacturation profil)
		{
			return true;
		}

		[global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
		private static bool NonConformiteReconnueSurLeServeur()
		{
			return true;
		}

		[global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
		internal static void Afficher(global::System.Windows.Forms.IWin32Window proprietaire, global::Torlavo.Fonction_Communes.CS.Facturation.ProfilFacturation profil)
		{
		}

		[global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
		private static bool AfficherDialogue(global::System.Windows.Forms.IWin32Window proprietaire, global::Torlavo.Fonction_Communes.CS.Facturation.ProfilFacturation profil)
		{
			return true;
		}

		[global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
		private Frm_Information_Facturation_V4(global::Torlavo.Fonction_Communes.CS.Facturation.ProfilFacturation profil)
		{
			this.InitializeComponent();
			this._profil = profil;
		}

		[global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
		private void AppliquerStyle(bool avertissement)
		{
		}

		[global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
		private static void ConfigurerCase(global::System.Windows.Forms.CheckBox chk, string texte, bool visible)
		{
		}

		[global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
		private void Chk_CheckedChanged(object sender, global::System.EventArgs e)
		{
		}

		[global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
		private void Lnk_TorlavoWeb_LinkClicked(object sender, global::System.Windows.Forms.LinkLabelLinkClickedEventArgs e)
		{
		}

		[global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
		private void Lnk_Ateliers_LinkClicked(object sender, global::System.Windows.Forms.LinkLabelLinkClickedEventArgs e)
		{
		}

		[global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
		private void Lnk_Guide_LinkClicked(object sender, global::System.Windows.Forms.LinkLabelLinkClickedEventArgs e)
		{
		}

		[global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
		private void Btn_Fermer_Click(object sender, global::System.EventArgs e)
		{
		}

		[global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
		private void Btn_Valider_Click(object sender, global::System.EventArgs e)
		{
		}

		[global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
		private void EnregistrerNonConformite(bool reconnaissance)
		{
		}

		private global::System.ComponentModel.IContainer components;

		[global::System.Runtime.CompilerServices.AccessedThroughProperty("Flow_Principal")]
		private global::System.Windows.Forms.FlowLayoutPanel _Flow_Principal;

		[global::System.Runtime.CompilerServices.AccessedThroughProperty("Lbl_Titre")]
		private global::System.Windows.Forms.Label _Lbl_Titre;

		[global::System.Runtime.CompilerServices.AccessedThroughProperty("Lbl_Texte")]
		private global::System.Windows.Forms.Label _Lbl_Texte;

		[global::System.Runtime.CompilerServices.AccessedThroughProperty("Lnk_TorlavoWeb")]
		private global::System.Windows.Forms.LinkLabel _Lnk_TorlavoWeb;

		[global::System.Runtime.CompilerServices.AccessedThroughProperty("Lbl_Attention")]
		private global::System.Windows.Forms.Label _Lbl_Attention;

		[global::System.Runtime.CompilerServices.AccessedThroughProperty("Chk_Reconnaissance")]
		private global::System.Windows.Forms.CheckBox _Chk_Reconnaissance;

		[global::System.Runtime.CompilerServices.AccessedThroughProperty("Chk_Blocage")]
		private global::System.Windows.Forms.CheckBox _Chk_Blocage;

		[global::System.Runtime.CompilerServices.AccessedThroughProperty("Chk_Rappel")]
		private global::System.Windows.Forms.CheckBox _Chk_Rappel;

		[global::System.Runtime.CompilerServices.AccessedThroughProperty("Lnk_Ateliers")]
		private global::System.Windows.Forms.LinkLabel _Lnk_Ateliers;

		[global::System.Runtime.CompilerServices.AccessedThroughProperty("Lnk_Guide")]
		private global::System.Windows.Forms.LinkLabel _Lnk_Guide;

		[global::System.Runtime.CompilerServices.AccessedThroughProperty("Flow_Boutons")]
		private global::System.Windows.Forms.FlowLayoutPanel _Flow_Boutons;

		[global::System.Runtime.CompilerServices.AccessedThroughProperty("Btn_Valider")]
		private global::System.Windows.Forms.Button _Btn_Valider;

		[global::System.Runtime.CompilerServices.AccessedThroughProperty("Btn_Fermer")]
		private global::System.Windows.Forms.Button _Btn_Fermer;

		private static bool _reconnuHorsLigne = false;

		private readonly global::Torlavo.Fonction_Communes.CS.Facturation.ProfilFacturation _profil;

		private bool _continuer;

		private static readonly global::System.Drawing.Color CouleurTexte = global::System.Drawing.Color.FromArgb(43, 43, 43);

		private static readonly global::System.Drawing.Color CouleurLien = global::System.Drawing.Color.FromArgb(11, 99, 206);
	}
}
