/*
 * Implements a borderless, always-on-top on-screen keyboard. Its letter, symbol and calculator
 * buttons append characters to the read-only Txt_Clavier text box, and its send buttons replay the
 * typed text as keystrokes through SendKeys, followed by a line break. Each editing handler stores
 * the new text in Saisie_En_Cours, and Btn_Envoyer_Click uses that snapshot's length to decide how
 * much to send. Btn_Maj sets the one-shot Attente_Majuscule flag, which the next letter key
 * consumes, while Maj_Min rewrites button captions to upper or lower case and restyles Btn_Maj.
 * The calculator keys build an expression that Btn_calculer_Click or Btn_calculer_envoyer_Click
 * passes to Serveur.Calcul_Math, and the result replaces the text. Every handler catches and
 * discards its exceptions, so a failure ends that handler silently.
 */
using System;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using System.ComponentModel;
using System.Runtime.CompilerServices;
using System.Diagnostics;
using System.Drawing;
using System.Windows.Forms;

namespace Torlavo.Fonction_LDiag
{
	/// <summary>
	/// CancelButton is Btn_Envoyer, so pressing Escape on this form sends the text just as the send
	/// button does.
	/// </summary>
	[DesignerGenerated()]
	internal class Frm_Clavier_ES : Form
	{
		/// <summary>
		/// InitializeComponent never assigns this field, which is why Dispose checks it for null
		/// before disposing it.
		/// </summary>
		private IContainer components;

	//Form remplace la méthode Dispose pour nettoyer la liste des composants.
		[DebuggerNonUserCode()]
		protected override void Dispose(bool disposing)
		{
			// The finally block makes sure the base form is disposed even if disposing the
			// components throws.
			try
			{
				if (disposing && components is object)
				{
					components.Dispose();
				}
			}
			finally
			{
				base.Dispose(disposing);
			}
		}

		// REMARQUE*: la procédure suivante est requise par le Concepteur Windows Form

