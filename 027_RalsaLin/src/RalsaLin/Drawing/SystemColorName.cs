/*
 * Names system UI colors in alphabetical order, with implicit values from ActiveBorder at 0 to
 * WindowText at 32.
 */
using System.ComponentModel.Design;
using System.Windows.Media;

namespace RalsaLin.Drawing
{
    [System.Reflection.Obfuscation]
    internal enum SystemColorName
    {
        /// <summary>
        /// Because the values are implicit, inserting a name in its alphabetical place renumbers
        /// every later member, which breaks anything that stores or maps these numbers.
        /// </summary>
        ActiveBorder,
        ActiveCaption,
        ActiveCaptionText,
        AppWorkspace,
        ButtonFace,
        ButtonHighlight,
        ButtonShadow,
        Control,
        ControlDark,
        ControlDarkDark,
        ControlLight,
        ControlLightLight,
        ControlText,
        Desktop,
        GradientActiveCaption,
        GradientInactiveCaption,
        GrayText,
        Highlight,
        HighlightText,
        HotTrack,
        InactiveBorder,
        InactiveCaption,
        InactiveCaptionText,
        Info,
        InfoText,
        Menu,
        MenuBar,
        MenuHighlight,
        MenuText,
        ScrollBar,
        Window,
        WindowFrame,
        WindowText
    }
}
