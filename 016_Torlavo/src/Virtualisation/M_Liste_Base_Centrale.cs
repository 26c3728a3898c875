using Torlavo.Fonction_Communes;

namespace Torlavo.Virtualisation
{
    public static partial class M_Liste_Base_Centrale
    {
    }
}
