/*
 * Collects a percentage from the keyboard or an on-screen keypad and, when validated, writes it
 * into application settings and into arrays owned by two other forms. The constructor fills in the
 * prompt, title, default text, cancel value and timeout. It then highlights one of two radio
 * buttons, depending on whether the apparent and starting Cf settings differ. Keys pressed in
 * TextBox1 are routed to cmdBtn_Click, which sends each keypad button to cmdBtn_Fn as an index;
 * Escape goes to the cancel handler instead. Valider_Click accepts only a fixed list of texts,
 * recomputes DPE_Cf_Depart from the percentage according to DPE_Version, and closes the form.
 * Cancel writes a formatted fallback back into TextBox1, and an enabled timer reruns validation on
 * each tick once either button carries one of two exact colors.
 */
using System;
using System.ComponentModel;
using System.Diagnostics;
using System.Drawing;
using System.Runtime.CompilerServices;
using System.Windows.Forms;
using static Torlavo.Fonction_Communes.C_Langues_Logiciel;
using Torlavo.Fonction_Communes.Outils;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;

namespace Torlavo.Fonction_LDiag
{
    [DesignerGenerated]
    internal partial class Input_texte_size : Form
    {
        /// <summary>
        /// Container created first in InitializeComponent and passed to the timer's constructor, so
        /// disposing it in Dispose also stops and releases Timer1.
        /// </summary>
        private IContainer components;

        /// <summary>
        /// Each control has a backing field paired with a property of the name given in the
        /// attribute; the rest of the class reaches the control through that property.
        /// </summary>
        [AccessedThroughProperty("Label1")]
        private Label _Label1;

        [AccessedThroughProperty("TextBox1")]
        private TextBox _TextBox1;

        [AccessedThroughProperty("Btn_Annuler")]
        private Button _Btn_Annuler;

        [AccessedThroughProperty("Btn_Valider")]
        private Button _Btn_Valider;

        /// <summary>
        /// The keypad properties already start with an underscore, so their fields carry two.
        /// cmdBtn_Click and cmdBtn_fn_Click identify a button by comparing the event sender against
        /// these properties by reference.
        /// </summary>
        [AccessedThroughProperty("_Btn_CalEff")]
        private Button __Btn_CalEff;

        [AccessedThroughProperty("_Btn_CalVirgule")]
        private Button __Btn_CalVirgule;

        [AccessedThroughProperty("_Btn_Cal0")]
        private Button __Btn_Cal0;

        [AccessedThroughProperty("_Btn_Cal3")]
        private Button __Btn_Cal3;

        [AccessedThroughProperty("_Btn_Cal6")]
        private Button __Btn_Cal6;

        [AccessedThroughProperty("_Btn_Cal9")]
        private Button __Btn_Cal9;

        [AccessedThroughProperty("_Btn_Cal2")]
        private Button __Btn_Cal2;

        [AccessedThroughProperty("_Btn_Cal5")]
        private Button __Btn_Cal5;

        [AccessedThroughProperty("_Btn_Cal1")]
        private Button __Btn_Cal1;

        [AccessedThroughProperty("_Btn_Cal4")]
        private Button __Btn_Cal4;

        [AccessedThroughProperty("_Btn_Cal8")]
        private Button __Btn_Cal8;

        [AccessedThroughProperty("_Btn_CalOK")]
        private Button __Btn_CalOK;

        [AccessedThroughProperty("_Btn_Cal7")]
        private Button __Btn_Cal7;

        [AccessedThroughProperty("_Btn_CalSupp")]
        private Button __Btn_CalSupp;

        /// <summary>
        /// The designer enables the timer with a 10000 ms interval, but the constructor then either
        /// replaces that interval from its timeout argument or switches the timer off.
        /// </summary>
        [AccessedThroughProperty("Timer1")]
        private Timer _Timer1;

        [AccessedThroughProperty("_Btn_CalDiv")]
        private Button __Btn_CalDiv;

        [AccessedThroughProperty("_Btn_CalParouv")]
        private Button __Btn_CalParouv;

        [AccessedThroughProperty("_Btn_CalParferm")]
        private Button __Btn_CalParferm;

        [AccessedThroughProperty("_Btn_CalMoins")]
        private Button __Btn_CalMoins;

        [AccessedThroughProperty("_Btn_CalPlus")]
        private Button __Btn_CalPlus;

        [AccessedThroughProperty("_Btn_CalMult")]
        private Button __Btn_CalMult;

        /// <summary>
        /// Percentage read by Valider_Click when ChkConserver_ratio is checked; only values from 25
        /// to 300 update the regulation label.
        /// </summary>
        [AccessedThroughProperty("TextBox2")]
        private TextBox _TextBox2;

        [AccessedThroughProperty("Label2")]
        private Label _Label2;

        /// <summary>
        /// RadioButton1 displays DPE_Cf_apparente and RadioButton2 displays DPE_Cf_Depart. The
        /// constructor sets both texts and highlights one of the two buttons.
        /// </summary>
        [AccessedThroughProperty("RadioButton1")]
        private RadioButton _RadioButton1;

        [AccessedThroughProperty("RadioButton2")]
        private RadioButton _RadioButton2;

        [AccessedThroughProperty("ChkConserver_ratio")]
        private CheckBox _ChkConserver_ratio;

        // NOTE: The following procedure is required by the Windows Form Designer
        // It can be modified using the Windows Form Designer.  
        // Do not modify it using the code editor.
        [DebuggerNonUserCode]
        protected override void Dispose(bool disposing)
        {
            // The try/finally makes base.Dispose run even if disposing the container throws, so
            // the form's own resources are still released.
            try
            {
                // The container is released only on an explicit Dispose (disposing true) and only
                // when InitializeComponent has created it.
                if (disposing && components != null)
                    components.Dispose();
            }
            finally
            {
                base.Dispose(disposing);
            }
        }

