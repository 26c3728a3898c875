using System.Drawing;

namespace ZalmeRix.My.Resources
{
    /// <summary>
    /// The program's resources: the icon is the blank
    /// placeholder Vide.ico embedded beside this file.
    /// </summary>
    internal static class Resources
    {
        internal static Icon torlavo_Cloud
        {
            get { return new Icon(typeof(Resources).Assembly.GetManifestResourceStream("ZalmeRix.My.Vide.ico")); }
        }
    }
}
