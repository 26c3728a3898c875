namespace Torlavo.mDPE
{
    // Elements of lists that the part declares (Frame11Facture.dt_Cmb_facture_Usages,
    // Liste_DPE_Chauffage, Liste_DPE_Fenetre_Configuration); no code reads a member of them, so
    // they hold none.

    class C_DPE_Factures_Usages
    {
    }

    class C_DPE_Chauffage
    {
    }

    class C_DPE_Fenetre_Configuration
    {
    }
}
