/*
 * Plain text holder for one exchange-zone group entry: identifier, display label, group reference
 * and an Mdp value, all stored as strings without checks.
 */
using System;

namespace Torlavo.Virtualisation
{
    public class C_Donnees_Zones_Echange
    {
        /// <summary>
        /// The identifier is a string, not a number.
        /// </summary>
        private String _id;
        private String _Label_group;
        private String _Ref_group;
        private String _Mdp;

        public C_Donnees_Zones_Echange()
        {
        }

        public String id
        {
            get { return this._id; }
            set
            {
                this._id = value;
            }
        }

        public String Label_group
        {
            get { return this._Label_group; }
            set
            {
                this._Label_group = value;
            }
        }

        public String Ref_group
        {
            get { return this._Ref_group; }
            set
            {
                this._Ref_group = value;
            }
        }

        /// <summary>
        /// Stored and returned exactly as given, with no transformation.
        /// </summary>
        public String Mdp
        {
            get { return this._Mdp; }
            set
            {
                this._Mdp = value;
            }
        }
    }
}
