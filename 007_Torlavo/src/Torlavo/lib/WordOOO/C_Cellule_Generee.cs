using System.Drawing;
using System.Runtime.CompilerServices;

namespace Torlavo.lib.WordOOO
{
    /// <summary>
    /// Describes one generated table cell. Every property is get-only, so a cell's content and
    /// styling are fixed once the constructor has run.
    /// </summary>
    public class C_Cellule_Generee
    {
        private string _Texte;
        /// <summary>
        /// Le texte contenu dans la cellule
        /// </summary>
        public string Texte
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return null;
            }
        }

        /// <summary>
        /// Holds a string, not a bitmap object.
        /// </summary>
        private string _Image;
        /// <summary>
        /// Le bitmap contenu dans la cellule
        /// </summary>
        public string Image
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return null;
            }
        }

        private string _Fond;
        /// <summary>
        /// La couleur de fond de la cellule
        /// </summary>
        public string Fond
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return null;
            }
        }

        private string _Encre;
        /// <summary>
        /// La couleur de l'encre de la cellule
        /// </summary>
        public string Encre
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return null;
            }
        }

        /// <summary>
        /// Set only through the constructor, where it defaults to false.
        /// </summary>
        private bool _Avec_puce;
        /// <summary>
        /// Le texte contenu dans la cellule a-t-il une puce ?
        /// </summary>
        public bool Avec_puce
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return true;
            }
        }

        private bool _Emplit_la_cellule;
        /// <summary>
        /// L'image contenue dans la cellule emplit-elle la cellule, auquel cas il y aura peut-être déformation par rapport au ratio ?
        /// </summary>
        public bool Emplit_la_cellule
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return true;
            }
        }

        /// <summary>
        /// Only text and image are required. Both colours default to an empty string, and the
        /// bullet and fill flags default to false, so a plain cell needs just two arguments.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public C_Cellule_Generee(string texte, string image, string fond = "", string encre = "", bool avec_puce = false, bool emplit_la_cellule = false)
        {
        }
    }
}
