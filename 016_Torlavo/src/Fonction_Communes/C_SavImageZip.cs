/*
 * Holds one image together with its name, identifier, classification identifier and comment, each
 * exposed through a get/set property over a private field. The setters store values exactly as
 * given, with no checks, so nulls and empty strings are accepted.
 */
using System;

namespace Torlavo.Fonction_Communes
{
    public class C_SavImageZip
    {
        private String _Name;
        private String _Id;
        private String _Id_Classement;
        private String _Comment;
        /// <summary>
        /// Only a reference to the image is kept, and the class has no Dispose, so releasing the
        /// image is left to its owner.
        /// </summary>
        private System.Drawing.Image _ImageData;

        public String Name
        {
            get
            {
                return _Name;
            }

            set
            {
                _Name = value;
            }
        }

        public string Id
        {
            get
            {
                return _Id;
            }

            set
            {
                _Id = value;
            }
        }

        public string Id_Classement
        {
            get
            {
                return _Id_Classement;
            }

            set
            {
                _Id_Classement = value;
            }
        }

        public string Comment
        {
            get
            {
                return _Comment;
            }

            set
            {
                _Comment = value;
            }
        }

        public System.Drawing.Image ImageData
        {
            get
            {
                return _ImageData;
            }

            set
            {
                _ImageData = value;
            }
        }
    }
}
