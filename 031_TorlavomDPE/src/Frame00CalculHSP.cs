/*
 * Runs a dialog in which the user lists rooms, each with a surface and a ceiling height, and gets
 * their surface-weighted average height. Adding or deleting a grid row calls Calculer_HSP, which
 * rereads every row, stores the result in HSP_ponderee and shows it to two decimals. Selecting
 * closes the form with OK, after which the caller can read HSP_ponderee.
 */
using System.ComponentModel;
using System.Windows.Forms;


namespace Torlavo.mDPE
{
    class Frame00CalculHSP : Form
    {
        private IContainer components;

        internal DataGridView Dtgv_CalculHSP;
        internal Button Btn_selectionner;
        internal Label Label1;
        internal Label Label2;
        internal Label Lbl_total_pondere_HSP;
        internal TextBox Txt_Surface;
        internal TextBox Txt_HSP;
        internal Button Btn_Ajouter;
        internal Button Btn_import_Carrez;
        internal TextBox Txt_Local;
        internal DataGridViewTextBoxColumn DtgvLocal;
        internal DataGridViewTextBoxColumn DtgvSurface;
        internal DataGridViewTextBoxColumn DtgvHSP;
        internal DataGridViewImageColumn DtgvSupp;

        public Frame00CalculHSP()
        {
            // Handlers are attached after InitializeComponent because the controls are only
            // created there.
            InitializeComponent();
            Btn_Ajouter.Click += Btn_Ajouter_Click;
            Btn_selectionner.Click += Btn_selectionner_Click;
            Dtgv_CalculHSP.CellClick += Dtgv_CalculHSP_CellClick;
        }

        /// <summary>
        /// The ceiling height of the rooms entered, weighted by their surfaces: sum of S × HSP over
        /// sum of S (0 while no room is entered).
        /// </summary>
        internal double HSP_ponderee { get; private set; }

        // A room is added when its surface and height are numbers; the entries are then emptied.
        private void Btn_Ajouter_Click(object sender, System.EventArgs e)
        {
            // Commas become dots before an invariant parse, so 2,5 and 2.5 both give 2.5; if
            // either box fails to parse, nothing is added and the entries stay as typed.
            if (!double.TryParse(Txt_Surface.Text.Replace(',', '.'), System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture, out double surface)
                || !double.TryParse(Txt_HSP.Text.Replace(',', '.'), System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture, out double hsp))
                return;
            // The cells get boxed doubles in column order, which Calculer_HSP relies on when it
            // unboxes them.
            Dtgv_CalculHSP.Rows.Add(Txt_Local.Text, surface, hsp);
            Txt_Local.Text = Txt_Surface.Text = Txt_HSP.Text = "";
            Calculer_HSP();
        }

        // A click in the last column removes the room.
        private void Dtgv_CalculHSP_CellClick(object sender, DataGridViewCellEventArgs e)
        {
            // A row index of -1 means the header was clicked.
            if (e.RowIndex < 0 || e.ColumnIndex != DtgvSupp.Index) return;
            Dtgv_CalculHSP.Rows.RemoveAt(e.RowIndex);
            Calculer_HSP();
        }

        private void Calculer_HSP()
        {
            double surfaces = 0, volumes = 0;
            foreach (DataGridViewRow ligne in Dtgv_CalculHSP.Rows)
            {
                // The grid's placeholder row has empty cells, and unboxing them to double would
                // throw.
                if (ligne.IsNewRow) continue;
                surfaces += (double)ligne.Cells[DtgvSurface.Index].Value;
                // For 10 m² at 2.5 and 20 m² at 3.0, surfaces is 30 and volumes is 85, giving
                // 2.83.
                volumes += (double)ligne.Cells[DtgvSurface.Index].Value * (double)ligne.Cells[DtgvHSP.Index].Value;
            }
            // With no rows the division would be 0/0, giving NaN, so 0 is used instead.
            HSP_ponderee = surfaces == 0 ? 0 : volumes / surfaces;
            Lbl_total_pondere_HSP.Text = HSP_ponderee.ToString("0.00");
        }

        private void Btn_selectionner_Click(object sender, System.EventArgs e)
        {
            DialogResult = DialogResult.OK;
            Close();
        }

        protected override void Dispose(bool disposing)
        {
            try
            {
                if (disposing && components != null)
                {
                    components.Dispose();
                }
            }
            finally
            {
                base.Dispose(disposing);
            }
        }