        // NOTE: The following procedure is required by the Windows Form Designer
        // It can be modified using the Windows Form Designer.  
        // Do not modify it using the code editor.
        [DebuggerStepThrough]
        private void InitializeComponent()
        {
            components = new System.ComponentModel.Container();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(Input_texte_size));
            Label1 = new System.Windows.Forms.Label();
            TextBox1 = new System.Windows.Forms.TextBox();
            TextBox1.MouseDown += new System.Windows.Forms.MouseEventHandler(TextBox1_MouseDown);
            TextBox1.TextChanged += new System.EventHandler(TextBox1_TextChanged);
            TextBox1.KeyDown += new System.Windows.Forms.KeyEventHandler(TextBox1_KeyDown);
            Btn_Annuler = new System.Windows.Forms.Button();
            Btn_Annuler.Click += new System.EventHandler(Btn_Annuler_Click);
            Btn_Valider = new System.Windows.Forms.Button();
            Btn_Valider.Click += new System.EventHandler(Btn_Valider_Click);
            _Btn_CalEff = new System.Windows.Forms.Button();
            _Btn_CalEff.Click += new System.EventHandler(cmdBtn_Click);
            _Btn_CalVirgule = new System.Windows.Forms.Button();
            _Btn_CalVirgule.Click += new System.EventHandler(cmdBtn_Click);
            _Btn_Cal0 = new System.Windows.Forms.Button();
            _Btn_Cal0.Click += new System.EventHandler(cmdBtn_Click);
            _Btn_Cal3 = new System.Windows.Forms.Button();
            _Btn_Cal3.Click += new System.EventHandler(cmdBtn_Click);
            _Btn_Cal6 = new System.Windows.Forms.Button();
            _Btn_Cal6.Click += new System.EventHandler(cmdBtn_Click);
            _Btn_Cal9 = new System.Windows.Forms.Button();
            _Btn_Cal9.Click += new System.EventHandler(cmdBtn_Click);
            _Btn_Cal2 = new System.Windows.Forms.Button();
            _Btn_Cal2.Click += new System.EventHandler(cmdBtn_Click);
            _Btn_Cal5 = new System.Windows.Forms.Button();
            _Btn_Cal5.Click += new System.EventHandler(cmdBtn_Click);
            _Btn_Cal1 = new System.Windows.Forms.Button();
            _Btn_Cal1.Click += new System.EventHandler(cmdBtn_Click);
            _Btn_Cal4 = new System.Windows.Forms.Button();
            _Btn_Cal4.Click += new System.EventHandler(cmdBtn_Click);
            _Btn_Cal8 = new System.Windows.Forms.Button();
            _Btn_Cal8.Click += new System.EventHandler(cmdBtn_Click);
            _Btn_CalOK = new System.Windows.Forms.Button();
            _Btn_CalOK.Click += new System.EventHandler(cmdBtn_Click);
            _Btn_Cal7 = new System.Windows.Forms.Button();
            _Btn_Cal7.Click += new System.EventHandler(cmdBtn_Click);
            _Btn_CalSupp = new System.Windows.Forms.Button();
            _Btn_CalSupp.Click += new System.EventHandler(cmdBtn_Click);
            _Timer1 = new System.Windows.Forms.Timer(components);
            _Timer1.Tick += new System.EventHandler(Timer1_Tick);
            _Btn_CalDiv = new System.Windows.Forms.Button();
            _Btn_CalDiv.Click += new System.EventHandler(cmdBtn_Click);
            _Btn_CalParouv = new System.Windows.Forms.Button();
            _Btn_CalParouv.Click += new System.EventHandler(cmdBtn_Click);
            _Btn_CalParferm = new System.Windows.Forms.Button();
            _Btn_CalParferm.Click += new System.EventHandler(cmdBtn_Click);
            _Btn_CalMoins = new System.Windows.Forms.Button();
            _Btn_CalMoins.Click += new System.EventHandler(cmdBtn_Click);
            _Btn_CalPlus = new System.Windows.Forms.Button();
            _Btn_CalPlus.Click += new System.EventHandler(cmdBtn_Click);
            _Btn_CalMult = new System.Windows.Forms.Button();
            _Btn_CalMult.Click += new System.EventHandler(cmdBtn_Click);
            TextBox2 = new System.Windows.Forms.TextBox();
            TextBox2.MouseDown += new System.Windows.Forms.MouseEventHandler(TextBox2_MouseDown);
            TextBox2.TextChanged += new System.EventHandler(TextBox2_TextChanged);
            Label2 = new System.Windows.Forms.Label();
            RadioButton1 = new System.Windows.Forms.RadioButton();
            RadioButton2 = new System.Windows.Forms.RadioButton();
            ChkConserver_ratio = new System.Windows.Forms.CheckBox();
            SuspendLayout();
            // 
            // Label1
            // 
            Label1.AccessibleDescription = "toto";
            resources.ApplyResources(Label1, "Label1");
            Label1.Name = "Label1";
            // 
            // TextBox1
            // 
            resources.ApplyResources(TextBox1, "TextBox1");
            TextBox1.Name = "TextBox1";
            // 
            // Btn_Annuler
            // 
            resources.ApplyResources(Btn_Annuler, "Btn_Annuler");
            Btn_Annuler.BackColor = System.Drawing.SystemColors.ButtonFace;
            Btn_Annuler.Cursor = System.Windows.Forms.Cursors.Default;
            Btn_Annuler.ForeColor = System.Drawing.SystemColors.ControlText;
            Btn_Annuler.Name = "Btn_Annuler";
            Btn_Annuler.UseVisualStyleBackColor = false;
            // 
            // Btn_Valider
            // 
            resources.ApplyResources(Btn_Valider, "Btn_Valider");
            Btn_Valider.BackColor = System.Drawing.SystemColors.ButtonFace;
            Btn_Valider.Cursor = System.Windows.Forms.Cursors.Default;
            Btn_Valider.ForeColor = System.Drawing.SystemColors.ControlText;
            Btn_Valider.Name = "Btn_Valider";
            Btn_Valider.UseVisualStyleBackColor = false;
            // 
            // _Btn_CalEff
            // 
            resources.ApplyResources(_Btn_CalEff, "_Btn_CalEff");
            _Btn_CalEff.BackColor = System.Drawing.SystemColors.ControlLight;
            _Btn_CalEff.Cursor = System.Windows.Forms.Cursors.Default;
            _Btn_CalEff.ForeColor = System.Drawing.SystemColors.ControlText;
            _Btn_CalEff.Name = "_Btn_CalEff";
            _Btn_CalEff.UseVisualStyleBackColor = false;
            // 
            // _Btn_CalVirgule
            // 
            _Btn_CalVirgule.BackColor = System.Drawing.SystemColors.ControlLight;
            _Btn_CalVirgule.Cursor = System.Windows.Forms.Cursors.Default;
            _Btn_CalVirgule.ForeColor = System.Drawing.SystemColors.ControlText;
            resources.ApplyResources(_Btn_CalVirgule, "_Btn_CalVirgule");
            _Btn_CalVirgule.Name = "_Btn_CalVirgule";
            _Btn_CalVirgule.UseVisualStyleBackColor = false;
            // 
            // _Btn_Cal0
            // 
            _Btn_Cal0.BackColor = System.Drawing.SystemColors.ControlLight;
            _Btn_Cal0.Cursor = System.Windows.Forms.Cursors.Default;
            _Btn_Cal0.ForeColor = System.Drawing.SystemColors.ControlText;
            resources.ApplyResources(_Btn_Cal0, "_Btn_Cal0");
            _Btn_Cal0.Name = "_Btn_Cal0";
            _Btn_Cal0.UseVisualStyleBackColor = false;
            // 
            // _Btn_Cal3
            // 
            _Btn_Cal3.BackColor = System.Drawing.SystemColors.ControlLight;
            _Btn_Cal3.Cursor = System.Windows.Forms.Cursors.Default;
            _Btn_Cal3.ForeColor = System.Drawing.SystemColors.ControlText;
            resources.ApplyResources(_Btn_Cal3, "_Btn_Cal3");
            _Btn_Cal3.Name = "_Btn_Cal3";
            _Btn_Cal3.UseVisualStyleBackColor = false;
            // 
            // _Btn_Cal6
            // 
            _Btn_Cal6.BackColor = System.Drawing.SystemColors.ControlLight;
            _Btn_Cal6.Cursor = System.Windows.Forms.Cursors.Default;
            _Btn_Cal6.ForeColor = System.Drawing.SystemColors.ControlText;
            resources.ApplyResources(_Btn_Cal6, "_Btn_Cal6");
            _Btn_Cal6.Name = "_Btn_Cal6";
            _Btn_Cal6.UseVisualStyleBackColor = false;
            // 
            // _Btn_Cal9
            // 
            _Btn_Cal9.BackColor = System.Drawing.SystemColors.ControlLight;
            _Btn_Cal9.Cursor = System.Windows.Forms.Cursors.Default;
            _Btn_Cal9.ForeColor = System.Drawing.SystemColors.ControlText;
            resources.ApplyResources(_Btn_Cal9, "_Btn_Cal9");
            _Btn_Cal9.Name = "_Btn_Cal9";
            _Btn_Cal9.UseVisualStyleBackColor = false;
            // 
            // _Btn_Cal2
            // 
            _Btn_Cal2.BackColor = System.Drawing.SystemColors.ControlLight;
            _Btn_Cal2.Cursor = System.Windows.Forms.Cursors.Default;
            _Btn_Cal2.ForeColor = System.Drawing.SystemColors.ControlText;
            resources.ApplyResources(_Btn_Cal2, "_Btn_Cal2");
            _Btn_Cal2.Name = "_Btn_Cal2";
            _Btn_Cal2.UseVisualStyleBackColor = false;
            // 
            // _Btn_Cal5
            // 
            _Btn_Cal5.BackColor = System.Drawing.SystemColors.ControlLight;
            _Btn_Cal5.Cursor = System.Windows.Forms.Cursors.Default;
            _Btn_Cal5.ForeColor = System.Drawing.SystemColors.ControlText;
            resources.ApplyResources(_Btn_Cal5, "_Btn_Cal5");
            _Btn_Cal5.Name = "_Btn_Cal5";
            _Btn_Cal5.UseVisualStyleBackColor = false;
            // 
            // _Btn_Cal1
            // 
            _Btn_Cal1.BackColor = System.Drawing.SystemColors.ControlLight;
            _Btn_Cal1.Cursor = System.Windows.Forms.Cursors.Default;
            _Btn_Cal1.ForeColor = System.Drawing.SystemColors.ControlText;
            resources.ApplyResources(_Btn_Cal1, "_Btn_Cal1");
            _Btn_Cal1.Name = "_Btn_Cal1";
            _Btn_Cal1.UseVisualStyleBackColor = false;
            // 
            // _Btn_Cal4
            // 
            _Btn_Cal4.BackColor = System.Drawing.SystemColors.ControlLight;
            _Btn_Cal4.Cursor = System.Windows.Forms.Cursors.Default;
            _Btn_Cal4.ForeColor = System.Drawing.SystemColors.ControlText;
            resources.ApplyResources(_Btn_Cal4, "_Btn_Cal4");
            _Btn_Cal4.Name = "_Btn_Cal4";
            _Btn_Cal4.UseVisualStyleBackColor = false;
            // 
            // _Btn_Cal8
            // 
            _Btn_Cal8.BackColor = System.Drawing.SystemColors.ControlLight;
            _Btn_Cal8.Cursor = System.Windows.Forms.Cursors.Default;
            _Btn_Cal8.ForeColor = System.Drawing.SystemColors.ControlText;
            resources.ApplyResources(_Btn_Cal8, "_Btn_Cal8");
            _Btn_Cal8.Name = "_Btn_Cal8";
            _Btn_Cal8.UseVisualStyleBackColor = false;
            // 
            // _Btn_CalOK
            // 
            _Btn_CalOK.BackColor = System.Drawing.SystemColors.ControlLight;
            _Btn_CalOK.Cursor = System.Windows.Forms.Cursors.Default;
            _Btn_CalOK.ForeColor = System.Drawing.SystemColors.ControlText;
            resources.ApplyResources(_Btn_CalOK, "_Btn_CalOK");
            _Btn_CalOK.Name = "_Btn_CalOK";
            _Btn_CalOK.UseVisualStyleBackColor = false;
            // 
            // _Btn_Cal7
            // 
            _Btn_Cal7.BackColor = System.Drawing.SystemColors.ControlLight;
            _Btn_Cal7.Cursor = System.Windows.Forms.Cursors.Default;
            _Btn_Cal7.ForeColor = System.Drawing.SystemColors.ControlText;
            resources.ApplyResources(_Btn_Cal7, "_Btn_Cal7");
            _Btn_Cal7.Name = "_Btn_Cal7";
            _Btn_Cal7.UseVisualStyleBackColor = false;
            // 
            // _Btn_CalSupp
            // 
            _Btn_CalSupp.BackColor = System.Drawing.SystemColors.ControlLight;
            _Btn_CalSupp.Cursor = System.Windows.Forms.Cursors.Default;
            _Btn_CalSupp.ForeColor = System.Drawing.SystemColors.ControlText;
            resources.ApplyResources(_Btn_CalSupp, "_Btn_CalSupp");
            _Btn_CalSupp.Name = "_Btn_CalSupp";
            _Btn_CalSupp.UseVisualStyleBackColor = false;
            // 
            // Timer1
            // 
            _Timer1.Enabled = true;
            _Timer1.Interval = 10000;
            // 
            // _Btn_CalDiv
            // 
            _Btn_CalDiv.BackColor = System.Drawing.SystemColors.ControlLight;
            _Btn_CalDiv.Cursor = System.Windows.Forms.Cursors.Default;
            _Btn_CalDiv.ForeColor = System.Drawing.SystemColors.ControlText;
            resources.ApplyResources(_Btn_CalDiv, "_Btn_CalDiv");
            _Btn_CalDiv.Name = "_Btn_CalDiv";
            _Btn_CalDiv.UseVisualStyleBackColor = false;
            // 
            // _Btn_CalParouv
            // 
            _Btn_CalParouv.BackColor = System.Drawing.SystemColors.ControlLight;
            _Btn_CalParouv.Cursor = System.Windows.Forms.Cursors.Default;
            _Btn_CalParouv.ForeColor = System.Drawing.SystemColors.ControlText;
            resources.ApplyResources(_Btn_CalParouv, "_Btn_CalParouv");
            _Btn_CalParouv.Name = "_Btn_CalParouv";
            _Btn_CalParouv.UseVisualStyleBackColor = false;
            // 
            // _Btn_CalParferm
            // 
            _Btn_CalParferm.BackColor = System.Drawing.SystemColors.ControlLight;
            _Btn_CalParferm.Cursor = System.Windows.Forms.Cursors.Default;
            _Btn_CalParferm.ForeColor = System.Drawing.SystemColors.ControlText;
            resources.ApplyResources(_Btn_CalParferm, "_Btn_CalParferm");
            _Btn_CalParferm.Name = "_Btn_CalParferm";
            _Btn_CalParferm.UseVisualStyleBackColor = false;
            // 
            // _Btn_CalMoins
            // 
            _Btn_CalMoins.BackColor = System.Drawing.SystemColors.ControlLight;
            _Btn_CalMoins.Cursor = System.Windows.Forms.Cursors.Default;
            _Btn_CalMoins.ForeColor = System.Drawing.SystemColors.ControlText;
            resources.ApplyResources(_Btn_CalMoins, "_Btn_CalMoins");
            _Btn_CalMoins.Name = "_Btn_CalMoins";
            _Btn_CalMoins.UseVisualStyleBackColor = false;
            // 
            // _Btn_CalPlus
            // 
            _Btn_CalPlus.BackColor = System.Drawing.SystemColors.ControlLight;
            _Btn_CalPlus.Cursor = System.Windows.Forms.Cursors.Default;
            _Btn_CalPlus.ForeColor = System.Drawing.SystemColors.ControlText;
            resources.ApplyResources(_Btn_CalPlus, "_Btn_CalPlus");
            _Btn_CalPlus.Name = "_Btn_CalPlus";
            _Btn_CalPlus.UseVisualStyleBackColor = false;
            // 
            // _Btn_CalMult
            // 
            _Btn_CalMult.BackColor = System.Drawing.SystemColors.ControlLight;
            _Btn_CalMult.Cursor = System.Windows.Forms.Cursors.Default;
            _Btn_CalMult.ForeColor = System.Drawing.SystemColors.ControlText;
            resources.ApplyResources(_Btn_CalMult, "_Btn_CalMult");
            _Btn_CalMult.Name = "_Btn_CalMult";
            _Btn_CalMult.UseVisualStyleBackColor = false;
            // 
            // TextBox2
            // 
            resources.ApplyResources(TextBox2, "TextBox2");
            TextBox2.Name = "TextBox2";
            // 
            // Label2
            // 
            Label2.AccessibleDescription = "toto";
            resources.ApplyResources(Label2, "Label2");
            Label2.Name = "Label2";
            // 
            // RadioButton1
            // 
            resources.ApplyResources(RadioButton1, "RadioButton1");
            RadioButton1.Name = "RadioButton1";
            RadioButton1.TabStop = true;
            RadioButton1.UseVisualStyleBackColor = true;
            // 
            // RadioButton2
            // 
            resources.ApplyResources(RadioButton2, "RadioButton2");
            RadioButton2.Name = "RadioButton2";
            RadioButton2.TabStop = true;
            RadioButton2.UseVisualStyleBackColor = true;
            // 
            // ChkConserver_ratio
            // 
            resources.ApplyResources(ChkConserver_ratio, "ChkConserver_ratio");
            ChkConserver_ratio.Name = "ChkConserver_ratio";
            ChkConserver_ratio.UseVisualStyleBackColor = true;
            // 
            // Input_texte_size
            // 
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.BackColor = System.Drawing.SystemColors.Window;
            Controls.Add(ChkConserver_ratio);
            Controls.Add(RadioButton2);
            Controls.Add(RadioButton1);
            Controls.Add(_Btn_CalMult);
            Controls.Add(_Btn_CalPlus);
            Controls.Add(_Btn_CalMoins);
            Controls.Add(_Btn_CalParferm);
            Controls.Add(_Btn_CalParouv);
            Controls.Add(_Btn_CalDiv);
            Controls.Add(_Btn_CalSupp);
            Controls.Add(_Btn_Cal7);
            Controls.Add(_Btn_CalOK);
            Controls.Add(_Btn_Cal8);
            Controls.Add(_Btn_Cal4);
            Controls.Add(_Btn_Cal1);
            Controls.Add(_Btn_Cal5);
            Controls.Add(_Btn_Cal2);
            Controls.Add(_Btn_Cal9);
            Controls.Add(_Btn_Cal6);
            Controls.Add(_Btn_Cal3);
            Controls.Add(_Btn_Cal0);
            Controls.Add(_Btn_CalVirgule);
            Controls.Add(_Btn_CalEff);
            Controls.Add(Btn_Valider);
            Controls.Add(Btn_Annuler);
            Controls.Add(TextBox2);
            Controls.Add(TextBox1);
            Controls.Add(Label2);
            Controls.Add(Label1);
            Cursor = System.Windows.Forms.Cursors.Default;
            KeyPreview = true;
            Name = "Input_texte_size";
            ResumeLayout(false);
            PerformLayout();
        }

