/*
 * Describes one add-on module as a set of paths and addresses plus a few derived names. Several
 * setters fill in a value when given null or whitespace. Code, title and short name come from the
 * file name in Module_Module_url, and the version comes from the assembly at Module_Module_chemin.
 * Those fields must therefore be set before the derived properties, or the fallback reads a null
 * or stale source.
 */
using System;

namespace Torlavo.Fonction_Communes
{
    public  partial class C_modules_Supplementaire
    {
		
        public  string  Source;
        private string _Module_3CHR;
        public string Module_3CHR
        {
           get
            {
                return _Module_3CHR;
            }
            set
            {
				
				// Values longer than three characters are cut to their first three, so ABCD
				// becomes ABC; a null value throws on Length.
				if (value.Length > 3)
				{
					_Module_3CHR = value.Substring(0, 3);
				}
				else
				{
					_Module_3CHR = value;
				}
            }
        }
		public string Module_Icone;
        public string Module_Icone_chemin;
		public string Module_Icone_url;
		private string _Module_Code;
        public string Module_Code
        {
            get
            {
                return _Module_Code;
            }
            set
            {
                if(string.IsNullOrWhiteSpace(value))
                {
                    // Example: a url ending in /EXT_Plan.zip gives the code EXT_Plan, and a null
                    // url gives null.
                    _Module_Code = System.IO.Path.GetFileNameWithoutExtension(Module_Module_url);
                }
                else
                {
                    _Module_Code = value;
                }
            }
        }
		public string Module_Module_chemin;
		public string Module_Module_url;
		private string _Module_nom_court;
		public string Module_nom_court
		{
			get
			{
				return _Module_nom_court;
			}
			set
			{
				if (string.IsNullOrWhiteSpace(value))
				{
					// Each listed prefix is removed wherever it occurs, in this order; for example
					// LIC_Torlavo_Ext_Photo.dll becomes Photo.
					_Module_nom_court = System.IO.Path.GetFileNameWithoutExtension(Module_Module_url)
						.Replace("LIC_", "")
						.Replace("Torlavo_Ext_", "")
						.Replace("Module_Ext", "")
						.Replace("XML_Ext_", "")
						.Replace("EXT_", "");
				}
				else
				{
					_Module_nom_court = value;
				}
			}
		}
		private string _Module_Titre;
        public string Module_Titre
        {
            get
            {
                return _Module_Titre;
            }
            set
            {
                if (string.IsNullOrWhiteSpace(value))
                {
                    _Module_Titre = System.IO.Path.GetFileNameWithoutExtension(Module_Module_url);
                }
                else
                {
                    _Module_Titre = value;
                }
            }
        }
        private string _Module_Version;
        public string Module_Version
		{
			get
			{
				return _Module_Version;
			}
			set
			{
				if (string.IsNullOrWhiteSpace(value))
				{
                    if(System.IO.File.Exists(Module_Module_chemin))
					{
						Version _Version = System.Reflection.Assembly.LoadFrom(Module_Module_chemin).GetName().Version;
						_Module_Version = _Version.Major + "." + _Version.Minor;
                    }
					else
					{
						// A missing file leaves the version empty rather than null.
						_Module_Version = "";
                    }
				}
				else
				{
					_Module_Version = value;
				}
			}
		}
		public string Module_Rapport_chemin;
		public string Module_Rapport_PDF_url;
		public string Module_Rapport_url;
		public string Module_MenuPhoto_chemin;
		public string Module_MenuPhoto_url;
		public string Module_MenuDeroulant_chemin;
		public string Module_MenuDeroulant_url;		
	}
}
