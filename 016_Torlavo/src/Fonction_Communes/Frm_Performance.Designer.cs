using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Runtime.CompilerServices;
using System.Windows.Forms;
using Microsoft.VisualBasic.CompilerServices;

namespace Torlavo.Fonction_Communes
{
    [global::Microsoft.VisualBasic.CompilerServices.DesignerGenerated()]
    internal partial class Frm_Performance : Form
    {
        private System.ComponentModel.IContainer components;

        [AccessedThroughProperty("DataGridView1")]
        private DataGridView _DataGridView1;

        [AccessedThroughProperty("Button1")]
        private Button _Button1;

        [AccessedThroughProperty("Procedure")]
        private DataGridViewTextBoxColumn _Procedure;

        [AccessedThroughProperty("Nb_lancement")]
        private DataGridViewTextBoxColumn _Nb_lancement;

        [AccessedThroughProperty("Duree")]
        private DataGridViewTextBoxColumn _Duree;

        [AccessedThroughProperty("Duree_Max")]
        private DataGridViewTextBoxColumn _Duree_Max;

        [AccessedThroughProperty("Moyen")]
        private DataGridViewTextBoxColumn _Moyen;

        [AccessedThroughProperty("Duree_Min")]
        private DataGridViewTextBoxColumn _Duree_Min;

        [AccessedThroughProperty("Button2")]
        private Button _Button2;

        [AccessedThroughProperty("Btn_Excel")]
        private Button _Btn_Excel;

        [MethodImpl(MethodImplOptions.NoInlining)]
        [DebuggerNonUserCode]
        protected override void Dispose(bool disposing)
        {
            try
            {
                if (disposing && this.components != null)
                    this.components.Dispose();
            }
            finally
            {
                base.Dispose(disposing);
            }
        }

        
        [MethodImpl(MethodImplOptions.NoInlining)]
        [DebuggerStepThrough]
        private void InitializeComponent()
        {
            this.DataGridView1 = new System.Windows.Forms.DataGridView();
            this.Button1 = new System.Windows.Forms.Button();
            this.Procedure = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.Nb_lancement = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.Duree = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.Duree_Max = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.Moyen = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.Duree_Min = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.Button2 = new System.Windows.Forms.Button();
            this.Btn_Excel = new System.Windows.Forms.Button();
            ((System.ComponentModel.ISupportInitialize)this.DataGridView1).BeginInit();
            this.SuspendLayout();
            this.DataGridView1.AllowUserToAddRows = false;
            this.DataGridView1.Columns.AddRange(new DataGridViewColumn[] { this.Procedure, this.Nb_lancement, this.Duree, this.Duree_Max, this.Moyen, this.Duree_Min });
            this.DataGridView1.Dock = DockStyle.Fill;
            this.DataGridView1.Name = "DataGridView1";
            this.Procedure.Name = "Procedure";
            this.Nb_lancement.Name = "Nb_lancement";
            this.Duree.Name = "Duree";
            this.Duree_Max.Name = "Duree_Max";
            this.Moyen.Name = "Moyen";
            this.Duree_Min.Name = "Duree_Min";
            this.Button1.Dock = DockStyle.Bottom;
            this.Button1.Name = "Button1";
            this.Button2.Dock = DockStyle.Bottom;
            this.Button2.Name = "Button2";
            this.Btn_Excel.Dock = DockStyle.Bottom;
            this.Btn_Excel.Name = "Btn_Excel";
            this.Controls.Add(this.DataGridView1);
            this.Controls.Add(this.Button1);
            this.Controls.Add(this.Button2);
            this.Controls.Add(this.Btn_Excel);
            this.Name = "Frm_Performance";
            ((System.ComponentModel.ISupportInitialize)this.DataGridView1).EndInit();
            this.ResumeLayout(false);
        }

        internal virtual DataGridView DataGridView1
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get { return this._DataGridView1; }
            [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
            set
            {
                DataGridViewCellEventHandler contentClick = new DataGridViewCellEventHandler(this.DataGridView1_CellContentClick);
                DataGridViewCellEventHandler doubleClick = new DataGridViewCellEventHandler(this.DataGridView1_CellDoubleClick);
                if (this._DataGridView1 != null)
                {
                    this._DataGridView1.CellContentClick -= contentClick;
                    this._DataGridView1.CellDoubleClick -= doubleClick;
                }
                this._DataGridView1 = value;
                if (this._DataGridView1 != null)
                {
                    this._DataGridView1.CellContentClick += contentClick;
                    this._DataGridView1.CellDoubleClick += doubleClick;
                }
            }
        }

        internal virtual Button Button1
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get { return this._Button1; }
            [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
            set
            {
                EventHandler handler = new EventHandler(this.Button1_Click);
                if (this._Button1 != null)
                    this._Button1.Click -= handler;
                this._Button1 = value;
                if (this._Button1 != null)
                    this._Button1.Click += handler;
            }
        }

        internal virtual DataGridViewTextBoxColumn Procedure
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get { return this._Procedure; }
            [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
            set { this._Procedure = value; }
        }

        internal virtual DataGridViewTextBoxColumn Nb_lancement
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get { return this._Nb_lancement; }
            [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
            set { this._Nb_lancement = value; }
        }

        internal virtual DataGridViewTextBoxColumn Duree
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get { return this._Duree; }
            [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
            set { this._Duree = value; }
        }

        internal virtual DataGridViewTextBoxColumn Duree_Max
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get { return this._Duree_Max; }
            [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
            set { this._Duree_Max = value; }
        }

        internal virtual DataGridViewTextBoxColumn Moyen
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get { return this._Moyen; }
            [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
            set { this._Moyen = value; }
        }

        internal virtual DataGridViewTextBoxColumn Duree_Min
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get { return this._Duree_Min; }
            [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
            set { this._Duree_Min = value; }
        }

        internal virtual Button Button2
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get { return this._Button2; }
            [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
            set
            {
                EventHandler handler = new EventHandler(this.Button2_Click);
                if (this._Button2 != null)
                    this._Button2.Click -= handler;
                this._Button2 = value;
                if (this._Button2 != null)
                    this._Button2.Click += handler;
            }
        }

        internal virtual Button Btn_Excel
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get { return this._Btn_Excel; }
            [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
            set
            {
                EventHandler handler = new EventHandler(this.Btn_Excel_Click);
                if (this._Btn_Excel != null)
                    this._Btn_Excel.Click -= handler;
                this._Btn_Excel = value;
                if (this._Btn_Excel != null)
                    this._Btn_Excel.Click += handler;
            }
        }
    }
}
