/*
 * Code side of the Frm_Traitement_en_cours form. Its constructor runs InitializeComponent from the
 * designer half, which also declares Label1 and Label2.
 */
using System.Runtime.CompilerServices;
using System.Windows.Forms;

namespace Torlavo.Fonction_Communes
{
	public partial class Frm_Traitement_en_cours : Form
	{
		[MethodImpl(MethodImplOptions.NoInlining)]
		public Frm_Traitement_en_cours()
		{
			InitializeComponent();
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		public void Traduction(C_Langues_Logiciel.C_Langue_Logiciel _Langue)
		{
		}
	}
}
