namespace Torlavo.lib.Impression
{
    [Microsoft.VisualBasic.CompilerServices.DesignerGenerated()]
    partial class Frm_Impression_Directe : System.Windows.Forms.Form
    {
        [System.Diagnostics.DebuggerNonUserCode()]
        protected override void Dispose(bool disposing)
        {
            base.Dispose(disposing);
        }
        private System.ComponentModel.IContainer components;

        [System.Diagnostics.DebuggerStepThrough()]
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            this.ImgLst = new System.Windows.Forms.ImageList(this.components);
            this.ImgLstPetit = new System.Windows.Forms.ImageList(this.components);
            this.Timer1 = new System.Windows.Forms.Timer(this.components);
            this.Imglstgrd = new System.Windows.Forms.ImageList(this.components);
            this.ImageLMoy = new System.Windows.Forms.ImageList(this.components);
            this.ImgLstTree = new System.Windows.Forms.ImageList(this.components);
            this.PnlMsg_Impression_en_cours = new System.Windows.Forms.Panel();
            this.SuspendLayout();
            //
            // PnlMsg_Impression_en_cours
            //
            this.PnlMsg_Impression_en_cours.Name = "PnlMsg_Impression_en_cours";
            this.PnlMsg_Impression_en_cours.Visible = false;
            //
            // Frm_Impression_Directe
            //
            this.Controls.Add(this.PnlMsg_Impression_en_cours);
            this.Name = "Frm_Impression_Directe";
            this.Load += new System.EventHandler(this.Frm_Impression_Load);
            this.Activated += new System.EventHandler(this.Frm_Impression_Activated);
            this.FormClosed += new System.Windows.Forms.FormClosedEventHandler(this.Frm_Impression_FormClosed);
            this.ResumeLayout(false);
        }

        private System.Windows.Forms.ImageList _ImgLst;
        private System.Windows.Forms.ImageList _ImgLstPetit;
        private System.Windows.Forms.Timer _Timer1;
        private System.Windows.Forms.ImageList _Imglstgrd;
        private System.Windows.Forms.ImageList _ImageLMoy;
        private System.Windows.Forms.ImageList _ImgLstTree;
        private System.Windows.Forms.Panel _PnlMsg_Impression_en_cours;

        internal virtual System.Windows.Forms.ImageList ImgLst { get { return _ImgLst; } set { _ImgLst = value; } }
        internal virtual System.Windows.Forms.ImageList ImgLstPetit { get { return _ImgLstPetit; } set { _ImgLstPetit = value; } }
        internal virtual System.Windows.Forms.Timer Timer1 { get { return _Timer1; } set { _Timer1 = value; } }
        internal virtual System.Windows.Forms.ImageList Imglstgrd { get { return _Imglstgrd; } set { _Imglstgrd = value; } }
        internal virtual System.Windows.Forms.ImageList ImageLMoy { get { return _ImageLMoy; } set { _ImageLMoy = value; } }
        internal virtual System.Windows.Forms.ImageList ImgLstTree { get { return _ImgLstTree; } set { _ImgLstTree = value; } }
        internal virtual System.Windows.Forms.Panel PnlMsg_Impression_en_cours { get { return _PnlMsg_Impression_en_cours; } set { _PnlMsg_Impression_en_cours = value; } }
    }
}
