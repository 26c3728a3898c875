/*
 * Supplies the DeviceCMYK initial value: a shared four-colorant value, flagged IsInitial, that
 * reads 1 at index 3 and 0 at every other index.
 */
namespace RalsaLin.Office.Pdf.Content.Colors
{
  partial class PdfDeviceCMYKColorSpace {

    sealed class PdfColorValueInitialCMYK : PdfColorValue
    {
      public static PdfColorValueInitialCMYK Instance = new PdfColorValueInitialCMYK();

      private PdfColorValueInitialCMYK() { }

      public override int ColorantCount { get { return 4; } }

      internal override bool IsInitial { get { return true; } }

      protected override double GetColorant(int colorantIndex) { return colorantIndex == 3 ? 1 : 0; }
    }
  }
}
