/*
 * Puts a given line, followed by a newline, in front of a TextBox's text, and does nothing when
 * the box is null.
 */
using System;
using System.Windows.Forms;

namespace Torlavo.ExtensionsControles
{
    public static class TextBoxExtensions
    {
        public static void InsererLigne( this TextBox textBox, string ligne )
        {
            if( textBox != null )
            {
                textBox.Text = ligne + Environment.NewLine + textBox.Text;
            }
        }
    }
}
