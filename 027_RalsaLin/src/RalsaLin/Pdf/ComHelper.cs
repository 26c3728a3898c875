/*
 * Wraps PdfDocument loading, saving and form-field listing in a COM-visible class. Documents and
 * options arrive typed as object and are cast back, so callers holding only untyped COM references
 * can pass them in. A value of the wrong type fails with InvalidCastException.
 */
using System.Collections;
using System.Runtime.InteropServices;
using RalsaLin.Pdf.Forms;

namespace RalsaLin.Pdf
{
    [ComVisible(true)]
    class ComHelper
    {
        public ComHelper()
        {
        }

        public PdfDocument Load(string path)
        {
            return PdfDocument.Load(path);
        }

        public PdfDocument LoadWithOptions(string path, object options)
        {
            return PdfDocument.Load(path, (PdfLoadOptions)options);
        }

        public void Save(object document, string path)
        {
            ((PdfDocument)document).Save(path);
        }

        public ArrayList GetFormFields(object document)
        {
            var arrayList = new ArrayList();

            var fields = ((PdfDocument)document).Form.Fields;

            foreach (PdfField field in fields)
            {
                arrayList.Add(field);
            }
            
            return arrayList;
        }
    }
}
