using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows.Forms;

namespace Torlavo.ExtensionsControles
{
    /// <summary>
    /// Contient les extensions de méthodes pour System.Windows.Forms.Control
    /// en défnissant des méthodes de navigation et de recherche hiérarchique.
    /// </summary>
    public static class ControlExtensions
    {
        // séparateur utilisé pour Tag. Espace et virgule supprimés pour ne pas conflicter avec les valeurs des Tag de ExportVisuel
        private const string TAG_SEPARATOR = ";";

        // vérification de la validité du transtypage de la méthode surchargée GetParent<T>
        private static readonly Type TypeofForm = typeof( Form );

        #region Méthodes de navigation/recherche hiérarchique

        /// <summary>
        /// Retourne la collection des contrôles enfants qui répondent au type spécifié.
        /// Pour sélectionner tous les enfants, y compris les petits-enfants, utiliser le
        /// paramètre booléen recursive = true
        /// </summary>
        /// <typeparam name="T">[deduced automatically from using the selector argument]</typeparam>
        /// <param name="parentControl">[this argument is implicit thanks to C# extension methods]</param>
        /// <param name="recursive">Indique si la recherche doit se faire récursivement
        /// (les petits-enfants doivent aussi être ramenés)</param>
        public static IEnumerable<T> GetChildren<T>( this Control parentControl,
                                                     Boolean recursive = true ) where T : Control
        {
            // Filters the full sequence, so with recursive true descendants of every depth are
            // returned, not just direct children.
            return parentControl.GetChildren( recursive: recursive ).OfType<T>();
        }

        /// <summary>
        /// Retourne la collection des contrôles enfants.
        /// Pour sélectionner tous les enfants, y compris les petits-enfants, utiliser le
        /// paramètre booléen recursive = true
        /// </summary>
        /// <param name="parentControl">[this argument is implicit thanks to C# extension methods]</param>
        /// <param name="recursive">Indique si la recherche doit se faire récursivement
        /// (les petits-enfants doivent aussi être ramenés)</param>
        public static IEnumerable<Control> GetChildren( this Control parentControl, Boolean recursive = true )
        {
            // A null parent gives an empty sequence rather than throwing.
            if( parentControl == null )
                return Enumerable.Empty<Control>();

            var directChildren = parentControl.Controls.OfType<Control>();

            if( recursive == false )
                return directChildren;

            // Order is all direct children first, then each child's descendants in depth-first
            // order. Evaluation is lazy, so the tree is walked when enumerated, not when called.
            return directChildren.Concat( parentControl.Controls.OfType<Control>()
                                                       .SelectMany( c => c.GetChildren( recursive ) ) );
        }

        /// <summary>
        /// Méthode permettant de remonter récursivement, toujouts via les parents, en testant
        /// si chaque parent retourné respecte le type souhaité.
        /// </summary>
        /// <typeparam name="T">[deduced automatically thanks to surcharged signature]</typeparam>
        /// <param name="currentControl">[this argument is implicit thanks to C# extension methods]</param>
        public static T GetParent<T>( this Control currentControl ) where T : Control
        {
            // Returns null when no ancestor matches; the control itself is never tested, only its
            // parents.
            if( currentControl?.Parent == null )
                return default;

            // pour Form, le transtypage ne checke apparemment pas si le type est respecté.
            // -> donc, on le fait explictement
            if( typeof( T ) == TypeofForm && currentControl.Parent as T is T result )
                return result;

            // Matching uses the exact runtime type, so a parent of a type derived from T is passed
            // over and the search continues upward, except for the Form case above.
            return currentControl.Parent.GetType() != typeof( T )
                       ? currentControl.Parent.GetParent<T>() // récursif
                       : currentControl.Parent as T;
        }

        /// <summary>
        /// Teste si un contrôle possède un tag de valeur tag.
        /// Tag : suite de valeurs séparées par des points-virgules (celle cherchée est forcément de longueur 1)
        /// ex: "IsFacturePage" ou "IsSansImpressionPage;IsChiffreRecapitulatifFacturePage"
        /// </summary>
        /// <param name="control">Le contrôle à tester.</param>
        /// <param name="tag">Le tag à rechercher.</param>
        /// <param name="tagSeparator">Le tag caratère utilisé pour séparer les données du tag.</param>
        /// <param name="caseSensitive">Si la comparaison doit prendre en compte la casse.</param>
        public static Boolean HasTag( this Control control, String tag, String tagSeparator = TAG_SEPARATOR,
                                      Boolean caseSensitive = false )
        {
            // A null or non-string Tag gives no values, so the result is false; a null tag
            // searched for is also false.
            String[] separators = new[] { tagSeparator };
            String[] splitControlTags = ( control?.Tag as String )
                                       ?.Split( separators, StringSplitOptions.RemoveEmptyEntries )
                                        ?? new String[0];

            // Values are compared whole, with no trimming, so "A; B" holds " B" and not "B".
            return splitControlTags.Length > 0 && tag != null
                                               && ( caseSensitive
                                                      ? splitControlTags.Any( t => tag.Equals( t,
                                                                                               StringComparison
                                                                                                  .InvariantCulture ) )
                                                      : splitControlTags.Any( t => tag.Equals( t,
                                                                                              StringComparison
                                                                                                 .InvariantCultureIgnoreCase ) ) );
        }

        #endregion
    }
}
