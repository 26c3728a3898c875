// What the sketch list (Croquis.cs) reads its pictures with: the list's XML file (each <img> element's
// fields in order) and the pictures of its files.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.IO;
using System.Xml;

namespace Torlavo.Virtualisation
{
    /// <summary>An XML file read whole; TestLectureDOM tells whether it could be read.</summary>
    public class XML_Ralbenex
    {
        readonly XmlDocument _document = new XmlDocument();
        readonly List<string> _noeuds = new List<string>();

        public XML_Ralbenex(string fichier)
        {
            try
            {
                _document.Load(fichier);
                TestLectureDOM = true;
            }
            catch (Exception ex) when (ex is IOException || ex is XmlException || ex is UnauthorizedAccessException || ex is ArgumentException)
            {
                TestLectureDOM = false;
            }
        }

        public bool TestLectureDOM { get; }

        /// <summary>
        /// The texts of the fields of every element of that name, one after the other (Node_at gives each one's field
        /// name); only the elements that hold the key field.
        /// </summary>
        public List<object> ReadTuplesXmlCS(string element, string clef)
        {
            var valeurs = new List<object>();
            _noeuds.Clear();
            foreach (XmlElement tuple in _document.GetElementsByTagName(element))
            {
                if (tuple[clef] == null)
                    continue;
                foreach (XmlNode champ in tuple.ChildNodes)
                    if (champ is XmlElement)
                    {
                        _noeuds.Add(champ.Name);
                        valeurs.Add(champ.InnerText);
                    }
            }
            return valeurs;
        }

        /// <summary>The field name of the value at that place of the last ReadTuplesXmlCS.</summary>
        public object Node_at(int index) => _noeuds[index];
    }

    /// <summary>The picture of a sketch, from its file or from its bytes in base 64.</summary>
    public class Mes_Images_Depart_et_Arrivee
    {
        public Mes_Images_Depart_et_Arrivee(string image)
        {
            if (System.IO.File.Exists(image))
                using (var source = new Bitmap(image))
                    BMP = new Bitmap(source);
            else
                using (var flux = new MemoryStream(Convert.FromBase64String(image)))
                using (var source = new Bitmap(flux))
                    BMP = new Bitmap(source);
        }

        public Bitmap BMP { get; }

        /// <summary>The picture as the windows show it.</summary>
        public static Bitmap BitmapToImageSource(Bitmap image) => image;
    }
}