		// Remarque : elle peut être modifiée en utilisant le Concepteur Windows Form.
		// Ne la modifiez pas en utilisant l'éditeur de code.
		[DebuggerStepThrough()]
		private void InitializeComponent()
		{
			var resources = new System.ComponentModel.ComponentResourceManager(typeof(Frm_Clavier_ES));
			Btn_Effacer = new Button();
			Btn_Effacer.Click += new EventHandler(Btn_Effacer_Click);
			Txt_Clavier = new TextBox();
			Txt_Clavier.Click += new EventHandler(Txt_Clavier_Click);
			Btn_Envoyer = new Button();
			Btn_Envoyer.Click += new EventHandler(Btn_Envoyer_Click);
			Btn_Underscore = new Button();
			Btn_Underscore.Click += new EventHandler(Clavier_Lettres_Click);
			Btn_E_Grave = new Button();
			Btn_E_Grave.Click += new EventHandler(Clavier_Lettres_Click);
			Btn_Trai_Union = new Button();
			Btn_Trai_Union.Click += new EventHandler(Clavier_Lettres_Click);
			Btn_Parenthese_Ouvrante = new Button();
			Btn_Parenthese_Ouvrante.Click += new EventHandler(Clavier_Lettres_Click);
			Btn_apostrophe = new Button();
			Btn_apostrophe.Click += new EventHandler(Clavier_Lettres_Click);
			Btn_E_aigu = new Button();
			Btn_E_aigu.Click += new EventHandler(Clavier_Lettres_Click);
			Btn_Et_Comm = new Button();
			Btn_Et_Comm.Click += new EventHandler(Clavier_Lettres_Click);
			Btn_C_Cedille = new Button();
			Btn_C_Cedille.Click += new EventHandler(Clavier_Lettres_Click);
			Btn_degre = new Button();
			Btn_degre.Click += new EventHandler(Clavier_Lettres_Click);
			Ptn_Plus = new Button();
			Ptn_Plus.Click += new EventHandler(Clavier_Lettres_Click);
			Btn_Egal = new Button();
			Btn_Egal.Click += new EventHandler(Clavier_Lettres_Click);
			Btn_Parenthese_Fermante = new Button();
			Btn_Parenthese_Fermante.Click += new EventHandler(Clavier_Lettres_Click);
			Btn_A_Grave = new Button();
			Btn_A_Grave.Click += new EventHandler(Clavier_Lettres_Click);
			Btn_correction = new Button();
			Btn_correction.Click += new EventHandler(Btn_correction_Click);
			Btn_R = new Button();
			Btn_R.Click += new EventHandler(Clavier_Lettres_Click);
			Btn_Z = new Button();
			Btn_Z.Click += new EventHandler(Clavier_Lettres_Click);
			Btn_E = new Button();
			Btn_E.Click += new EventHandler(Clavier_Lettres_Click);
			Btn_A = new Button();
			Btn_A.Click += new EventHandler(Clavier_Lettres_Click);
			Btn_P = new Button();
			Btn_P.Click += new EventHandler(Clavier_Lettres_Click);
			Btn_Y = new Button();
			Btn_Y.Click += new EventHandler(Clavier_Lettres_Click);
			Btn_I = new Button();
			Btn_I.Click += new EventHandler(Clavier_Lettres_Click);
			Btn_O = new Button();
			Btn_O.Click += new EventHandler(Clavier_Lettres_Click);
			Btn_T = new Button();
			Btn_T.Click += new EventHandler(Clavier_Lettres_Click);
			Btn_U = new Button();
			Btn_U.Click += new EventHandler(Clavier_Lettres_Click);
			Btn_euro = new Button();
			Btn_euro.Click += new EventHandler(Clavier_Lettres_Click);
			Btn_Circonflexe = new Button();
			Btn_Circonflexe.Click += new EventHandler(Clavier_Lettres_Click);
			BtnMulti = new Button();
			BtnMulti.Click += new EventHandler(Clavier_Lettres_Click);
			Btn_Maj = new Button();
			Btn_Maj.Click += new EventHandler(Btn_Maj_Click);
			Btn_Exclamation = new Button();
			Btn_Exclamation.Click += new EventHandler(Clavier_Lettres_Click);
			Btn_M = new Button();
			Btn_M.Click += new EventHandler(Clavier_Lettres_Click);
			Btn_N = new Button();
			Btn_N.Click += new EventHandler(Clavier_Lettres_Click);
			Btn_H = new Button();
			Btn_H.Click += new EventHandler(Clavier_Lettres_Click);
			Btn_Interrog = new Button();
			Btn_Interrog.Click += new EventHandler(Clavier_Lettres_Click);
			Btn_U_grave = new Button();
			Btn_U_grave.Click += new EventHandler(Clavier_Lettres_Click);
			Btn_Point_Virgule = new Button();
			Btn_Point_Virgule.Click += new EventHandler(Clavier_Lettres_Click);
			Btn_K = new Button();
			Btn_K.Click += new EventHandler(Clavier_Lettres_Click);
			Btn_V = new Button();
			Btn_V.Click += new EventHandler(Clavier_Lettres_Click);
			Btn_F = new Button();
			Btn_F.Click += new EventHandler(Clavier_Lettres_Click);
			Btn_Enter_Clavier = new Button();
			Btn_Enter_Clavier.Click += new EventHandler(Btn_Envoyer_Click);
			Btn_Point = new Button();
			Btn_Point.Click += new EventHandler(Clavier_Lettres_Click);
			Btn_Pour_cent = new Button();
			Btn_Pour_cent.Click += new EventHandler(Clavier_Lettres_Click);
			Btn_X = new Button();
			Btn_X.Click += new EventHandler(Clavier_Lettres_Click);
			Btn_S = new Button();
			Btn_S.Click += new EventHandler(Clavier_Lettres_Click);
			Btn_Deux_Points = new Button();
			Btn_Deux_Points.Click += new EventHandler(Clavier_Lettres_Click);
			Btn_L = new Button();
			Btn_L.Click += new EventHandler(Clavier_Lettres_Click);
			Btn_B = new Button();
			Btn_B.Click += new EventHandler(Clavier_Lettres_Click);
			Btn_G = new Button();
			Btn_G.Click += new EventHandler(Clavier_Lettres_Click);
			Btn_Virgule = new Button();
			Btn_Virgule.Click += new EventHandler(Clavier_Lettres_Click);
			Btn_J = new Button();
			Btn_J.Click += new EventHandler(Clavier_Lettres_Click);
			Btn_C = new Button();
			Btn_C.Click += new EventHandler(Clavier_Lettres_Click);
			Btn_D = new Button();
			Btn_D.Click += new EventHandler(Clavier_Lettres_Click);
			Btn_W = new Button();
			Btn_W.Click += new EventHandler(Clavier_Lettres_Click);
			Btn_Q = new Button();
			Btn_Q.Click += new EventHandler(Clavier_Lettres_Click);
			_Btn_CalMoins = new Button();
			_Btn_CalMoins.Click += new EventHandler(Clavier_Calcul_Click);
			Btn_calculer_envoyer = new Button();
			Btn_calculer_envoyer.Click += new EventHandler(Btn_calculer_envoyer_Click);
			Btn_calculer = new Button();
			Btn_calculer.Click += new EventHandler(Btn_calculer_Click);
			_Btn_CalPlus = new Button();
			_Btn_CalPlus.Click += new EventHandler(Clavier_Calcul_Click);
			_Btn_Cal9 = new Button();
			_Btn_Cal9.Click += new EventHandler(Clavier_Calcul_Click);
			_Btn_Cal6 = new Button();
			_Btn_Cal6.Click += new EventHandler(Clavier_Calcul_Click);
			_Btn_Cal3 = new Button();
			_Btn_Cal3.Click += new EventHandler(Clavier_Calcul_Click);
			_Btn_CalMult = new Button();
			_Btn_CalMult.Click += new EventHandler(Clavier_Calcul_Click);
			_Btn_Cal8 = new Button();
			_Btn_Cal8.Click += new EventHandler(Clavier_Calcul_Click);
			_Btn_Cal5 = new Button();
			_Btn_Cal5.Click += new EventHandler(Clavier_Calcul_Click);
			_Btn_CalVirgule = new Button();
			_Btn_CalVirgule.Click += new EventHandler(Clavier_Calcul_Click);
			_Btn_Cal2 = new Button();
			_Btn_Cal2.Click += new EventHandler(Clavier_Calcul_Click);
			_Btn_CalDiv = new Button();
			_Btn_CalDiv.Click += new EventHandler(Clavier_Calcul_Click);
			_Btn_Cal7 = new Button();
			_Btn_Cal7.Click += new EventHandler(Clavier_Calcul_Click);
			_Btn_Cal4 = new Button();
			_Btn_Cal4.Click += new EventHandler(Clavier_Calcul_Click);
			_Btn_Cal0 = new Button();
			_Btn_Cal0.Click += new EventHandler(Clavier_Calcul_Click);
			_Btn_Cal1 = new Button();
			_Btn_Cal1.Click += new EventHandler(Clavier_Calcul_Click);
			BtnEspace = new Button();
			BtnEspace.Click += new EventHandler(Clavier_Lettres_Click);
			_Btn_CalEff = new Button();
			_Btn_CalEff.Click += new EventHandler(Clavier_Btn_CalEff_Click);
			_Btn_CalParouv = new Button();
			_Btn_CalParouv.Click += new EventHandler(Clavier_Calcul_Click);
			_Btn_CalParferm = new Button();
			_Btn_CalParferm.Click += new EventHandler(Clavier_Calcul_Click);
			_Btn_CalSupp = new Button();
			_Btn_CalSupp.Click += new EventHandler(_Btn_CalSupp_Click);
			_Btn_CalOK = new Button();
			_Btn_CalOK.Click += new EventHandler(Btn_calculer_Click);
			SuspendLayout();
			resources.ApplyResources(Btn_Effacer, "Btn_Effacer");
			Btn_Effacer.FlatStyle = FlatStyle.Flat;
			Btn_Effacer.Name = "Btn_Effacer";
			resources.ApplyResources(Txt_Clavier, "Txt_Clavier");
			Txt_Clavier.Name = "Txt_Clavier";
			Txt_Clavier.ReadOnly = true;
			resources.ApplyResources(Btn_Envoyer, "Btn_Envoyer");
			Btn_Envoyer.FlatStyle = FlatStyle.Flat;
			Btn_Envoyer.Name = "Btn_Envoyer";
			resources.ApplyResources(Btn_Underscore, "Btn_Underscore");
			Btn_Underscore.Name = "Btn_Underscore";
			resources.ApplyResources(Btn_E_Grave, "Btn_E_Grave");
			Btn_E_Grave.Name = "Btn_E_Grave";
			resources.ApplyResources(Btn_Trai_Union, "Btn_Trai_Union");
			Btn_Trai_Union.Name = "Btn_Trai_Union";
			resources.ApplyResources(Btn_Parenthese_Ouvrante, "Btn_Parenthese_Ouvrante");
			Btn_Parenthese_Ouvrante.Name = "Btn_Parenthese_Ouvrante";
			resources.ApplyResources(Btn_apostrophe, "Btn_apostrophe");
			Btn_apostrophe.Name = "Btn_apostrophe";
			resources.ApplyResources(Btn_E_aigu, "Btn_E_aigu");
			Btn_E_aigu.Name = "Btn_E_aigu";
			resources.ApplyResources(Btn_Et_Comm, "Btn_Et_Comm");
			Btn_Et_Comm.Name = "Btn_Et_Comm";
			resources.ApplyResources(Btn_C_Cedille, "Btn_C_Cedille");
			Btn_C_Cedille.Name = "Btn_C_Cedille";
			resources.ApplyResources(Btn_degre, "Btn_degre");
			Btn_degre.Name = "Btn_degre";
			resources.ApplyResources(Ptn_Plus, "Ptn_Plus");
			Ptn_Plus.Name = "Ptn_Plus";
			resources.ApplyResources(Btn_Egal, "Btn_Egal");
			Btn_Egal.Name = "Btn_Egal";
			resources.ApplyResources(Btn_Parenthese_Fermante, "Btn_Parenthese_Fermante");
			Btn_Parenthese_Fermante.Name = "Btn_Parenthese_Fermante";
			resources.ApplyResources(Btn_A_Grave, "Btn_A_Grave");
			Btn_A_Grave.Name = "Btn_A_Grave";
			resources.ApplyResources(Btn_correction, "Btn_correction");
			Btn_correction.FlatStyle = FlatStyle.Flat;
			Btn_correction.Name = "Btn_correction";
			resources.ApplyResources(Btn_R, "Btn_R");
			Btn_R.Name = "Btn_R";
			resources.ApplyResources(Btn_Z, "Btn_Z");
			Btn_Z.Name = "Btn_Z";
			resources.ApplyResources(Btn_E, "Btn_E");
			Btn_E.Name = "Btn_E";
			resources.ApplyResources(Btn_A, "Btn_A");
			Btn_A.Name = "Btn_A";
			resources.ApplyResources(Btn_P, "Btn_P");
			Btn_P.Name = "Btn_P";
			resources.ApplyResources(Btn_Y, "Btn_Y");
			Btn_Y.Name = "Btn_Y";
			resources.ApplyResources(Btn_I, "Btn_I");
			Btn_I.Name = "Btn_I";
			resources.ApplyResources(Btn_O, "Btn_O");
			Btn_O.Name = "Btn_O";
			resources.ApplyResources(Btn_T, "Btn_T");
			Btn_T.Name = "Btn_T";
			resources.ApplyResources(Btn_U, "Btn_U");
			Btn_U.Name = "Btn_U";
			resources.ApplyResources(Btn_euro, "Btn_euro");
			Btn_euro.Name = "Btn_euro";
			resources.ApplyResources(Btn_Circonflexe, "Btn_Circonflexe");
			Btn_Circonflexe.Name = "Btn_Circonflexe";
			resources.ApplyResources(BtnMulti, "BtnMulti");
			BtnMulti.Name = "BtnMulti";
			resources.ApplyResources(Btn_Maj, "Btn_Maj");
			Btn_Maj.FlatStyle = FlatStyle.Flat;
			Btn_Maj.Name = "Btn_Maj";
			resources.ApplyResources(Btn_Exclamation, "Btn_Exclamation");
			Btn_Exclamation.Name = "Btn_Exclamation";
			resources.ApplyResources(Btn_M, "Btn_M");
			Btn_M.Name = "Btn_M";
			resources.ApplyResources(Btn_N, "Btn_N");
			Btn_N.Name = "Btn_N";
			resources.ApplyResources(Btn_H, "Btn_H");
			Btn_H.Name = "Btn_H";
			resources.ApplyResources(Btn_Interrog, "Btn_Interrog");
			Btn_Interrog.Name = "Btn_Interrog";
			resources.ApplyResources(Btn_U_grave, "Btn_U_grave");
			Btn_U_grave.Name = "Btn_U_grave";
			resources.ApplyResources(Btn_Point_Virgule, "Btn_Point_Virgule");
			Btn_Point_Virgule.Name = "Btn_Point_Virgule";
			resources.ApplyResources(Btn_K, "Btn_K");
			Btn_K.Name = "Btn_K";
			resources.ApplyResources(Btn_V, "Btn_V");
			Btn_V.Name = "Btn_V";
			resources.ApplyResources(Btn_F, "Btn_F");
			Btn_F.Name = "Btn_F";
			resources.ApplyResources(Btn_Enter_Clavier, "Btn_Enter_Clavier");
			Btn_Enter_Clavier.FlatStyle = FlatStyle.Flat;
			Btn_Enter_Clavier.Name = "Btn_Enter_Clavier";
			resources.ApplyResources(Btn_Point, "Btn_Point");
			Btn_Point.Name = "Btn_Point";
			resources.ApplyResources(Btn_Pour_cent, "Btn_Pour_cent");
			Btn_Pour_cent.Name = "Btn_Pour_cent";
			resources.ApplyResources(Btn_X, "Btn_X");
			Btn_X.Name = "Btn_X";
			resources.ApplyResources(Btn_S, "Btn_S");
			Btn_S.Name = "Btn_S";
			resources.ApplyResources(Btn_Deux_Points, "Btn_Deux_Points");
			Btn_Deux_Points.Name = "Btn_Deux_Points";
			resources.ApplyResources(Btn_L, "Btn_L");
			Btn_L.Name = "Btn_L";
			resources.ApplyResources(Btn_B, "Btn_B");
			Btn_B.Name = "Btn_B";
			resources.ApplyResources(Btn_G, "Btn_G");
			Btn_G.Name = "Btn_G";
			resources.ApplyResources(Btn_Virgule, "Btn_Virgule");
			Btn_Virgule.Name = "Btn_Virgule";
			resources.ApplyResources(Btn_J, "Btn_J");
			Btn_J.Name = "Btn_J";
			resources.ApplyResources(Btn_C, "Btn_C");
			Btn_C.Name = "Btn_C";
			resources.ApplyResources(Btn_D, "Btn_D");
			Btn_D.Name = "Btn_D";
			resources.ApplyResources(Btn_W, "Btn_W");
			Btn_W.Name = "Btn_W";
			resources.ApplyResources(Btn_Q, "Btn_Q");
			Btn_Q.Name = "Btn_Q";
			resources.ApplyResources(_Btn_CalMoins, "_Btn_CalMoins");
			_Btn_CalMoins.Name = "_Btn_CalMoins";
			resources.ApplyResources(Btn_calculer_envoyer, "Btn_calculer_envoyer");
			Btn_calculer_envoyer.Name = "Btn_calculer_envoyer";
			resources.ApplyResources(Btn_calculer, "Btn_calculer");
			Btn_calculer.Name = "Btn_calculer";
			resources.ApplyResources(_Btn_CalPlus, "_Btn_CalPlus");
			_Btn_CalPlus.Name = "_Btn_CalPlus";
			resources.ApplyResources(_Btn_Cal9, "_Btn_Cal9");
			_Btn_Cal9.Name = "_Btn_Cal9";
			resources.ApplyResources(_Btn_Cal6, "_Btn_Cal6");
			_Btn_Cal6.Name = "_Btn_Cal6";
			resources.ApplyResources(_Btn_Cal3, "_Btn_Cal3");
			_Btn_Cal3.Name = "_Btn_Cal3";
			resources.ApplyResources(_Btn_CalMult, "_Btn_CalMult");
			_Btn_CalMult.Name = "_Btn_CalMult";
			resources.ApplyResources(_Btn_Cal8, "_Btn_Cal8");
			_Btn_Cal8.Name = "_Btn_Cal8";
			resources.ApplyResources(_Btn_Cal5, "_Btn_Cal5");
			_Btn_Cal5.Name = "_Btn_Cal5";
			resources.ApplyResources(_Btn_CalVirgule, "_Btn_CalVirgule");
			_Btn_CalVirgule.Name = "_Btn_CalVirgule";
			resources.ApplyResources(_Btn_Cal2, "_Btn_Cal2");
			_Btn_Cal2.Name = "_Btn_Cal2";
			resources.ApplyResources(_Btn_CalDiv, "_Btn_CalDiv");
			_Btn_CalDiv.Name = "_Btn_CalDiv";
			resources.ApplyResources(_Btn_Cal7, "_Btn_Cal7");
			_Btn_Cal7.Name = "_Btn_Cal7";
			resources.ApplyResources(_Btn_Cal4, "_Btn_Cal4");
			_Btn_Cal4.Name = "_Btn_Cal4";
			resources.ApplyResources(_Btn_Cal0, "_Btn_Cal0");
			_Btn_Cal0.Name = "_Btn_Cal0";
			resources.ApplyResources(_Btn_Cal1, "_Btn_Cal1");
			_Btn_Cal1.Name = "_Btn_Cal1";
			resources.ApplyResources(BtnEspace, "BtnEspace");
			BtnEspace.Name = "BtnEspace";
			resources.ApplyResources(_Btn_CalEff, "_Btn_CalEff");
			_Btn_CalEff.Name = "_Btn_CalEff";
			resources.ApplyResources(_Btn_CalParouv, "_Btn_CalParouv");
			_Btn_CalParouv.Name = "_Btn_CalParouv";
			resources.ApplyResources(_Btn_CalParferm, "_Btn_CalParferm");
			_Btn_CalParferm.Name = "_Btn_CalParferm";
			resources.ApplyResources(_Btn_CalSupp, "_Btn_CalSupp");
			_Btn_CalSupp.Name = "_Btn_CalSupp";
			resources.ApplyResources(_Btn_CalOK, "_Btn_CalOK");
			_Btn_CalOK.FlatStyle = FlatStyle.Flat;
			_Btn_CalOK.Name = "_Btn_CalOK";
			resources.ApplyResources(this, "$this");
			AutoScaleDimensions = new SizeF(96f, 96f);
			AutoScaleMode = AutoScaleMode.Dpi;
			BackColor = Color.Thistle;
			CancelButton = Btn_Envoyer;
			Controls.Add(_Btn_CalOK);
			Controls.Add(_Btn_CalSupp);
			Controls.Add(_Btn_CalParferm);
			Controls.Add(_Btn_CalParouv);
			Controls.Add(_Btn_CalEff);
			Controls.Add(BtnEspace);
			Controls.Add(Btn_Enter_Clavier);
			Controls.Add(_Btn_Cal1);
			Controls.Add(_Btn_Cal0);
			Controls.Add(_Btn_Cal4);
			Controls.Add(_Btn_Cal7);
			Controls.Add(_Btn_CalDiv);
			Controls.Add(_Btn_Cal2);
			Controls.Add(_Btn_CalVirgule);
			Controls.Add(_Btn_Cal5);
			Controls.Add(_Btn_Cal8);
			Controls.Add(_Btn_CalMult);
			Controls.Add(_Btn_Cal3);
			Controls.Add(_Btn_Cal6);
			Controls.Add(_Btn_Cal9);
			Controls.Add(_Btn_CalPlus);
			Controls.Add(Btn_calculer);
			Controls.Add(Btn_calculer_envoyer);
			Controls.Add(_Btn_CalMoins);
			Controls.Add(Btn_Q);
			Controls.Add(Btn_W);
			Controls.Add(Btn_D);
			Controls.Add(Btn_C);
			Controls.Add(Btn_J);
			Controls.Add(Btn_Virgule);
			Controls.Add(Btn_G);
			Controls.Add(Btn_B);
			Controls.Add(Btn_L);
			Controls.Add(Btn_Deux_Points);
			Controls.Add(Btn_S);
			Controls.Add(Btn_X);
			Controls.Add(Btn_Pour_cent);
			Controls.Add(Btn_Point);
			Controls.Add(Btn_F);
			Controls.Add(Btn_V);
			Controls.Add(Btn_K);
			Controls.Add(Btn_Point_Virgule);
			Controls.Add(Btn_U_grave);
			Controls.Add(Btn_Interrog);
			Controls.Add(Btn_H);
			Controls.Add(Btn_N);
			Controls.Add(Btn_M);
			Controls.Add(Btn_Exclamation);
			Controls.Add(Btn_Maj);
			Controls.Add(BtnMulti);
			Controls.Add(Btn_Circonflexe);
			Controls.Add(Btn_euro);
			Controls.Add(Btn_U);
			Controls.Add(Btn_T);
			Controls.Add(Btn_O);
			Controls.Add(Btn_I);
			Controls.Add(Btn_Y);
			Controls.Add(Btn_P);
			Controls.Add(Btn_A);
			Controls.Add(Btn_E);
			Controls.Add(Btn_Z);
			Controls.Add(Btn_R);
			Controls.Add(Btn_correction);
			Controls.Add(Btn_A_Grave);
			Controls.Add(Btn_Parenthese_Fermante);
			Controls.Add(Btn_Egal);
			Controls.Add(Ptn_Plus);
			Controls.Add(Btn_degre);
			Controls.Add(Btn_C_Cedille);
			Controls.Add(Btn_Et_Comm);
			Controls.Add(Btn_E_aigu);
			Controls.Add(Btn_apostrophe);
			Controls.Add(Btn_Parenthese_Ouvrante);
			Controls.Add(Btn_Trai_Union);
			Controls.Add(Btn_E_Grave);
			Controls.Add(Btn_Underscore);
			Controls.Add(Btn_Envoyer);
			Controls.Add(Txt_Clavier);
			Controls.Add(Btn_Effacer);
			FormBorderStyle = FormBorderStyle.None;
			MaximizeBox = false;
			MinimizeBox = false;
			Name = "Frm_Clavier_ES";
			ShowInTaskbar = false;
			TopMost = true;
			ResumeLayout(false);
			PerformLayout();
		}

