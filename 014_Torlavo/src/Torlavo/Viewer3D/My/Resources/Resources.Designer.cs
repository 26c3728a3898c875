namespace Torlavo.Viewer3D.My.Resources
{
    using System.ComponentModel;
    using System.Diagnostics;
    using System.Resources;
    using System.Globalization;

    [DebuggerNonUserCode]
    [System.CodeDom.Compiler.GeneratedCode("System.Resources.Tools.StronglyTypedResourceBuilder", "17.0.0.0")]
    [Microsoft.VisualBasic.HideModuleName]
    internal static class Resources
    {
        private static ResourceManager resourceMan;
        private static CultureInfo resourceCulture;

        [EditorBrowsable(EditorBrowsableState.Advanced)]
        internal static ResourceManager ResourceManager
        {
            get
            {
                if (resourceMan == null)
                {
                    resourceMan = new ResourceManager("Torlavo.Viewer3D.Resources", typeof(Resources).Assembly);
                }
                return resourceMan;
            }
        }

        [EditorBrowsable(EditorBrowsableState.Advanced)]
        internal static CultureInfo Culture
        {
            get => resourceCulture;
            set => resourceCulture = value;
        }

        internal static System.Drawing.Bitmap ceiling =>
            (System.Drawing.Bitmap)ResourceManager.GetObject("ceiling", resourceCulture);

        internal static System.Drawing.Bitmap Double_Port_coulissante =>
            (System.Drawing.Bitmap)ResourceManager.GetObject("Double_Port_coulissante", resourceCulture);

        internal static System.Drawing.Bitmap double_porte_battante =>
            (System.Drawing.Bitmap)ResourceManager.GetObject("double_porte_battante", resourceCulture);

        internal static System.Drawing.Bitmap embrasure =>
            (System.Drawing.Bitmap)ResourceManager.GetObject("embrasure", resourceCulture);

        internal static System.Drawing.Bitmap fenetre =>
            (System.Drawing.Bitmap)ResourceManager.GetObject("fenetre", resourceCulture);

        internal static System.Drawing.Bitmap Floor =>
            (System.Drawing.Bitmap)ResourceManager.GetObject("Floor", resourceCulture);

        internal static System.Drawing.Bitmap fond =>
            (System.Drawing.Bitmap)ResourceManager.GetObject("fond", resourceCulture);

        internal static System.Drawing.Bitmap garage_bascule =>
            (System.Drawing.Bitmap)ResourceManager.GetObject("garage_bascule", resourceCulture);

        internal static System.Drawing.Bitmap porte_coulissante =>
            (System.Drawing.Bitmap)ResourceManager.GetObject("porte_coulissante", resourceCulture);

        internal static System.Drawing.Bitmap porte_D =>
            (System.Drawing.Bitmap)ResourceManager.GetObject("porte_D", resourceCulture);

        internal static System.Drawing.Bitmap porte_G =>
            (System.Drawing.Bitmap)ResourceManager.GetObject("porte_G", resourceCulture);

        internal static System.Drawing.Bitmap sol_sombre =>
            (System.Drawing.Bitmap)ResourceManager.GetObject("sol_sombre", resourceCulture);

        internal static System.Drawing.Bitmap texture_bois =>
            (System.Drawing.Bitmap)ResourceManager.GetObject("texture_bois", resourceCulture);

        internal static System.Drawing.Bitmap walls =>
            (System.Drawing.Bitmap)ResourceManager.GetObject("walls", resourceCulture);
    }
}
