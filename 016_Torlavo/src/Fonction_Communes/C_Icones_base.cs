/*
 * Holds one picture with its name, its id and an id_classement_champs string. Pic copies the
 * bitmap when set and again on every read, so this object and its callers never share a Bitmap
 * instance.
 */
using System.CodeDom;
using System.Drawing;
using System.Management;
using System.Runtime;
using System.Runtime.CompilerServices;
using System.Security.Cryptography;
using System.Windows.Forms;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;

namespace Torlavo.Fonction_Communes
{
	public class C_Icones_Base
	{
		private string _id_classement_champs;

		private Bitmap _Pic;

		private string _PicName;

		private string _PicId;

		public string id_classement_champs
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return _id_classement_champs;
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				_id_classement_champs = Conversions.ToString(value);
			}
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		public C_Icones_Base()
		{
		}

		public Bitmap Pic
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				// Each read builds a new Bitmap that the caller owns and should dispose. Reading
				// Pic before it has been set leaves no bitmap to copy.
				return new Bitmap(_Pic);
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				// Because this is a copy, the caller may dispose the bitmap it passed without
				// affecting this object.
				_Pic = new Bitmap(value);
			}
		}

		public string PicName
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return _PicName;
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				_PicName = Conversions.ToString(value);
			}
		}

		public string PicId
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return _PicId;
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				_PicId = Conversions.ToString(value);
			}
		}
	}
}
