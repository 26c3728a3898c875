using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows.Forms;

namespace Torlavo.ExtensionsControles
{
    /// <summary>
    /// Provides extension methods for WinForms controls.
    /// </summary>
    public static class ControlExtensions
    {
        private static readonly Type TypeofForm = typeof(Form);

        /// <summary>
        /// Gets all child controls of the specified type within a parent control.
        /// </summary>
        /// <typeparam name="T">The type of control to retrieve.</typeparam>
        /// <param name="parentControl">The parent control to search within.</param>
        /// <param name="recursive">Whether to search recursively within nested controls.</param>
        /// <returns>An enumerable collection of controls of the specified type.</returns>
        public static IEnumerable<T> GetChildren<T>(this Control parentControl, bool recursive = true)
            where T : Control
        {
            return parentControl.GetChildren(recursive).OfType<T>();
        }

        /// <summary>
        /// Gets all child controls within a parent control.
        /// </summary>
        /// <param name="parentControl">The parent control to search within.</param>
        /// <param name="recursive">Whether to search recursively within nested controls.</param>
        /// <returns>An enumerable collection of all child controls.</returns>
        public static IEnumerable<Control> GetChildren(this Control parentControl, bool recursive = true)
        {
            // OfType<Control> turns the non-generic ControlCollection into an
            // IEnumerable<Control>.
            var children = parentControl.Controls.OfType<Control>();

            return recursive
                ? children.SelectMany(c => Enumerable.Repeat(c, 1).Concat(c.GetChildren(recursive)))
                : children;
        }

        /// <summary>
        /// Searches ancestors and returns the nearest parent control of the specified type,
        /// stopping when a form is reached.
        /// </summary>
        /// <typeparam name="T">The expected parent control type.</typeparam>
        /// <param name="currentControl">The control whose ancestors are searched.</param>
        /// <returns>The first ancestor matching <typeparamref name="T"/>; otherwise, returns <c>null</c>.</returns>
        public static T GetParent<T>(this Control currentControl) where T : Control
        {
            var parentControl = currentControl.Parent;
            while (parentControl != null)
            {
                // Compare the type directly.
                if (parentControl.GetType() == typeof(T))
                    return parentControl as T;

                parentControl = parentControl.Parent;
                // The check is on the type name "Form", so the search stops before a plain Form
                // ancestor, but not before a derived form type whose name differs.
                if (parentControl != null && parentControl.GetType().Name == TypeofForm.Name)
                    break;
            }

            return default;
        }

        /// <summary>
        /// Determines whether a control has a specific tag.
        /// </summary>
        /// <param name="control">The control to check.</param>
        /// <param name="tag">The tag to check for.</param>
        /// <param name="tagSeparator">The separator used between multiple tags. Defaults to ";".</param>
        /// <param name="caseSensitive">Whether the tag comparison should be case-sensitive. Defaults to false.</param>
        /// <returns>True if the control has the specified tag; otherwise, false.</returns>
        public static bool HasTag(this Control control, string tag, string tagSeparator = ";", bool caseSensitive = false)
        {
            // A null or non-string Tag counts as having no tags; every character of tagSeparator
            // acts as its own separator.
            return (control.Tag as string ?? string.Empty)
                .Split(tagSeparator.ToCharArray(), StringSplitOptions.RemoveEmptyEntries)
                .Any(t => caseSensitive ? t == tag : string.Equals(t, tag, StringComparison.OrdinalIgnoreCase));
        }
    }
}
