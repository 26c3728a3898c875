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
            // Leading spaces and line breaks are trimmed before searching, so the number of
            // trimmed characters is added back to make the index relative to the caret.
            string reste = textBox.Text.Substring(caretPosition);
            string resteNettoye = reste.TrimStart(' ', '\r', '\n');
            int positionDernierCaractere = resteNettoye.IndexOf(" ");
            if (positionDernierCaractere >= 0)
                positionDernierCaractere += reste.Length - resteNettoye.Length;

            // When no space follows, IndexOf returns -1, so nothing is removed and the line is
            // simply inserted.
            textBox.Text = textBox.Text.Remove(caretPosition, positionDernierCaractere + 1);
            textBox.Text = textBox.Text.Insert(caretPosition, ligne + Environment.NewLine);
        }
    }
}
