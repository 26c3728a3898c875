/*
 * Groups image export and photo-size routines, all with empty bodies. No export writes anything to
 * PathOutput, and both sizing routines leave their by-ref width and height at the values the
 * caller passed in, for example 800 and 600 come back unchanged.
 */
using System.Drawing;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using System.Runtime.CompilerServices;
using Torlavo.Fonction_Communes;

namespace Torlavo.Fonction_LDiag
{
	[StandardModule]
	public sealed class Mdl_Exports_Images
	{
		public static void Export_Image_Plan(Image ImgOriginale, string PathOutput)
		{
		}

		public static void Export_Image_ERNT(Image ImgOriginale, string PathOutput)
		{
		}

		public static void Export_Image_Note_Ou_Signature(Image ImgOriginale, string PathOutput)
		{
		}

		public static void Export_Image_photo(Image ImgOriginale, string PathOutput)
		{
		}

		public static void Export_Image_photo_presentation(Image ImgOriginale, string PathOutput)
		{
		}

		public static void Photo_Dimension_de_sauvegarde_des_photos_l_x_h__NP_Utiliser_directement_filtre(ref int _largeur, ref int _hauteur)
		{
		}

		public static void Photo_Dimension_de_sauvegarde_des_photos_de_presentation_l_x_h__NP_Utiliser_directement_filtre(ref int _largeur, ref int _hauteur)
		{
		}
	}
}