        private void InitializeComponent()
        {
            this.Dtgv_CalculHSP = new DataGridView();
            this.DtgvLocal = new DataGridViewTextBoxColumn();
            this.DtgvSurface = new DataGridViewTextBoxColumn();
            this.DtgvHSP = new DataGridViewTextBoxColumn();
            this.DtgvSupp = new DataGridViewImageColumn();
            this.Btn_selectionner = new Button();
            this.Label1 = new Label();
            this.Label2 = new Label();
            this.Lbl_total_pondere_HSP = new Label();
            this.Txt_Surface = new TextBox();
            this.Txt_HSP = new TextBox();
            this.Btn_Ajouter = new Button();
            this.Btn_import_Carrez = new Button();
            this.Txt_Local = new TextBox();
            ((ISupportInitialize)this.Dtgv_CalculHSP).BeginInit();
            this.SuspendLayout();

            this.Dtgv_CalculHSP.Columns.AddRange(new DataGridViewColumn[] { this.DtgvLocal, this.DtgvSurface, this.DtgvHSP, this.DtgvSupp });
            this.Dtgv_CalculHSP.Location = new System.Drawing.Point(12, 12);
            this.Dtgv_CalculHSP.Name = "Dtgv_CalculHSP";
            this.Dtgv_CalculHSP.Size = new System.Drawing.Size(460, 200);
            this.DtgvLocal.Name = "DtgvLocal";
            this.DtgvSurface.Name = "DtgvSurface";
            this.DtgvHSP.Name = "DtgvHSP";
            this.DtgvSupp.Name = "DtgvSupp";
            this.Btn_selectionner.Location = new System.Drawing.Point(354, 284);
            this.Btn_selectionner.Name = "Btn_selectionner";
            this.Btn_selectionner.Size = new System.Drawing.Size(100, 24);
            this.Btn_selectionner.Text = "Sélectionner";
            this.Label1.Location = new System.Drawing.Point(54, 254);
            this.Label1.Name = "Label1";
            this.Label1.Size = new System.Drawing.Size(100, 20);
            this.Label2.Location = new System.Drawing.Point(154, 254);
            this.Label2.Name = "Label2";
            this.Label2.Size = new System.Drawing.Size(100, 20);
            this.Lbl_total_pondere_HSP.Location = new System.Drawing.Point(254, 254);
            this.Lbl_total_pondere_HSP.Name = "Lbl_total_pondere_HSP";
            this.Lbl_total_pondere_HSP.Size = new System.Drawing.Size(100, 20);
            this.Txt_Surface.Location = new System.Drawing.Point(154, 220);
            this.Txt_Surface.Name = "Txt_Surface";
            this.Txt_Surface.Size = new System.Drawing.Size(100, 20);
            this.Txt_HSP.Location = new System.Drawing.Point(254, 220);
            this.Txt_HSP.Name = "Txt_HSP";
            this.Txt_HSP.Size = new System.Drawing.Size(100, 20);
            this.Btn_Ajouter.Location = new System.Drawing.Point(354, 218);
            this.Btn_Ajouter.Name = "Btn_Ajouter";
            this.Btn_Ajouter.Size = new System.Drawing.Size(100, 24);
            this.Btn_Ajouter.Text = "Ajouter";
            this.Btn_import_Carrez.Location = new System.Drawing.Point(54, 284);
            this.Btn_import_Carrez.Name = "Btn_import_Carrez";
            this.Btn_import_Carrez.Size = new System.Drawing.Size(200, 24);
            this.Btn_import_Carrez.Text = "Import Carrez";
            this.Txt_Local.Location = new System.Drawing.Point(54, 220);
            this.Txt_Local.Name = "Txt_Local";
            this.Txt_Local.Size = new System.Drawing.Size(100, 20);

            this.Controls.Add(this.Dtgv_CalculHSP);
            this.Controls.Add(this.Btn_selectionner);
            this.Controls.Add(this.Label1);
            this.Controls.Add(this.Label2);
            this.Controls.Add(this.Lbl_total_pondere_HSP);
            this.Controls.Add(this.Txt_Surface);
            this.Controls.Add(this.Txt_HSP);
            this.Controls.Add(this.Btn_Ajouter);
            this.Controls.Add(this.Btn_import_Carrez);
            this.Controls.Add(this.Txt_Local);
            this.ClientSize = new System.Drawing.Size(484, 320);
            this.Name = "Frame00CalculHSP";

            ((ISupportInitialize)this.Dtgv_CalculHSP).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();
        }
    }
}