		internal virtual Button Btn_Effacer { get; set; }
		/// <summary>
		/// Set read-only in InitializeComponent, so text can enter it only through the handlers
		/// below.
		/// </summary>
		internal virtual TextBox Txt_Clavier { get; set; }
		internal virtual Button Btn_Envoyer { get; set; }
		internal virtual Button Btn_Underscore { get; set; }
		internal virtual Button Btn_E_Grave { get; set; }
		/// <summary>
		/// Despite its name, this button appends a backslash in Clavier_Lettres_Click.
		/// </summary>
		internal virtual Button Btn_Trai_Union { get; set; }
		internal virtual Button Btn_Parenthese_Ouvrante { get; set; }
		internal virtual Button Btn_apostrophe { get; set; }
		internal virtual Button Btn_E_aigu { get; set; }
		internal virtual Button Btn_Et_Comm { get; set; }
		internal virtual Button Btn_C_Cedille { get; set; }
		internal virtual Button Btn_degre { get; set; }
		/// <summary>
		/// The calculator handlers pass this button to Maj_Min.
		/// </summary>
		internal virtual Button Ptn_Plus { get; set; }
		internal virtual Button Btn_Egal { get; set; }
		internal virtual Button Btn_Parenthese_Fermante { get; set; }
		internal virtual Button Btn_A_Grave { get; set; }
		internal virtual Button Btn_correction { get; set; }
		internal virtual Button Btn_R { get; set; }
		internal virtual Button Btn_Z { get; set; }
		internal virtual Button Btn_E { get; set; }
		internal virtual Button Btn_A { get; set; }
		internal virtual Button Btn_P { get; set; }
		internal virtual Button Btn_Y { get; set; }
		internal virtual Button Btn_I { get; set; }
		internal virtual Button Btn_O { get; set; }
		internal virtual Button Btn_T { get; set; }
		internal virtual Button Btn_U { get; set; }
		internal virtual Button Btn_euro { get; set; }
		internal virtual Button Btn_Circonflexe { get; set; }
		/// <summary>
		/// Always appends "*", whatever its caption says.
		/// </summary>
		internal virtual Button BtnMulti { get; set; }
		internal virtual Button Btn_Maj { get; set; }
		internal virtual Button Btn_Exclamation { get; set; }
		internal virtual Button Btn_M { get; set; }
		internal virtual Button Btn_N { get; set; }
		internal virtual Button Btn_H { get; set; }
		internal virtual Button Btn_Interrog { get; set; }
		internal virtual Button Btn_U_grave { get; set; }
		internal virtual Button Btn_Point_Virgule { get; set; }
		internal virtual Button Btn_K { get; set; }
		internal virtual Button Btn_V { get; set; }
		internal virtual Button Btn_F { get; set; }
		/// <summary>
		/// Wired to Btn_Envoyer_Click, so it behaves exactly like Btn_Envoyer.
		/// </summary>
		internal virtual Button Btn_Enter_Clavier { get; set; }
		internal virtual Button Btn_Point { get; set; }
		internal virtual Button Btn_Pour_cent { get; set; }
		internal virtual Button Btn_X { get; set; }
		internal virtual Button Btn_S { get; set; }
		internal virtual Button Btn_Deux_Points { get; set; }
		internal virtual Button Btn_L { get; set; }
		internal virtual Button Btn_B { get; set; }
		internal virtual Button Btn_G { get; set; }
		internal virtual Button Btn_Virgule { get; set; }
		internal virtual Button Btn_J { get; set; }
		internal virtual Button Btn_C { get; set; }
		internal virtual Button Btn_D { get; set; }
		internal virtual Button Btn_W { get; set; }
		internal virtual Button Btn_Q { get; set; }
		internal virtual Button _Btn_CalMoins { get; set; }
		internal virtual Button Btn_calculer_envoyer { get; set; }
		internal virtual Button Btn_calculer { get; set; }
		internal virtual Button _Btn_CalPlus { get; set; }
		internal virtual Button _Btn_Cal9 { get; set; }
		internal virtual Button _Btn_Cal6 { get; set; }
		internal virtual Button _Btn_Cal3 { get; set; }
		internal virtual Button _Btn_CalMult { get; set; }
		internal virtual Button _Btn_Cal8 { get; set; }
		internal virtual Button _Btn_Cal5 { get; set; }
		internal virtual Button _Btn_CalVirgule { get; set; }
		internal virtual Button _Btn_Cal2 { get; set; }
		internal virtual Button _Btn_CalDiv { get; set; }
		internal virtual Button _Btn_Cal7 { get; set; }
		internal virtual Button _Btn_Cal4 { get; set; }
		internal virtual Button _Btn_Cal0 { get; set; }
		internal virtual Button _Btn_Cal1 { get; set; }
		internal virtual Button BtnEspace { get; set; }
		internal virtual Button _Btn_CalEff { get; set; }
		internal virtual Button _Btn_CalParouv { get; set; }
		internal virtual Button _Btn_CalParferm { get; set; }
		internal virtual Button _Btn_CalSupp { get; set; }
		/// <summary>
		/// Wired to Btn_calculer_Click: it evaluates the expression but does not send it.
		/// </summary>
		internal virtual Button _Btn_CalOK { get; set; }
		/// <summary>
		/// One-shot shift flag. Btn_Maj_Click sets it, and it is cleared after each letter key, by
		/// Btn_Effacer, on load, and by Btn_correction when the text is empty.
		/// </summary>
		bool Attente_Majuscule;
		/// <summary>
		/// Snapshot of Txt_Clavier.Text taken after each edit. It stays null until the first edit,
		/// and Btn_Envoyer_Click falls back to the current text in that case.
		/// </summary>
		string Saisie_En_Cours;
		C_OCR MC;
		[MethodImpl(MethodImplOptions.NoInlining)]
		public Frm_Clavier_ES()
		{
			InitializeComponent();
		}
		/// <summary>
		/// Changes nothing. The English captions are set in Frm_Clavier_Shown instead.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		public void Traduction(Torlavo.Fonction_Communes.C_Langues_Logiciel.C_Langue_Logiciel _Langue)
		{
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private void Input_FormClosing(object sender, FormClosingEventArgs e)
		{
		}

		/// <summary>
		/// Starts in lower-case mode with no pending shift.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		private void Frm_Clavier_Load(object sender, EventArgs e)
		{
			Attente_Majuscule = false;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private void Frm_Clavier_Shown(object sender, EventArgs e)
		{
			try
			{
				// Upper-casing the language name makes the match case-insensitive. Any language
				// other than "ANGLAIS" keeps the captions from the resources.
				switch (Strings.UCase(Serveur.Langues_Logiciel.Langue_Texte))
				{
					case "ANGLAIS":
						{
							Btn_Envoyer.Text = "Send";
							break;
						}

					default:
						{
							break;
						}
				}

				switch (Strings.UCase(Serveur.Langues_Logiciel.Langue_Texte))
				{
					case "ANGLAIS":
						{
							Btn_Effacer.Text = "Delete";
							break;
						}

					default:
						{
							break;
						}
				}

				switch (Strings.UCase(Serveur.Langues_Logiciel.Langue_Texte))
				{
					case "ANGLAIS":
						{
							_Btn_CalSupp.Text = "Delete";
							break;
						}

					default:
						{
							break;
						}
				}

				// Upper-cases the captions of the sender's child controls and marks Btn_Maj as
				// light blue.
				Maj_Min((Control)sender, false);
			}
			catch (Exception ex)
			{
			}
		}

		/// <summary>
		/// Clears the text and the shift state. The snapshot becomes empty, so an immediate send
		/// transmits only the line break.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		private void Btn_Effacer_Click(object sender, EventArgs e)
		{
			Maj_Min(Btn_Maj, false);
			Attente_Majuscule = false;
			Txt_Clavier.Clear();
			Saisie_En_Cours = Txt_Clavier.Text;
			Txt_Clavier.Focus();
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private void Btn_Envoyer_Click(object sender, EventArgs e)
		{
			try
			{
				Maj_Min(Btn_Maj, false);
				// In C#, == binds tighter than &, so the last test reads (Text == "%") &
				// (SelectionStart == 0). A lone backspace or carriage return is likewise not sent.
				if (Txt_Clavier.Text == Constants.vbBack || Txt_Clavier.Text == Constants.vbCr || Txt_Clavier.Text == "%" & Txt_Clavier.SelectionStart == 0)
				{
					; // Pour empêcher la combinaison % Entrée
				}
				else
				{
					// The count reduces to the snapshot's length, because both Length - Length
					// terms are zero. It is measured against the text before the line break is
					// appended. If no handler has set Saisie_En_Cours yet, the current text is
					// used. The line break is only added once the keys have been sent.
					string Texte_Envoi = Strings.Right(Txt_Clavier.Text, Conversions.ToInteger(Operators.SubtractObject(Operators.SubtractObject(Txt_Clavier.Text.Length, Txt_Clavier.Text.Length), Operators.SubtractObject(Operators.SubtractObject(Txt_Clavier.Text.Length, Txt_Clavier.Text.Length), (Saisie_En_Cours ?? Txt_Clavier.Text).Length))));
					// Example: a snapshot of "12+3" is sent as "12{+}3" followed by the line
					// break, so SendKeys types the plus sign instead of reading it as Shift.
					SendKeys.Send(Echapper_SendKeys(Texte_Envoi) + Constants.vbCrLf);
					Txt_Clavier.AppendText(Constants.vbCrLf);
				}
			}
			catch (Exception ex)
			{
			}
		}

		/// <summary>
		/// Wraps the characters that SendKeys reads as codes in braces so they are sent as typed.
		/// </summary>
		private static string Echapper_SendKeys(string Texte)
		{
			var Resultat = new System.Text.StringBuilder();
			foreach (char c in Texte)
			{
				// Each special character is wrapped on its own. For example, "(a+b)" becomes
				// "{(}a{+}b{)}" and "{" becomes "{{}".
				if ("+^%~(){}[]".IndexOf(c) >= 0)
					Resultat.Append('{').Append(c).Append('}');
				else
					Resultat.Append(c);
			}
			return Resultat.ToString();
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private void Txt_Clavier_Click(object sender, EventArgs e)
		{
		}

		/// <summary>
		/// Shared handler for the letter and symbol keys. Six buttons map to fixed characters, and
		/// every other key appends its own caption.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		private void Clavier_Lettres_Click(object sender, EventArgs e)
		{
			try
			{
				if (ReferenceEquals(sender, BtnMulti))
				{
					Txt_Clavier.AppendText("*");
				}
				else
				{
					if (ReferenceEquals(sender, Btn_Trai_Union))
					{
						Txt_Clavier.AppendText("\\");
					}
					else if (ReferenceEquals(sender, Btn_Parenthese_Ouvrante))
					{
						Txt_Clavier.AppendText("(");
					}
					else if (ReferenceEquals(sender, Btn_Parenthese_Fermante))
					{
						Txt_Clavier.AppendText(")");
					}
					else if (ReferenceEquals(sender, Ptn_Plus))
					{
						Txt_Clavier.AppendText("+");
					}
					else if (ReferenceEquals(sender, BtnEspace))
					{
						Txt_Clavier.AppendText(" ");
					}
					else if (ReferenceEquals(sender, Btn_Underscore))
					{
						Txt_Clavier.AppendText("_");
					}
					else
					{
						// The button has no child controls, so this call leaves its caption as it
						// is.
						var argCtrl = (Control)sender;
						Maj_Min(argCtrl, false);
						// Captions are compared in lower case, so the accented mapping works
						// whatever case Maj_Min last gave them.
						if (Attente_Majuscule)
						{
							switch (Strings.UCase(Serveur.Langues_Logiciel.Langue_Texte))
							{
								case "FRANCAIS":
									{
										if (Strings.LCase(((Button)sender).Text) == "é")
										{
											Txt_Clavier.AppendText("É");
										}
										else if (Strings.LCase(((Button)sender).Text) == "è")
										{
											Txt_Clavier.AppendText("È");
										}
										else if (Strings.LCase(((Button)sender).Text) == "à")
										{
											Txt_Clavier.AppendText("À");
										}
										else if (Strings.LCase(((Button)sender).Text) == "ù")
										{
											Txt_Clavier.AppendText("Ù");
										}
										else if (Strings.LCase(((Button)sender).Text) == "\\")
										{
											// In this branch a backslash caption appends two
											// backslashes, while the unshifted branch appends one.
											Txt_Clavier.AppendText("\\\\");
										}
										else if (Strings.LCase(((Button)sender).Text) == "ë")
										{
											Txt_Clavier.AppendText("Ë");
										}
										else if (Strings.LCase(((Button)sender).Text) == "ç")
										{
											Txt_Clavier.AppendText("Ç");
										}
										else if (Strings.LCase(((Button)sender).Text) == "ö")
										{
											Txt_Clavier.AppendText("Ö");
										}
										else if (Strings.LCase(((Button)sender).Text) == "ü")
										{
											Txt_Clavier.AppendText("Ü");
										}
										else
										{
											// Any other caption is upper-cased as a whole. For
											// example, "q" becomes "Q".
											Txt_Clavier.AppendText(Strings.UCase(((Button)sender).Text));
										}

										break;
									}

								default:
									{
										Txt_Clavier.AppendText(Strings.UCase(((Button)sender).Text));
										break;
									}
							}
						}
						else
						{
							// Without a pending shift, the caption is appended as it currently
							// reads, so the case comes from Maj_Min.
							switch (Strings.UCase(Serveur.Langues_Logiciel.Langue_Texte))
							{
								case "FRANCAIS":
									{
										if (Strings.LCase(((Button)sender).Text) == "\\")
										{
											Txt_Clavier.AppendText("\\");
										}
										else
										{
											Txt_Clavier.AppendText(((Button)sender).Text);
										}

										break;
									}

								default:
									{
										Txt_Clavier.AppendText(((Button)sender).Text);
										break;
									}
							}
						}
					}
				}
				// The shift is consumed by this key press, whichever branch ran.
				Attente_Majuscule = false;
				Saisie_En_Cours = Txt_Clavier.Text;
				Txt_Clavier.Focus();
			}
			catch (Exception ex)
			{
			}
		}

		/// <summary>
		/// Sends a Backspace key to whichever window has the focus; it does not edit Txt_Clavier
		/// directly.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		private void Btn_correction_Click(object sender, EventArgs e)
		{
			try
			{
				Maj_Min(Btn_Maj, false);
				SendKeys.Send("{BS}");
				if (Txt_Clavier.Text.Length == 0)
					Attente_Majuscule = false;
			}
			catch (Exception ex)
			{
			}
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private void Btn_Maj_Click(object sender, EventArgs e)
		{
			// LightBlue marks the upper-case state. If the colour is LightBlue, the flag becomes
			// false and Maj_Min(this, true) lowers the captions and clears the colour. For any
			// other colour, the flag becomes true, the captions are raised and the colour is set
			// to LightBlue.
			Attente_Majuscule = Btn_Maj.BackColor != Color.LightBlue;
			Maj_Min(this, !Attente_Majuscule);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private void Btn_Maj__Click()
		{
		}

		/// <summary>
		/// Visits only the direct children of Ctrl_Depart. Btn_Maj's caption and colour are set
		/// inside the loop, so they change only when Ctrl_Depart has at least one child.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		private void Maj_Min(Control Ctrl_Depart, bool min)
		{
			try
			{
				foreach (Control Ctrl in Ctrl_Depart.Controls)
				{
					// Leaves alone the control keys, the text box, any control named Btn_Annuler,
					// and captions "/", "′" and "″".
					if (Ctrl.Name == "Btn_Maj" || Ctrl.Text == "/" || Ctrl.Text == "′" || Ctrl.Text == "″" || Ctrl.Name == "Txt_Clavier" || Ctrl.Name == "Btn_Envoyer" || Ctrl.Name == "Btn_Effacer" || Ctrl.Name == "Btn_Annuler" || Ctrl.Name == "Btn_correction" || Ctrl.Name == "Btn_Enter_Clavier" || Ctrl.Name == "BtnEspace")
						;
					else if (min && Ctrl.Text != "Btn_Multi" && Ctrl.Text != "-" || !min && Ctrl.Text == "_")
						Ctrl.Text = Strings.LCase(Ctrl.Text);
					else
						Ctrl.Text = Strings.UCase(Ctrl.Text);
					// min true gives the "A ↑" caption with the default colour; min false gives "a
					// ↓" on LightBlue.
					if (min)
					{
						Btn_Maj.Text = "A ↑";
						Btn_Maj.BackColor = default;
					}
					else
					{
						Btn_Maj.Text = "a ↓";
						Btn_Maj.BackColor = Color.LightBlue;
					}
				}
			}
			catch (Exception ex)
			{
			}
		}

		/// <summary>
		/// Operator and parenthesis keys append fixed characters, and the decimal key appends a
		/// comma.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		private void Clavier_Calcul_Click(object Sender, EventArgs eventArgs)
		{
			try
			{
				var argCtrl = (Control)Sender;
				Maj_Min(Ptn_Plus, false);
				if (ReferenceEquals(Sender, _Btn_CalPlus))
				{
					Txt_Clavier.AppendText("+");
				}
				else if (ReferenceEquals(Sender, _Btn_CalMoins))
				{
					Txt_Clavier.AppendText("-");
				}
				else if (ReferenceEquals(Sender, _Btn_CalMult))
				{
					Txt_Clavier.AppendText("*");
				}
				else if (ReferenceEquals(Sender, _Btn_CalDiv))
				{
					Txt_Clavier.AppendText("/");
				}
				else if (ReferenceEquals(Sender, _Btn_CalParouv))
				{
					Txt_Clavier.AppendText("(");
				}
				else if (ReferenceEquals(Sender, _Btn_CalParferm))
				{
					Txt_Clavier.AppendText(")");
				}
				else if (ReferenceEquals(Sender, _Btn_CalVirgule))
				{
					Txt_Clavier.AppendText(",");
				}
				else
				{
					// Digit keys append the last character of their caption. For example, a
					// caption of "7" appends "7".
					Txt_Clavier.AppendText(Strings.StrDup(1, ((Control)Sender).Text[((Control)Sender).Text.Length - 1]));
				}

				Saisie_En_Cours = Txt_Clavier.Text;
				Txt_Clavier.Focus();
			}
			catch (Exception ex)
			{
			}
		}

		/// <summary>
		/// Deletes the character before the caret, like Backspace, then puts the caret back because
		/// setting Text moves it. For example, with "123" and the caret at 2, the text becomes "13"
		/// and the caret 1.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		private void Clavier_Btn_CalEff_Click(object Sender, EventArgs eventArgs)
		{
			try
			{
				var argCtrl = (Control)Sender;
				Maj_Min(Ptn_Plus, false);
				// Nothing happens when the caret is at position 0 or the text is empty.
				if (Txt_Clavier.Text.Length > 0 & Txt_Clavier.SelectionStart > 0)
				{
					int Position = Txt_Clavier.SelectionStart - 1;
					Txt_Clavier.Text = Txt_Clavier.Text.Remove(Position, 1);
					Txt_Clavier.SelectionStart = Position;
				}
				Saisie_En_Cours = Txt_Clavier.Text;
				Txt_Clavier.Focus();
			}
			catch (Exception ex)
			{
			}
		}

		/// <summary>
		/// Deletes the character at the caret, like Delete. For example, with "123" and the caret
		/// at 0, the text becomes "23" and the caret stays at 0. Nothing happens when the caret is
		/// at the end.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		private void _Btn_CalSupp_Click(object sender, EventArgs e)
		{
			try
			{
				var argCtrl = (Control)sender;
				Maj_Min(Ptn_Plus, false);
				if (Txt_Clavier.Text.Length > 0)
				{
					if (Txt_Clavier.SelectionStart < Txt_Clavier.Text.Length)
					{
						int Position = Txt_Clavier.SelectionStart;
						Txt_Clavier.Text = Txt_Clavier.Text.Remove(Position, 1);
						Txt_Clavier.SelectionStart = Position;
					}
				}

				Saisie_En_Cours = Txt_Clavier.Text;
				Txt_Clavier.Focus();
			}
			catch (Exception ex)
			{
			}
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private void Btn_calculer_Click(object sender, EventArgs e)
		{
			try
			{
				// Blank input is not evaluated. If Serveur.Calcul_Math throws, the text and the
				// snapshot stay unchanged.
				if (Txt_Clavier.Text.Trim().Length > 0)
				{
					Txt_Clavier.Text = Conversions.ToString(Serveur.Calcul_Math(Txt_Clavier.Text));
				}

				Saisie_En_Cours = Txt_Clavier.Text;
				// Leaves the whole result selected.
				Txt_Clavier.SelectAll();
				Txt_Clavier.Focus();
			}
			catch (Exception ex)
			{
			}
		}

		/// <summary>
		/// Evaluates like Btn_calculer_Click, then sends the result.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		private void Btn_calculer_envoyer_Click(object sender, EventArgs e)
		{
			try
			{
				if (Txt_Clavier.Text.Trim().Length > 0)
				{
					Txt_Clavier.Text = Conversions.ToString(Serveur.Calcul_Math(Txt_Clavier.Text));
				}

				Saisie_En_Cours = Txt_Clavier.Text;
				Txt_Clavier.SelectAll();
				// The snapshot was just set to the result, so Btn_Envoyer_Click sends the whole
				// result followed by the line break.
				Btn_Envoyer.PerformClick();
			}
			catch (Exception ex)
			{
			}
		}
	}
}
