/*
 * Exposes one static method taking source and destination PDF paths. Its body is empty.
 */
using System;
using GemBox;
using GemBox.Pdf;

namespace Torlavo.Fonction_Communes
{
    public sealed  class Mdl_Pdf_Password_Remover
    {
        public static void Open_pdf_Password_remover(String Source_Pdf, String Destination_Pdf)
        {
        }
    }
}
