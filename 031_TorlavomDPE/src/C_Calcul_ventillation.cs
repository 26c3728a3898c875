/*
 * Stores twelve ventilation-related doubles as plain get/set properties with no logic: Smea,
 * Qvareq, Sh, Q4paconv, Sdep, Q4paenv, Q4pa, Textmoy, Qvinf, Hvent, Hperm and DR. Nothing here
 * derives one value from another, so any relation between them is up to the caller, and each
 * starts at 0.0. C_Calcul_DPE exposes an instance as detail_ventillation.
 */
namespace Torlavo.mDPE
{
    class C_Calcul_ventillation
    {
        private double _Smea;
        public double Smea
        {
              get { return _Smea; }
              set { _Smea = value; }
        } 
        private double _Qvareq;
        public double Qvareq
        {
              get { return _Qvareq; }
              set { _Qvareq = value; }
        } 
        private double _Sh;
        public double Sh
        {
              get { return _Sh; }
              set { _Sh = value; }
        } 
        private double _Q4paconv;
        public double Q4paconv
        {
              get { return _Q4paconv; }
              set { _Q4paconv = value; }
        } 
        private double _Sdep;
        public double Sdep
        {
              get { return _Sdep; }
              set { _Sdep = value; }
        } 
        private double _Q4paenv;
        public double Q4paenv
        {
              get { return _Q4paenv; }
              set { _Q4paenv = value; }
        } 
        /// <summary>
        /// Q4pa is stored on its own and is not recomputed when Q4paconv or Q4paenv are set.
        /// </summary>
        private double _Q4pa;
        public double Q4pa
        {
              get { return _Q4pa; }
              set { _Q4pa = value; }
        } 
        private double _Textmoy;
        public double Textmoy
        {
              get { return _Textmoy; }
              set { _Textmoy = value; }
        } 
        /// <summary>
        /// Setting Textmoy or Q4pa leaves Qvinf unchanged; there are no setter side effects.
        /// </summary>
        private double _Qvinf;
        public double Qvinf
        {
              get { return _Qvinf; }
              set { _Qvinf = value; }
        } 
        private double _Hvent;
        public double Hvent
        {
              get { return _Hvent; }
              set { _Hvent = value; }
        } 
        private double _Hperm;
        public double Hperm
        {
              get { return _Hperm; }
              set { _Hperm = value; }
        } 
        private double _DR;
        public double DR
        {
              get { return _DR; }
              set { _DR = value; }
        } 



    }
}
