using System;
using System.Collections.Generic;
using System.Windows.Forms;

namespace Torlavo.ExtensionsControles
{
    public static class TextBoxExtensions
    {
        /// <summary>
        /// insert world text (concatenate) at the caret position
        /// </summary>
        /// <param name="textBox"></param>
        /// <param name="ligne"></param>
        public static void InsererLigne(this TextBox textBox, string ligne)
        {
            int caretPosition = textBox.SelectionStart;
            // Leading spaces and line breaks are trimmed before searching, so the index is off
            // from the caret by however many characters were trimmed.
            int positionDernierCaractere = textBox.Text.Substring(caretPosition).TrimStart(' ', '\r', '\n').IndexOf(" ");

            // When no space follows, IndexOf returns -1, so nothing is removed and the line is
            // simply inserted.
            textBox.Text = textBox.Text.Remove(caretPosition, positionDernierCaractere + 1);
            textBox.Text = textBox.Text.Insert(caretPosition, ligne + Environment.NewLine);
        }
    }
}
