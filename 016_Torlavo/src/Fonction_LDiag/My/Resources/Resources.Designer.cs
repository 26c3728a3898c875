namespace Torlavo.Fonction_LDiag.My.Resources
{
	/// <summary>
	///   Une classe de ressource fortement typée destinée, entre autres, à la consultation des chaînes localisées.
	/// </summary>
	// Cette classe a été générée automatiquement par la classe StronglyTypedResourceBuilder.
	// à l'aide d'un outil, tel que ResGen ou Visual Studio.
	// Pour ajouter ou supprimer un membre, modifiez votre fichier .ResX, puis exécutez ResGen
	// avec l'option /str pour régénérer votre fichier .Designer.cs.
	[global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "16.0.0.0")]
	[global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
	[global::System.Runtime.CompilerServices.CompilerGeneratedAttribute()]
	[global::Microsoft.VisualBasic.HideModuleNameAttribute()]
	[global::Microsoft.VisualBasic.CompilerServices.StandardModuleAttribute()]
	internal sealed class Resources {
		
		private static global::System.Resources.ResourceManager resourceMan;
		
		private static global::System.Globalization.CultureInfo resourceCulture;
		
		[global::System.ComponentModel.EditorBrowsableAttribute(global::System.ComponentModel.EditorBrowsableState.Advanced)]
		[global::System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")]
		internal static global::System.Resources.ResourceManager ResourceManager {
			get {
				if (object.ReferenceEquals(resourceMan, null)) {
					global::System.Resources.ResourceManager temp = new global::System.Resources.ResourceManager("Torlavo.Properties.Resources", typeof(Resources).Assembly);
					resourceMan = temp;
				}
				return resourceMan;
			}
		}
		
		[global::System.ComponentModel.EditorBrowsableAttribute(global::System.ComponentModel.EditorBrowsableState.Advanced)]
		[global::System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")]
		internal static global::System.Globalization.CultureInfo Culture {
			get {
				return resourceCulture;
			}
			set {
				resourceCulture = value;
			}
		}
		
		internal static byte[] aero_pen {
			get {
				object obj = ResourceManager.GetObject("aero_pen", resourceCulture);
				return ((byte[])(obj));
			}
		}

		internal static global::System.Drawing.Bitmap annuler {
			get {
				object obj = ResourceManager.GetObject("annuler", resourceCulture);
				return ((global::System.Drawing.Bitmap)(obj));
			}
		}

		internal static global::System.Drawing.Bitmap Checked {
			get {
				object obj = ResourceManager.GetObject("Checked", resourceCulture);
				return ((global::System.Drawing.Bitmap)(obj));
			}
		}
		
		internal static global::System.Drawing.Bitmap erreur_icone {
			get {
				object obj = ResourceManager.GetObject("erreur_icone", resourceCulture);
				return ((global::System.Drawing.Bitmap)(obj));
			}
		}
		
		internal static global::System.Drawing.Bitmap flag_es {
			get {
				object obj = ResourceManager.GetObject("flag_es", resourceCulture);
				return ((global::System.Drawing.Bitmap)(obj));
			}
		}
		
		internal static global::System.Drawing.Bitmap flag_fr {
			get {
				object obj = ResourceManager.GetObject("flag_fr", resourceCulture);
				return ((global::System.Drawing.Bitmap)(obj));
			}
		}
		
		internal static global::System.Drawing.Bitmap flag_us {
			get {
				object obj = ResourceManager.GetObject("flag_us", resourceCulture);
				return ((global::System.Drawing.Bitmap)(obj));
			}
		}

		internal static global::System.Drawing.Bitmap Floppy_Disk30_30 {
			get {
				object obj = ResourceManager.GetObject("Floppy_Disk30_30", resourceCulture);
				return ((global::System.Drawing.Bitmap)(obj));
			}
		}

		internal static global::System.Drawing.Bitmap fondis {
			get {
				object obj = ResourceManager.GetObject("fondis", resourceCulture);
				return ((global::System.Drawing.Bitmap)(obj));
			}
		}
		
		internal static global::System.Drawing.Icon TORLAVO {
			get {
				object obj = ResourceManager.GetObject("TORLAVO", resourceCulture);
				return ((global::System.Drawing.Icon)(obj));
			}
		}
		
		internal static global::System.Drawing.Bitmap torlavo_logo {
			get {
				object obj = ResourceManager.GetObject("torlavo_logo", resourceCulture);
				return ((global::System.Drawing.Bitmap)(obj));
			}
		}
		
		internal static global::System.Drawing.Bitmap Page_de_presentation {
			get {
				object obj = ResourceManager.GetObject("Page_de_presentation", resourceCulture);
				return ((global::System.Drawing.Bitmap)(obj));
			}
		}

		internal static global::System.Drawing.Bitmap Page_de_presentation_PROEXPERT {
			get {
				object obj = ResourceManager.GetObject("Page_de_presentation_PROEXPERT", resourceCulture);
				return ((global::System.Drawing.Bitmap)(obj));
			}
		}

		internal static global::System.Drawing.Bitmap Page_de_presentation_RGE {
			get {
				object obj = ResourceManager.GetObject("Page_de_presentation_RGE", resourceCulture);
				return ((global::System.Drawing.Bitmap)(obj));
			}
		}
		
		internal static global::System.Drawing.Bitmap paiementcb {
			get {
				object obj = ResourceManager.GetObject("paiementcb", resourceCulture);
				return ((global::System.Drawing.Bitmap)(obj));
			}
		}
		
		internal static global::System.Drawing.Bitmap paiementcb_cheques {
			get {
				object obj = ResourceManager.GetObject("paiementcb_cheques", resourceCulture);
				return ((global::System.Drawing.Bitmap)(obj));
			}
		}
		
		internal static global::System.Drawing.Bitmap pdf {
			get {
				object obj = ResourceManager.GetObject("pdf", resourceCulture);
				return ((global::System.Drawing.Bitmap)(obj));
			}
		}
		
		internal static global::System.Drawing.Bitmap plus30 {
			get {
				object obj = ResourceManager.GetObject("plus30", resourceCulture);
				return ((global::System.Drawing.Bitmap)(obj));
			}
		}
		
		internal static global::System.Drawing.Bitmap presentation {
			get {
				object obj = ResourceManager.GetObject("presentation", resourceCulture);
				return ((global::System.Drawing.Bitmap)(obj));
			}
		}
		
		internal static global::System.Drawing.Bitmap supp16_16 {
			get {
				object obj = ResourceManager.GetObject("supp16_16", resourceCulture);
				return ((global::System.Drawing.Bitmap)(obj));
			}
		}
		
		internal static global::System.Drawing.Bitmap supp30_30 {
			get {
				object obj = ResourceManager.GetObject("supp30_30", resourceCulture);
				return ((global::System.Drawing.Bitmap)(obj));
			}
		}
		
		internal static global::System.Drawing.Bitmap supression18x18 {
			get {
				object obj = ResourceManager.GetObject("supression18x18", resourceCulture);
				return ((global::System.Drawing.Bitmap)(obj));
			}
		}
	 	
		internal static global::System.Drawing.Bitmap Unchecked {
			get {
				object obj = ResourceManager.GetObject("Unchecked", resourceCulture);
				return ((global::System.Drawing.Bitmap)(obj));
			}
		}
		
		internal static global::System.Drawing.Bitmap valide_icone {
			get {
				object obj = ResourceManager.GetObject("valide_icone", resourceCulture);
				return ((global::System.Drawing.Bitmap)(obj));
			}
		}
	}
}
