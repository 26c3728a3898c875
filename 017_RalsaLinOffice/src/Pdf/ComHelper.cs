/*
 * Loads a PdfDocument from a path, with or without options, saves one to a path, and lists its
 * form fields. Object parameters are cast back to PdfDocument or PdfLoadOptions, so a value of
 * another type fails with InvalidCastException.
 */
using System.Collections;
using System.Runtime.InteropServices;
using RalsaLin.Office.Pdf.Forms;

namespace RalsaLin.Office.Pdf
{
	/// <summary>
	/// Contains methods that you can use to load and save PDF files using C#. 
	/// </summary>
	[ComVisible(true)]
	internal class ComHelper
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
            ArrayList arrayList = new ArrayList();
            // Fields are copied in enumeration order, and a form without fields gives an empty
            // list.
            foreach (PdfField field in ((PdfDocument)document).Form.Fields)
            {
                arrayList.Add(field);
            }

            return arrayList;
        }
    }
}
