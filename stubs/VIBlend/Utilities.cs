// Stand-in for VIBlend.Utilities (the VIBlend controls are not served): the enumerations and the
// licence-key holder that the parts name. Values carry no drawing; they are stored by the controls.
namespace VIBlend.Utilities
{
    public enum ButtonMode { NormalButton, CheckButton }
    public enum ButtonStyle { GroupBottom }
    public enum FillStyles { EntireArea, FromCenter }
    public enum LightStyle { Turquoise }
    public enum LunaStyle { Office2010Black }
    public enum Style { Office }
    public enum VIBLEND_CONTROL_STYLE { Office2010_Black }
    public enum vColorTable { Common }
    public enum vTabBarElementOrientation { HorizontalTopToBottom }
    public enum vTabControlColorTable { Recortex }
    public enum vTabPageImageTextRelation { TextBeforeImage }

    public static class Licensing
    {
        /// <summary>Key handed to the component library at start; kept, checked by nothing here.</summary>
        public static string LicenseContent { get; set; }
    }
}

namespace VIBlend.Theme
{
    public enum VIBlendTheme { VisualStudio2010Blue }
}
