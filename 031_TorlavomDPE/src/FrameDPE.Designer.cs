using System.Windows.Forms;
using VIBlend.WinForms.Controls;

namespace Torlavo.mDPE
{
    // The designer part of FrameDPE: the window with its main tabs (management, building,
    // recommendations, detailed results), the grid of the building's components, the button of the
    // thermal bridges and the result tab with the energy and CO2 labels.
    internal partial class FrameDPE
    {
        private void InitializeComponent()
        {
            components = new System.ComponentModel.Container();
            _VtabCtrlDpe = new vTabControl { Name = "VtabCtrlDpe", Dock = DockStyle.Fill };
            _VTabPageGestion = new vTabPage { Name = "VTabPageGestion", Text = "Gestion" };
            _VTabPageParamBati = new vTabPage { Name = "VTabPageParamBati", Text = "Bâtiment" };
            _VTabPageRecommandations = new vTabPage { Name = "VTabPageRecommandations", Text = "Recommandations" };
            _VTabPageResultDetail = new vTabPage { Name = "VTabPageResultDetail", Text = "Résultats" };
            _VTab_autres_info = new vTabPage { Name = "VTab_autres_info", Text = "Autres informations" };
            _Grp_composants_batiment = new GroupBox { Name = "Grp_composants_batiment", Dock = DockStyle.Fill };
            _DTGVComposantDPE = new DataGridView { Name = "DTGVComposantDPE", Dock = DockStyle.Fill, AllowUserToAddRows = false };
            _VTabResultats = new vTabControl { Name = "VTabResultats", Dock = DockStyle.Fill };
            _VTabResultatsPageEtiquettes = new vTabPage { Name = "VTabResultatsPageEtiquettes", Text = "Etiquettes" };
            _VTabResultatsPageResultats = new vTabPage { Name = "VTabResultatsPageResultats", Text = "Résultats" };
            _PictureEnergie_resume = new PictureBox { Name = "PictureEnergie_resume", Dock = DockStyle.Left, Width = 300 };
            _PictureCO2_resume = new PictureBox { Name = "PictureCO2_resume", Dock = DockStyle.Fill };
            btnPont = new vButton { Name = "btnPont", Text = "Ponts thermiques", Dock = DockStyle.Top };
            SuspendLayout();

            _Grp_composants_batiment.Controls.Add(_DTGVComposantDPE);
            _VTabPageParamBati.Controls.Add(_Grp_composants_batiment);
            _VTabPageParamBati.Controls.Add(btnPont);
            _VTabResultatsPageEtiquettes.Controls.Add(_PictureCO2_resume);
            _VTabResultatsPageEtiquettes.Controls.Add(_PictureEnergie_resume);
            _VTabResultats.TabPages.Add(_VTabResultatsPageEtiquettes);
            _VTabResultats.TabPages.Add(_VTabResultatsPageResultats);
            _VTabPageResultDetail.Controls.Add(_VTabResultats);
            _VtabCtrlDpe.TabPages.Add(_VTabPageGestion);
            _VtabCtrlDpe.TabPages.Add(_VTabPageParamBati);
            _VtabCtrlDpe.TabPages.Add(_VTabPageRecommandations);
            _VtabCtrlDpe.TabPages.Add(_VTabPageResultDetail);
            _VtabCtrlDpe.TabPages.Add(_VTab_autres_info);
            Controls.Add(_VtabCtrlDpe);
            Name = "FrameDPE";
            Text = "DPE";
            ClientSize = new System.Drawing.Size(1000, 700);
            ResumeLayout(false);
        }
    }
}
