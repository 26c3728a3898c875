using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Diagnostics;
using System.Drawing;
using System.Runtime.CompilerServices;
using System.Windows.Forms;
using Torlavo.Fonction_Communes;
using Torlavo.Fonction_Communes.CS.Facturation;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;

namespace Torlavo.Odm
{
	[global::Microsoft.VisualBasic.CompilerServices.DesignerGenerated]
	internal partial class Frm_Remise : global::System.Windows.Forms.Form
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

		internal virtual global::System.Windows.Forms.Label Label1
		{
			[global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
			get
			{
				return this._Label1;
			}
			[global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining | global::System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
			set
			{
				this._Label1 = value;
			}
		}

		internal virtual global::System.Windows.Forms.TextBox TextBox1
		{
			[global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
			get
			{
				return this._TextBox1;
			}
			[global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining | global::System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
			set
			{
				if (this._TextBox1 != null)
				{
					this._TextBox1.KeyUp -= this.OnKeyUpTextBox;
				}
				this._TextBox1 = value;
				if (this._TextBox1 != null)
				{
					this._TextBox1.KeyUp += this.OnKeyUpTextBox;
				}
			}
		}

		internal virtual global::System.Windows.Forms.Button Button1
		{
			[global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
			get
			{
				return this._Button1;
			}
			[global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining | global::System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
			set
			{
				if (this._Button1 != null)
				{
					this._Button1.Click -= this.OnButtonClick;
				}
				this._Button1 = value;
				if (this._Button1 != null)
				{
					this._Button1.Click += this.OnButtonClick;
				}
			}
		}

		[global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
		[global::System.Diagnostics.DebuggerStepThrough]
		private void InitializeComponent()
		{
			global::System.ComponentModel.ComponentResourceManager componentResourceManager = new global::System.ComponentModel.ComponentResourceManager(typeof(global::Torlavo.Odm.Frm_Remise));
			this.Label1 = new global::System.Windows.Forms.Label();
			this.TextBox1 = new global::System.Windows.Forms.TextBox();
			this.Button1 = new global::System.Windows.Forms.Button();
			base.SuspendLayout();
			this.Label1.Font = new global::System.Drawing.Font("Calibri", 17.25f, global::System.Drawing.FontStyle.Bold, global::System.Drawing.GraphicsUnit.Point, 0);
			global::System.Windows.Forms.Label label = this.Label1;
			global::System.Drawing.Point point = new global::System.Drawing.Point(61, 9);
			label.Location = point;
			this.Label1.Name = "Label1";
			global::System.Windows.Forms.Label label2 = this.Label1;
			global::System.Drawing.Size size = new global::System.Drawing.Size(235, 42);
			label2.Size = size;
			global::System.Windows.Forms.Label label3 = this.Label1;
			int num = 3;
			label3.TabIndex = num;
			this.Label1.Text = "Le code récupéré doit être copié";
			global::System.Windows.Forms.Label label4 = this.Label1;
			label4.TextAlign = global::System.Drawing.ContentAlignment.TopLeft;
			this.TextBox1.Font = new global::System.Drawing.Font("Microsoft Sans Serif", 15.75f, global::System.Drawing.FontStyle.Regular, global::System.Drawing.GraphicsUnit.Point, 0);
			global::System.Windows.Forms.TextBox textBox = this.TextBox1;
			point = new global::System.Drawing.Point(67, 82);
			textBox.Location = point;
			this.TextBox1.Name = "TextBox1";
			global::System.Windows.Forms.TextBox textBox2 = this.TextBox1;
			size = new global::System.Drawing.Size(214, 28);
			textBox2.Size = size;
			global::System.Windows.Forms.TextBox textBox3 = this.TextBox1;
			num = 1;
			textBox3.TabIndex = num;
			global::System.Windows.Forms.TextBox textBox4 = this.TextBox1;
			textBox4.TextAlign = global::System.Windows.Forms.HorizontalAlignment.Right;
			this.Button1.DialogResult = global::System.Windows.Forms.DialogResult.Yes;
			global::System.Windows.Forms.Button button = this.Button1;
			point = new global::System.Drawing.Point(134, 150);
			button.Location = point;
			this.Button1.Name = "Button1";
			global::System.Windows.Forms.Button button2 = this.Button1;
			size = new global::System.Drawing.Size(75, 23);
			button2.Size = size;
			global::System.Windows.Forms.Button button3 = this.Button1;
			num = 2;
			button3.TabIndex = num;
			this.Button1.Text = "OK";
			global::System.Windows.Forms.Button button4 = this.Button1;
			button4.UseVisualStyleBackColor = true;
			this.AutoScaleDimensions = new global::System.Drawing.SizeF(6f, 13f);
			this.AutoScaleMode = global::System.Windows.Forms.AutoScaleMode.Font;
			size = new global::System.Drawing.Size(343, 185);
			this.ClientSize = size;
			global::System.Windows.Forms.Control[] array = new global::System.Windows.Forms.Control[3];
			num = 0;
			array[num] = this.Button1;
			num = 1;
			array[num] = this.TextBox1;
			num = 2;
			array[num] = this.Label1;
			this.Controls.AddRange(array);
			this.FormBorderStyle = global::System.Windows.Forms.FormBorderStyle.FixedSingle;
			base.Icon = (global::System.Drawing.Icon)componentResourceManager.GetObject("Icone_Ordre_de_Mission.ico");
			this.MaximizeBox = false;
			this.MinimizeBox = false;
			this.Name = "Frm_Remise";
			this.ShowInTaskbar = false;
			this.StartPosition = global::System.Windows.Forms.FormStartPosition.CenterScreen;
			this.Text = "Remise Logiciel Torlavo";
			base.TopMost = true;
			base.ResumeLayout(false);
			base.PerformLayout();
		}

		[global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
		internal Frm_Remise()
		{
			base.Load += this.OnLoadFrame;
			this.InitializeComponent();
		}

		[global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
		private void OnLoadFrame(object sender, global::System.EventArgs e)
		{
			this.TextBox1.Text = "";
			this.TextBox1.ForeColor = global::System.Drawing.Color.FromArgb(225, 27, 34);
		}

		[global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
		private void OnKeyUpTextBox(object sender, global::System.Windows.Forms.KeyEventArgs e)
		{
			if (this.TextBox1.Text.Length >= 15)
			{
				this.Button1.Focus();
			}
		}

		[global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
		private void OnButtonClick(object sender, global::System.EventArgs e)
		{
			global::System.Windows.Forms.Button button = sender as global::System.Windows.Forms.Button;
			if (button != null)
			{
				this.Button1__Click();
			}
		}

		[global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
		private void Button1__Click()
		{
			if (string.IsNullOrEmpty(this.TextBox1.Text))
			{
				this.TextBox1.BackColor = global::System.Drawing.Color.FromArgb(255, 201, 202);
			}
			else
			{
				this.TextBox1.Text = this.TextBox1.Text.Trim();
				if (this.TextBox1.Text.Length < 15)
				{
					this.TextBox1.BackColor = global::System.Drawing.Color.FromArgb(255, 201, 202);
				}
				else
				{
					string code = Conversions.ToString(this.TextBox1.Text[7]);
					bool flag = global::Microsoft.VisualBasic.CompilerServices.Operators.CompareString(code, "D", false) != 0 & global::Microsoft.VisualBasic.CompilerServices.Operators.CompareString(code, "U", false) != 0 & global::Microsoft.VisualBasic.CompilerServices.Operators.CompareString(code, "L", false) != 0 & global::Microsoft.VisualBasic.CompilerServices.Operators.CompareString(code, "M", false) != 0;
					if (flag)
					{
						this.TextBox1.BackColor = global::System.Drawing.Color.FromArgb(255, 201, 202);
					}
					else
					{
						code = this.TextBox1.Text.Substring(0, 7) + this.TextBox1.Text.Substring(8, 7);
						if (this.ObtenirSecurite()._ShellSecu1.ValiderCode(code) != 0)
						{
							this.TextBox1.BackColor = global::System.Drawing.Color.FromArgb(255, 201, 202);
						}
						else
						{
							string[] array = new string[3];
							int num = 0;
							array[num] = this.TextBox1.Text.Substring(7, 1);
							num = 1;
							array[num] = this.TextBox1.Text.Substring(0, 7);
							num = 2;
							array[num] = this.TextBox1.Text.Substring(8);
							global::Microsoft.VisualBasic.FileIO.FileSystem.WriteAllText(global::Microsoft.VisualBasic.Interaction.Environ(Conversions.ToString(2)) + "\\" + this.ObtenirSecurite()._ShellSecu1.LireChaine(199) + "\\" + this.ObtenirSecurite()._ShellSecu1.LireChaine(250) + "." + this.ObtenirSecurite()._ShellSecu1.LireChaine(150), string.Concat(array), false);
							base.Close();
						}
					}
				}
			}
		}

		private global::System.ComponentModel.IContainer components;

		[global::System.Runtime.CompilerServices.AccessedThroughProperty("Label1")]
		private global::System.Windows.Forms.Label _Label1;

		[global::System.Runtime.CompilerServices.AccessedThroughProperty("TextBox1")]
		private global::System.Windows.Forms.TextBox _TextBox1;

		[global::System.Runtime.CompilerServices.AccessedThroughProperty("Button1")]
		private global::System.Windows.Forms.Button _Button1;
	}
}
