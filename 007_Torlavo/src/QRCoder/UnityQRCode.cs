/*
 * Renders the module matrix of a QR code into a Unity Texture2D. The default and hex-string
 * overloads turn their colors into Color values and pass them to the Color overload. That overload
 * paints one pixelsPerModule-square block per module and then applies the texture.
 */
using System;
using System.Runtime.CompilerServices;
using UnityEngine;

namespace QRCoder
{
  public class UnityQRCode : AbstractQRCode
  {
    [MethodImpl(MethodImplOptions.NoInlining)]
    public UnityQRCode()
    {
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    public UnityQRCode(QRCodeData data)
      : base(data)
    {
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    public Texture2D GetGraphic(int pixelsPerModule)
    {
      return this.GetGraphic(pixelsPerModule, Color.black, Color.white);
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    public Texture2D GetGraphic(int pixelsPerModule, string darkColorHtmlHex, string lightColorHtmlHex)
    {
      return this.GetGraphic(pixelsPerModule, UnityQRCode.HexToColor(darkColorHtmlHex), UnityQRCode.HexToColor(lightColorHtmlHex));
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    public static Color HexToColor(string hexColor)
    {
      Color color;
      // A leading # is added when it is missing, because the HTML color parser expects it. The
      // parser's true or false result is discarded.
      string htmlColor = hexColor != null && hexColor.StartsWith("#") ? hexColor : "#" + hexColor;
      ColorUtility.TryParseHtmlString(htmlColor, out color);
      return color;
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    public Texture2D GetGraphic(int pixelsPerModule, Color darkColor, Color lightColor)
    {
      int count = this.qrCodeData.ModuleMatrix.Count;
      int size = count * pixelsPerModule;
      Texture2D texture = new Texture2D(size, size);
      // Each brush is built once and reused for every module, because SetPixels only reads from
      // the array.
      Color[] darkBrush = this.GetBrush(pixelsPerModule, pixelsPerModule, darkColor);
      Color[] lightBrush = this.GetBrush(pixelsPerModule, pixelsPerModule, lightColor);
      for (int row = 0; row < count; row++)
      {
        for (int column = 0; column < count; column++)
        {
          Color[] brush = this.qrCodeData.ModuleMatrix[row][column] ? darkBrush : lightBrush;
          // Unity counts texture rows up from the bottom, so matrix row r goes to block count-1-r.
          // With 21 modules, row 0 lands at block 20, the top.
          texture.SetPixels(column * pixelsPerModule, (count - 1 - row) * pixelsPerModule, pixelsPerModule, pixelsPerModule, brush);
        }
      }
      // Apply uploads the pending SetPixels changes; without it the texture keeps showing its
      // earlier content.
      texture.Apply();
      return texture;
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal Color[] GetBrush(int sizeX, int sizeY, Color defaultColor)
    {
      Color[] colors = new Color[sizeX * sizeY];
      for (int index = 0; index < colors.Length; index++)
      {
        colors[index] = defaultColor;
      }
      return colors;
    }
  }
}
