using System.Drawing;
using QRCoder;
using Torlavo.mDPEImp;
using Torlavo.Virtualisation;
using Xunit;
using ZXing;

namespace Torlavo.Tests.Impression007
{
    // Part 007: QR codes and the DPE label.
    public class Issue08Tests
    {
        [Fact]
        public void Qr_code_is_made_from_a_text()
        {
            const string texte = "https://observatoire-dpe.example/2394E0123456X";
            Bitmap image = new GenerateQRCode().RenderQrCode(texte);
            Assert.Equal(texte, new BarcodeReader().Decode(image).Text);
        }

        // 150 kWh and 20 kg make a C: the values are written in the row of class C (the third).
        [Fact]
        public void Dpe_label_is_drawn_from_its_two_values()
        {
            var image = (Bitmap)C_Etiquette_DPE_2020.Afficher_etiquette_Enerige_Climat_Simple_Resume(
                C_DPE_Habitation_Valeur.Maison_Individuelle, "H1a", 100, 80, 150, 20, false, true, false);
            Assert.True(Encre(image, 60, 80) > 50);
            Assert.Equal(0, Encre(image, 0, 55) + Encre(image, 90, image.Height));
        }

        // The final PDF step: an image alone on a page of its size.
        [Fact]
        public void Image_is_written_to_a_one_page_pdf()
        {
            string png = System.IO.Path.GetTempFileName() + ".png", pdf = png + ".pdf";
            new Bitmap(300, 120).Save(png, System.Drawing.Imaging.ImageFormat.Png);
            new Torlavo.PDF.Pdf_Traitement().ConvertImageToPDF(png, pdf);
            var lu = new iTextSharp.text.pdf.PdfReader(pdf);
            Assert.Equal(1, lu.NumberOfPages);
            Assert.Equal(300f, lu.GetPageSize(1).Width);
        }

        // The worse of the two classes is the label's, a bound belongs to its class, and above 800 m
        // only the zones H1b, H1c and H2d widen E and F.
        [Theory]
        [InlineData("H1a", 0, 70, 6, "A", false, "")]
        [InlineData("H1a", 0, 100, 40, "D", true, "")]
        [InlineData("H1a", 0, 421, 5, "G", false, "")]
        [InlineData("H1b", 900, 380, 75, "E", false, "altitude")]
        [InlineData("H1a", 900, 380, 75, "F", false, "")]
        [InlineData("H2d", 900, 501, 20, "G", false, "altitude")]
        public void Label_class_rules(string zone, int altitude, double energie, double co2, string classe, bool declasse_GES, string justificatif)
        {
            string justif = "";
            var d = C_Etiquette_DPE_2020.Etiquettes_Details_2024(zone, altitude, 80, energie, co2, ref justif);
            Assert.Equal(classe, d.Classe_Etiquette_Energie_Climat);
            Assert.Equal(declasse_GES, d.Declassement_GES);
            Assert.Contains(justificatif, justif);
        }

        static int Encre(Bitmap image, int y0, int y1)
        {
            int n = 0;
            for (int y = y0; y < y1; y++)
                for (int x = 0; x < image.Width; x++)
                    if (image.GetPixel(x, y).GetBrightness() < 0.5f) n++;
            return n;
        }
    }
}
