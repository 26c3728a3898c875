// What the photo and plan keywords (Mdl_Traduction_Missions_Photos) read:
// the working language (V_LangueDeTravail), which is the program's language (C_Langues_Logiciel.Langue_Programme).
using Torlavo.Fonction_Communes;

namespace Torlavo.Virtualisation;

public enum LangueDeTravail { Francais, UsAnglais, Espagne }

public sealed partial class Mdl_Traduction_Missions_Photos
{
	private static LangueDeTravail? V_LangueDeTravail => C_Langues_Logiciel.Langue_Programme switch
	{
		C_Langues_Logiciel.C_Langue_Logiciel.Francais => LangueDeTravail.Francais,
		C_Langues_Logiciel.C_Langue_Logiciel.Anglais => LangueDeTravail.UsAnglais,
		C_Langues_Logiciel.C_Langue_Logiciel.Espagnol => LangueDeTravail.Espagne,
		_ => null,
	};
}