        /// <summary>
        /// Every control property follows this pattern: a plain getter, and a setter marked
        /// Synchronized that locks on the form instance while it assigns the field. No setter
        /// rewires events, because handlers are attached to the fields' new objects directly in
        /// InitializeComponent. A control assigned later through a property therefore carries no
        /// handlers from this class.
        /// </summary>
        internal virtual Label Label1
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return _Label1;
            }

            [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
            set
            {
                _Label1 = value;
            }
        }

        /// <summary>
        /// TextBox1 carries the result back to the caller. Validation reads its text, while cancel
        /// and closing empty overwrite it with a "0.00"-formatted fallback number.
        /// </summary>
        internal virtual TextBox TextBox1
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return _TextBox1;
            }

            [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
            set
            {
                _TextBox1 = value;
            }
        }

        internal virtual Button Btn_Annuler
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return _Btn_Annuler;
            }

            [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
            set
            {
                _Btn_Annuler = value;
            }
        }

        internal virtual Button Btn_Valider
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return _Btn_Valider;
            }

            [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
            set
            {
                _Btn_Valider = value;
            }
        }

        /// <summary>
        /// _Btn_CalEff is the only button that cmdBtn_Click sends straight to cmdBtn_Fn(0), without
        /// going through the index lookup.
        /// </summary>
        internal virtual Button _Btn_CalEff
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return __Btn_CalEff;
            }

            [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
            set
            {
                __Btn_CalEff = value;
            }
        }

        internal virtual Button _Btn_CalVirgule
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return __Btn_CalVirgule;
            }

            [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
            set
            {
                __Btn_CalVirgule = value;
            }
        }

        internal virtual Button _Btn_Cal0
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return __Btn_Cal0;
            }

            [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
            set
            {
                __Btn_Cal0 = value;
            }
        }

        internal virtual Button _Btn_Cal3
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return __Btn_Cal3;
            }

            [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
            set
            {
                __Btn_Cal3 = value;
            }
        }

        internal virtual Button _Btn_Cal6
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return __Btn_Cal6;
            }

            [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
            set
            {
                __Btn_Cal6 = value;
            }
        }

        internal virtual Button _Btn_Cal9
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return __Btn_Cal9;
            }

            [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
            set
            {
                __Btn_Cal9 = value;
            }
        }

        internal virtual Button _Btn_Cal2
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return __Btn_Cal2;
            }

            [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
            set
            {
                __Btn_Cal2 = value;
            }
        }

        internal virtual Button _Btn_Cal5
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return __Btn_Cal5;
            }

            [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
            set
            {
                __Btn_Cal5 = value;
            }
        }

        internal virtual Button _Btn_Cal1
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return __Btn_Cal1;
            }

            [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
            set
            {
                __Btn_Cal1 = value;
            }
        }

        internal virtual Button _Btn_Cal4
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return __Btn_Cal4;
            }

            [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
            set
            {
                __Btn_Cal4 = value;
            }
        }

        internal virtual Button _Btn_Cal8
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return __Btn_Cal8;
            }

            [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
            set
            {
                __Btn_Cal8 = value;
            }
        }

        /// <summary>
        /// Return in TextBox1 is routed to this button (index 19), and Timer1_Tick passes it as the
        /// sender to its overload.
        /// </summary>
        internal virtual Button _Btn_CalOK
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return __Btn_CalOK;
            }

            [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
            set
            {
                __Btn_CalOK = value;
            }
        }

        internal virtual Button _Btn_Cal7
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return __Btn_Cal7;
            }

            [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
            set
            {
                __Btn_Cal7 = value;
            }
        }

        internal virtual Button _Btn_CalSupp
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return __Btn_CalSupp;
            }

            [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
            set
            {
                __Btn_CalSupp = value;
            }
        }

        internal virtual Timer Timer1
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return _Timer1;
            }

            [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
            set
            {
                _Timer1 = value;
            }
        }

        internal virtual Button _Btn_CalDiv
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return __Btn_CalDiv;
            }

            [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
            set
            {
                __Btn_CalDiv = value;
            }
        }

        internal virtual Button _Btn_CalParouv
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return __Btn_CalParouv;
            }

            [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
            set
            {
                __Btn_CalParouv = value;
            }
        }

        internal virtual Button _Btn_CalParferm
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return __Btn_CalParferm;
            }

            [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
            set
            {
                __Btn_CalParferm = value;
            }
        }

        internal virtual Button _Btn_CalMoins
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return __Btn_CalMoins;
            }

            [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
            set
            {
                __Btn_CalMoins = value;
            }
        }

        internal virtual Button _Btn_CalPlus
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return __Btn_CalPlus;
            }

            [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
            set
            {
                __Btn_CalPlus = value;
            }
        }

        internal virtual Button _Btn_CalMult
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return __Btn_CalMult;
            }

            [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
            set
            {
                __Btn_CalMult = value;
            }
        }

        internal virtual TextBox TextBox2
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return _TextBox2;
            }

            [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
            set
            {
                _TextBox2 = value;
            }
        }

        internal virtual Label Label2
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return _Label2;
            }

            [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
            set
            {
                _Label2 = value;
            }
        }

        internal virtual RadioButton RadioButton1
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return _RadioButton1;
            }

            [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
            set
            {
                _RadioButton1 = value;
            }
        }

        internal virtual RadioButton RadioButton2
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return _RadioButton2;
            }

            [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
            set
            {
                _RadioButton2 = value;
            }
        }

        internal virtual CheckBox ChkConserver_ratio
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return _ChkConserver_ratio;
            }

            [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
            set
            {
                _ChkConserver_ratio = value;
            }
        }
        // variables globales.
        private int timout_fenetre;
        /// <summary>
        /// Default text after Conversion.Val and truncation to int; it is the fallback written to
        /// TextBox1 on cancel or on closing empty.
        /// </summary>
        private int TextBox1_original;
        /// <summary>
        /// Cancel value as an int. Zero stands for "none given", so an explicit cancel value of "0"
        /// falls back to TextBox1_original.
        /// </summary>
        private int TextBox2_original;
        /// <summary>
        /// True only while a TextChanged handler rewrites its own box's text; it is reset to false
        /// right after.
        /// </summary>
        private bool _modif_en_cours;

        /// <summary>
        /// The timeout is in seconds, and -1 disables the timer. The default text "tout_effacer"
        /// and the cancel value "idem_message_defaut" act as markers rather than values.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public Input_texte_size(string _Message_a_montrer, string Titre, string _message_par_dafaut = "", int _timout_fenetre = -1, string _valeur_en_cas_d_annulation = "idem_message_defaut", bool NP_selectionner_le_texte = false)
        {
            // The controls must exist before any property below is used, so InitializeComponent
            // has to come first.
            InitializeComponent();
            // import des paramètres de la classe
            timout_fenetre = _timout_fenetre;
            Label1.Text = _Message_a_montrer;
            Text = Titre;

            // With "tout_effacer" the box keeps its designer text and TextBox1_original stays 0,
            // so cancelling then returns "0.00". Any other default, empty included, is written
            // into the box.
            if ((_message_par_dafaut ?? "") != "tout_effacer")
            {
                // The cast truncates: a default of "12.7" shows as 12.7 in the box but is kept as
                // 12, so a later fallback reads "12.00". Text that Val cannot read gives 0.
                TextBox1.Text = _message_par_dafaut;
                // This stores the numeric value of the default text. It
                // is later formatted with "0.00" when cancelling or closing empty.
                TextBox1_original = (int)Conversion.Val(_message_par_dafaut);
            }

            // A cancel value of "45" stores 45, so cancelling writes "45.00". Leaving the marker
            // keeps 0, which sends cancel to the default text's value.
            if ((_valeur_en_cas_d_annulation ?? "") != "idem_message_defaut")
                TextBox2_original = (int)Conversion.Val(_valeur_en_cas_d_annulation);

            // selectionne le texte pour permettre par exemple de le modifier directement
            // avant de lancer la boite de dialogue.
            if (NP_selectionner_le_texte)
            {
                // Focus and SelectAll run before the form is shown, so the first keystroke
                // replaces the whole default text.
                TextBox1.Focus();
                TextBox1.SelectAll();
            }

            // Seconds are converted to milliseconds: 30 gives 30000. Timer.Interval rejects values
            // below 1 with ArgumentOutOfRangeException, so a timeout of 0 or any negative value
            // other than -1 throws here.
            if (timout_fenetre != -1)
            {
                // Setting Interval then Enabled starts the countdown from this moment, replacing
                // the designer's 10000 ms.
                Timer1.Interval = timout_fenetre * 1000;
                Timer1.Enabled = true;
            }
            else
                Timer1.Enabled = false;

            // Both settings are converted to double and compared exactly. When they differ, the
            // apparent value's button is highlighted with a border width of 2, greyed partner, and
            // keeping the ratio is unchecked. When they are equal, the starting value's button is
            // highlighted instead and the checkbox keeps its designer state.
            if (Conversions.ToDouble(My.Settings.DPE_Cf_apparente) != Conversions.ToDouble(My.Settings.DPE_Cf_Depart))
            {
                RadioButton1.BackColor = Color.FromArgb(255, 120, 111);
                RadioButton1.FlatAppearance.BorderSize = 2;
                RadioButton1.FlatAppearance.BorderColor = Color.FromArgb(255, 120, 111);
                RadioButton2.BackColor = Color.Silver;
                ChkConserver_ratio.Checked = false;
            }
            else
            {
                RadioButton2.BackColor = Color.FromArgb(255, 120, 111);
                RadioButton2.FlatAppearance.BorderSize = 2;
                RadioButton2.FlatAppearance.BorderColor = Color.FromArgb(255, 120, 111);
                RadioButton1.BackColor = Color.Silver;
            }

            // The texts are set after the colors, and each value is formatted with "0.00".
            RadioButton1.Text = Strings.Format(My.Settings.DPE_Cf_apparente, "0.00");
            RadioButton2.Text = Strings.Format(My.Settings.DPE_Cf_Depart, "0.00");
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        // traduit les différentes boites de msgbox selon les langues.
        public void Traduction(C_Langue_Logiciel _Langue)
        {
            // An empty translation keeps the resource text already applied by InitializeComponent;
            // only non-empty strings replace button captions.
            if (_Langue.Msgbox_Btn_Annuler != "")
                Btn_Annuler.Text = _Langue.Msgbox_Btn_Annuler;

            if (_Langue.Msgbox_Btn_Valider != "")
                Btn_Valider.Text = _Langue.Msgbox_Btn_Valider;
        }

        /// <summary>
        /// Closing with an empty box puts back the integer default, for example 12 as "12.00". Any
        /// non-empty text is left exactly as typed, even if validation rejected it.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private void Input_FormClosing(object sender, FormClosingEventArgs e)
        {
            if (TextBox1.Text == "")
                TextBox1.Text = Strings.Format(TextBox1_original, "0.00");
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void Btn_Annuler_Click(object sender, EventArgs e)
        {
            // Example: with a default of "20" and no cancel value the box becomes "20.00"; with a
            // cancel value of "35" it becomes "35.00". The text is set before Close so a caller
            // can read it afterwards.
            if (TextBox2_original == 0)
                TextBox1.Text = Strings.Format(TextBox1_original, "0.00");
            else
                TextBox1.Text = Strings.Format(TextBox2_original, "0.00");
            // Close comes first, and the remaining lines still run on the closed form object.
            Close();
            // The calling form is re-enabled and its segment coordinate is restored from the Reg_
            // setting as an integer. Its letter field is cleared and the form is brought to the
            // front. The validate path only does the re-enabling.
            My.MyProject.Forms.ZFram_Chauffage_pourcent.Enabled = true;
            var withBlock = My.MyProject.Forms.ZFram_Chauffage_pourcent;
            withBlock.DE_coordoonnee_segment_caracteristique_demande_2 = Conversions.ToInteger(My.Settings.Reg_DE_coordonnee_segment_caracteristique_demande);
            withBlock.DE_lettre_a_remplacer = "";
            withBlock.Activate();
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void Btn_Valider_Click(object sender, EventArgs e)
        {
            // Valider_Click is also reached from the timer overload, so both paths share one
            // validation.
            Valider_Click();
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void Valider_Click()
        {
            // A coordinate of zero or less skips every write and goes to the else branch, which
            // only closes the form.
            if (My.MyProject.Forms.ZFram_Chauffage_pourcent.DE_coordoonnee_segment_caracteristique_demande_2 > 0)
            {
                // Three column offsets come from the coordinate: 20 gives i = 17, j = 8 and k = 5.
                // Only the DPE_4.3.1 branch uses them.
                int i = My.MyProject.Forms.ZFram_Chauffage_pourcent.DE_coordoonnee_segment_caracteristique_demande_2 - 3;
                int j = My.MyProject.Forms.ZFram_Chauffage_pourcent.DE_coordoonnee_segment_caracteristique_demande_2 - 12;
                int k = My.MyProject.Forms.ZFram_Chauffage_pourcent.DE_coordoonnee_segment_caracteristique_demande_2 - 15;

                // Only these exact strings are accepted: single digits, "." and multiples of ten
                // from 50 to 100. Anything else, such as "45" or "7.5", hits default, saves
                // nothing and leaves the dialog open.
                switch (TextBox1.Text)
                {
                    case "1":
                    case "2":
                    case "3":
                    case "4":
                    case "5":
                    case "6":
                    case "7":
                    case "8":
                    case "9":
                    case "0":
                    case ".":
                    case "50":
                    case "60":
                    case "70":
                    case "80":
                    case "90":
                    case "100":
                    {
                        // The raw text is copied into row 0 at the three columns, both in the
                        // form's array and in the settings array. The version is not DPE_22.1, so
                        // execution then also reaches the final else below and recomputes
                        // DPE_Cf_Depart.
                        if (My.Settings.DPE_Version == "DPE_4.3.1")
                        {
                            My.MyProject.Forms.FrmSaisie_Valeurs_envoie30.DE_val_chauf_ou_ECS_2[0, i] = TextBox1.Text;
                            My.MyProject.Forms.FrmSaisie_Valeurs_envoie30.DE_val_chauf_ou_ECS_2[0, j] = TextBox1.Text;
                            My.MyProject.Forms.FrmSaisie_Valeurs_envoie30.DE_val_chauf_ou_ECS_2[0, k] = TextBox1.Text;
                            My.Settings.Reg_DE_val_chauf_ou_ECS[0, i] = TextBox1.Text;
                            My.Settings.Reg_DE_val_chauf_ou_ECS[0, j] = TextBox1.Text;
                            My.Settings.Reg_DE_val_chauf_ou_ECS[0, k] = TextBox1.Text;
                        }

                        // Compares the version setting as an object with binary (case-sensitive)
                        // text comparison.
                        if (Conversions.ToBoolean(Operators.ConditionalCompareObjectEqual(My.Settings.DPE_Version, "DPE_22.1", false)))
                        {
                            // Selects the base of the formula below: 0 uses DPE_Cf_Depart, any
                            // other value uses DPE_Cf_apparente.
                            int e_ChkConserver_ratio;
                            // The ratio path needs the checkbox checked and a non-empty TextBox2.
                            // Both operands of & are simple reads, so evaluating both has no side
                            // effect.
                            if (ChkConserver_ratio.Checked & !string.IsNullOrEmpty(TextBox2.Text))
                            {
                                // si on conserve le ratio apparente, on recalcule la valeur de cf à partir du nouveau pourcentage.
                                if (Information.IsNumeric(TextBox2.Text) && Conversions.ToInteger(TextBox2.Text) >= 25 & Conversions.ToInteger(TextBox2.Text) <= 300)
                                {
                                    // The key is (percent / 100) raised to the emitter exponent
                                    // setting, matched against the constants by exact double
                                    // equality. For example, "100" gives 1.0 for any exponent,
                                    // which equals no case, so the default label is chosen.
                                    switch (Math.Pow(Conversions.ToInteger(TextBox2.Text) / 100d, Conversions.ToDouble(My.Settings.DPE_6_emetteur_exposant)))
                                    {
                                        case 1.249:
                                        {
                                            My.Settings.DPE_Regulation = "radiateur en fonte (sans robinet thermostatique), T haute >= 55 (fab. ELM LEBLANC 2000-2020)";
                                            break;
                                        }

                                        case 1.117:
                                        {
                                            My.Settings.DPE_Regulation = "plancher chauffant eau chaude";
                                            break;
                                        }

                                        case 0.989:
                                        {
                                            My.Settings.DPE_Regulation = "radiateur standard (sans robinet thermostatique) ou monotube (acier ou fonte) ou radiateur fonte (fab. ELM LEBLANC 1976-2000)";
                                            break;
                                        }

                                        case 0.983:
                                        {
                                            My.Settings.DPE_Regulation = "convecteur électriques a inertie fluide";
                                            break;
                                        }

                                        case 0.957:
                                        {
                                            My.Settings.DPE_Regulation = "radiateur alu (sans robinet thermostatique) ou monotube (alu)";
                                            break;
                                        }

                                        case 0.879:
                                        {
                                            My.Settings.DPE_Regulation = "radiateur standard (avec robinet thermostatique)";
                                            break;
                                        }

                                        case 0.836:
                                        {
                                            My.Settings.DPE_Regulation = "convecteur de chaleur de type \"grille ailette basse / hauteur sous cache\"";
                                            break;
                                        }

                                        case 0.833:
                                        {
                                            My.Settings.DPE_Regulation = "plancher electrique DTU 65.14 P1 ou P2";
                                            break;
                                        }

                                        case 0.823:
                                        {
                                            My.Settings.DPE_Regulation = "convecteur électriques a accumulation";
                                            break;
                                        }

                                        case 0.804:
                                        {
                                            My.Settings.DPE_Regulation = "radiateur monotube + robinet thermostatique modulant électronique ou chaudière basse température ou condensation";
                                            break;
                                        }

                                        case 0.802:
                                        {
                                            My.Settings.DPE_Regulation = "panneau rayonnant fabriqué après 1980 (IRFVB)";
                                            break;
                                        }

                                        case 0.789:
                                        {
                                            My.Settings.DPE_Regulation = "panneau rayonnant fabriqué entre 1980 et 1999 (FVB - CHPA)";
                                            break;
                                        }

                                        case 0.767:
                                        {
                                            My.Settings.DPE_Regulation = "convecteur de chaleur de type \"grille ailette haute / longueur sous cache\"";
                                            break;
                                        }

                                        case 0.752:
                                        {
                                            My.Settings.DPE_Regulation = "vertuel/fictif (PDI...)";
                                            break;
                                        }

                                        case 0.732:
                                        {
                                            My.Settings.DPE_Regulation = "plancher chauffant eau chaude + robinet thermostatique modulant électronique ou chaudière basse température ou condensation";
                                            break;
                                        }

                                        case 0.700:
                                        {
                                            My.Settings.DPE_Regulation = "plancher electrique DTU_65.14 P3 (régulation type 1)";
                                            break;
                                        }

                                        case 0.668:
                                        {
                                            My.Settings.DPE_Regulation = "plancher electrique DTU 65.14 P3 (régulation type 2 ou 3)";
                                            break;
                                        }

                                        case 0.576:
                                        {
                                            My.Settings.DPE_Regulation = "radiateur monotube + robinet thermostatique 1 allure";
                                            break;
                                        }

                                        case 0.536:
                                        {
                                            My.Settings.DPE_Regulation = "plancher chauffant eau chaude + robinet thermostatique 1 allure";
                                            break;
                                        }

                                        // Any result not exactly equal to a listed constant marks
                                        // the Cf as set by the user.
                                        default:
                                        {
                                            My.Settings.DPE_Regulation = "Cf fixé par l'utilisateur";
                                            break;
                                        }
                                    }

                                    // The starting Cf is reset to the apparent value, then the
                                    // settings are saved and the list form is refreshed. Within
                                    // this method the Save comes before the percentage is applied
                                    // below, so the final DPE_Cf_Depart is assigned after saving.
                                    My.Settings.DPE_Cf_Depart = Conversions.ToString(My.Settings.DPE_Cf_apparente);
                                    My.Settings.Save();
                                    My.MyProject.Forms.ZFram_List_SSousSysteme.affiche_variable();
                                }

                                // Choosing the DPE_Cf_Depart base after the reset above scales the
                                // apparent value. If TextBox2 was out of range, the reset did not
                                // run and the old starting value is scaled instead.
                                e_ChkConserver_ratio = 0;
                            }
                            else
                            {
                                // conversion directe pour les emetteurs en 2021 uniquement
                                e_ChkConserver_ratio = (int)Conversion.Val(TextBox1.Text);
                            }

                            // Outside the ratio path the selector is the integer of TextBox1, so
                            // "0" and "." use DPE_Cf_Depart and every other accepted text uses
                            // DPE_Cf_apparente. Example: text "80" with an apparent value of 1.5
                            // gives 80 × 1.5 / 100 = 1.2, stored as a string.
                            if (e_ChkConserver_ratio == 0)
                                My.Settings.DPE_Cf_Depart = Conversions.ToString((int)Conversion.Val(TextBox1.Text) * Conversions.ToDouble(My.Settings.DPE_Cf_Depart) / 100d);
                            else
                                My.Settings.DPE_Cf_Depart = Conversions.ToString((int)Conversion.Val(TextBox1.Text) * Conversions.ToDouble(My.Settings.DPE_Cf_apparente) / 100d);
                        }
                        else
                        {
                            // Versions other than DPE_22.1, DPE_4.3.1 included, scale the apparent
                            // value: "50" with an apparent value of 2 stores "1".
                            My.Settings.DPE_Cf_Depart = Conversions.ToString((int)Conversion.Val(TextBox1.Text) * Conversions.ToDouble(My.Settings.DPE_Cf_apparente) / 100d);
                        }
                        // The form closes only for accepted text. The calling form is re-enabled
                        // but, unlike on cancel, not activated and its fields are not reset.
                        Close();
                        My.MyProject.Forms.ZFram_Chauffage_pourcent.Enabled = true;
                        break;
                    }

                    default:
                    {
                        break;
                    }
                }
            }
            else
            {
                // ce else de normalement jamais arrivé ici mais on ferme le programme car il y a une incohérence quelque part
                Close();
            }
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void TextBox1_KeyDown(object sender, KeyEventArgs e)
        {
            // Numpad Multiply, Subtract and Divide, top-row digits D0 to D9, OemPeriod, Oemplus,
            // Return, Escape, Delete and Back are mapped. Numpad digits and Add are not listed, so
            // they fall to default.
            switch (e.KeyCode)
            {
                case Keys.Multiply:
                    {
                        // Passing the keypad button as the sender lets cmdBtn_Click recognise it
                        // by reference; the EventArgs carry no data.
                        cmdBtn_Click(_Btn_CalMult, new EventArgs());
                        break;
                    }

                case Keys.Subtract:
                    {
                        cmdBtn_Click(_Btn_CalMoins, new EventArgs());
                        break;
                    }

                case Keys.D2:
                    {
                        cmdBtn_Click(_Btn_Cal2, new EventArgs());
                        break;
                    }

                case Keys.D3:
                    {
                        cmdBtn_Click(_Btn_Cal3, new EventArgs());
                        break;
                    }

                case Keys.Return:
                    {
                        // Return is routed to the keypad OK button (index 19), not to Btn_Valider.
                        cmdBtn_Click(_Btn_CalOK, new EventArgs());
                        break;
                    }

                case Keys.D7:
                    {
                        cmdBtn_Click(_Btn_Cal7, new EventArgs());
                        break;
                    }

                case Keys.Escape:
                    {
                        // Escape runs the cancel handler directly, bypassing the keypad.
                        Btn_Annuler_Click(Btn_Annuler, new EventArgs());
                        break;
                    }

                case Keys.D8:
                    {
                        cmdBtn_Click(_Btn_Cal8, new EventArgs());
                        break;
                    }

                case Keys.OemPeriod:
                    {
                        cmdBtn_Click(_Btn_CalVirgule, new EventArgs());
                        break;
                    }

                case Keys.Oemplus:
                    {
                        cmdBtn_Click(_Btn_CalPlus, new EventArgs());
                        break;
                    }

                case Keys.Divide:
                    {
                        cmdBtn_Click(_Btn_CalDiv, new EventArgs());
                        break;
                    }

                case Keys.D0:
                    {
                        cmdBtn_Click(_Btn_Cal0, new EventArgs());
                        break;
                    }

                case Keys.D1:
                    {
                        cmdBtn_Click(_Btn_Cal1, new EventArgs());
                        break;
                    }

                case Keys.D4:
                    {
                        cmdBtn_Click(_Btn_Cal4, new EventArgs());
                        break;
                    }

                case Keys.D5:
                    {
                        cmdBtn_Click(_Btn_Cal5, new EventArgs());
                        break;
                    }

                case Keys.D6:
                    {
                        cmdBtn_Click(_Btn_Cal6, new EventArgs());
                        break;
                    }

                case Keys.D9:
                    {
                        cmdBtn_Click(_Btn_Cal9, new EventArgs());
                        break;
                    }

                // Delete and Back both route to _Btn_CalEff, which cmdBtn_Click turns into
                // cmdBtn_Fn(0).
                case Keys.Delete:
                case Keys.Back:
                    {
                        cmdBtn_Click(_Btn_CalEff, new EventArgs());
                        break;
                    }

                default:
                    {
                        // Unmapped keys return before the flags below are set, so the TextBox
                        // handles them normally.
                        return;
                    }
            }

            // For mapped keys, Handled and SuppressKeyPress keep the TextBox from also inserting
            // the character, so the key acts only through the keypad handler.
            e.Handled = true;
            e.SuppressKeyPress = true;
        }

        /// <summary>
        /// Maps each keypad button to a fixed short index for cmdBtn_Fn; the indexes are not
        /// consecutive. _Btn_CalEff is absent because cmdBtn_Click handles it, and a sender
        /// matching no button returns without any call.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private void cmdBtn_fn_Click(object Sender, EventArgs eventArgs)
        {
            short Index;
            if (Sender == _Btn_CalVirgule)
                Index = 1;
            else if (Sender == _Btn_Cal0)
                Index = 8;
            else if (Sender == _Btn_Cal3)
                Index = 11;
            else if (Sender == _Btn_Cal6)
                Index = 12;
            else if (Sender == _Btn_Cal9)
                Index = 13;
            else if (Sender == _Btn_Cal2)
                Index = 14;
            else if (Sender == _Btn_Cal5)
                Index = 15;
            else if (Sender == _Btn_Cal1)
                Index = 16;
            else if (Sender == _Btn_Cal4)
                Index = 17;
            else if (Sender == _Btn_Cal8)
                Index = 18;
            else if (Sender == _Btn_CalOK)
                Index = 19;
            else if (Sender == _Btn_Cal7)
                Index = 20;
            else if (Sender == _Btn_CalSupp)
                Index = 21;
            else if (Sender == _Btn_CalDiv)
                Index = 22;
            else if (Sender == _Btn_CalParouv)
                Index = 25;
            else if (Sender == _Btn_CalParferm)
                Index = 26;
            else if (Sender == _Btn_CalMoins)
                Index = 27;
            else if (Sender == _Btn_CalPlus)
                Index = 28;
            else if (Sender == _Btn_CalMult)
                Index = 29;
            else
                return;

            cmdBtn_Fn(Index);
        }

        /// <summary>
        /// Shared Click handler for every keypad button and for the keys routed from
        /// TextBox1_KeyDown. It is public, so other code can press a keypad button by passing one
        /// of the button properties.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public void cmdBtn_Click(object Sender, EventArgs eventArgs)
        {
            if (Sender != _Btn_CalEff)
            {
                cmdBtn_fn_Click(Sender, eventArgs);
                return;
            }

            cmdBtn_Fn(0);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void TextBox1_MouseDown(object sender, MouseEventArgs e)
        {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void TextBox2_MouseDown(object sender, MouseEventArgs e)
        {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void TextBox1_TextChanged(object sender, EventArgs e)
        {
            // Removes every "+" unless the text contains "112". For example, "5+3" becomes "53"
            // with the caret at position 2, while "112+" is left as it is. Assigning Text raises
            // TextChanged again, but that second pass finds no "+" and changes nothing.
            if (Strings.InStr(TextBox1.Text, "+") > 0 & Strings.InStr(TextBox1.Text, "112") == 0)
            {
                _modif_en_cours = true;
                TextBox1.Text = Strings.Replace(TextBox1.Text, "+", "", 1, -1, CompareMethod.Binary);
                TextBox1.SelectionStart = Strings.Len(TextBox1.Text);
                _modif_en_cours = false;
            }
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void TextBox2_TextChanged(object sender, EventArgs e)
        {
            // Same rule for TextBox2: "+" signs are stripped unless "112" is present, and the
            // caret moves to the end.
            if (Strings.InStr(TextBox2.Text, "+") > 0 & Strings.InStr(TextBox2.Text, "112") == 0)
            {
                _modif_en_cours = true;
                TextBox2.Text = Strings.Replace(TextBox2.Text, "+", "", 1, -1, CompareMethod.Binary);
                TextBox2.SelectionStart = Strings.Len(TextBox2.Text);
                _modif_en_cours = false;
            }
        }

        /// <summary>
        /// When this runs after the constructor, both originals are replaced by the boxes' current
        /// integer contents. TextBox2_original then comes from TextBox2's text rather than from the
        /// cancel argument.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private void Frm_Message_box_Load(object sender, EventArgs e)
        {
            // This replaces the values stored by the constructor with the parsed integer
            // contents. Conversions.ToInteger throws if either box is empty or not an integer.
            TextBox1_original = Conversions.ToInteger(TextBox1.Text);
            TextBox2_original = Conversions.ToInteger(TextBox2.Text);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void Timer1_Tick(object sender, EventArgs e)
        {
            Button _sender;
            // A tick acts only when either button's BackColor equals one of two exact ARGB colors.
            // With the designer's SystemColors.ButtonFace on both buttons, no comparison matches
            // and ticks do nothing. The | operator evaluates all four tests.
            if ((Btn_Valider.BackColor == Color.FromArgb(10, 255, 10)) | (Btn_Valider.BackColor == Color.FromArgb(255, 120, 111)) | (Btn_Annuler.BackColor == Color.FromArgb(10, 255, 10)) | (Btn_Annuler.BackColor == Color.FromArgb(255, 120, 111)))
            {
                // The timer stays enabled, so if validation rejects the text the same attempt
                // repeats on every interval.
                _sender = this._Btn_CalOK;
                Timer1_Tick(ref _sender);
            }
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void Timer1_Tick(ref Button _sender)
        {
            Valider_Click();
        }
    }
}
