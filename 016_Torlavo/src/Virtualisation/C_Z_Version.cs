/*
 * Holds two version strings, each a plain get/set property over a private field, unchecked and
 * starting as null.
 */
using System;
using System.Windows.Forms;

namespace Torlavo.Virtualisation
{
    public class C_Z_Version
    {
        private String _Version;
        private String _Version2;

        public String Version { get { return _Version; } set { _Version = value; } }
        public String Version2 { get { return _Version2; } set { _Version2 = value; } }
    }
}
