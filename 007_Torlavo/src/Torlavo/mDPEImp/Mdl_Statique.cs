namespace Torlavo.mDPEImp
{
    /// <summary>
    /// The layout constants of the heat-loss chart (C_Chart_DPE.Remplir_Serie): its X axis runs from 0 to 140
    /// (plus the extra gap) and holds the seven losses, each a share of 100, one column every 140 / 7 = 20 units.
    /// </summary>
    static class Mdl_Statique
    {
        public const double _Base_0_ = 0;
        public const double _Ecart_supplementaire_ = 0;
        public const double _FinPremierePillier_ = 0;
        public const double _Ecart_entre_Colonnes_Proportionnel_ = 20;
        public const double _Quation_maxomum_X_ = 140 - 100;
    }
}
