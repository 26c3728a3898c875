/*
 * Exposes two static color-space helpers: default color components for a color-space name, and a
 * device color-space name resolved from a name plus a resources Dictionary.
 */
namespace External.Pdf.Fixed.Content
{
    using External.Fixed;
    using System.IO.Packaging;
    using System.Windows;
    using System.Windows.Media;

    #region ColorConvert
    internal static class ColorConverter
    {
        /// <summary>
        /// Static setup runs once, before either helper is first called.
        /// </summary>
        static ColorConverter()
        {
            kZ5SQN9RGg1AGFIbgP.d0qD5r1OnnYvQGmNVw.FgGGydmTP();
            fJs8l3DpXtivckXTqR.TgQgN68JaUHZKveHwD.MLx4Q2xYLgvWr();
        }

    #region Public Methods
        public static double[] GetDefaultColor(string colorSpace)
        {
            return default(double[]);
        }

        public static string GetDeviceColorSpace(string colorSpace, Dictionary resources)
        {
            return default(string);
        }
    #endregion

    }
    #endregion
}
