/*
 * Holds an identifier and two version strings as freely settable properties with a parameterless
 * constructor. It has the same shape as C_Clefs_bases but is a separate type.
 */
using System;

namespace Torlavo.Virtualisation
{
    internal class C_Version
    {
        #region Champs
        private string _id;
        private string _Version;
        private string _Version2;
        #endregion

        public C_Version()
        { }

        #region Propriétés

        public string id
        {
            get { return _id; }
            set { _id = value; }
        }

        public string Version
        {
            get { return _Version; }
            set { _Version = value; }
        }

        public string Version2
        {
            get { return _Version2; }
            set { _Version2 = value; }
        }

        #endregion
    }
}
