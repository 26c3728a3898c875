namespace RalsaLin.Office.Pdf.Interactive.Forms.Rendering
{
}
