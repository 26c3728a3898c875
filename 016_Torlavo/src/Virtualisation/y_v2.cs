namespace y_v2
{
    /// <summary>
    /// Used by C_Z_Conclusions_ModuleFilRouge and C_Z_CREP, which open and close each guarded block
    /// with it and handle the error in their own catch. It keeps how many guarded blocks are open on
    /// this thread.
    /// </summary>
    public static class Int_Gestion
    {
        [System.ThreadStatic] private static int _blocs_ouverts;

        public static int Blocs_ouverts => _blocs_ouverts;

        public static void InterceptionErreur_Debut(int niveau)
        {
            _blocs_ouverts++;
        }

        public static void InterceptionErreur_Fin()
        {
            if (_blocs_ouverts > 0) _blocs_ouverts--;
        }
    }
}
