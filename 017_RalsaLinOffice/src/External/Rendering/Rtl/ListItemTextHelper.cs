/*
 * Moves the last character of each text run in a list item to the front, walking paragraph
 * elements, then their formatted texts, then the text runs inside them.
 */
using External.Rendering.DocumentObjectModel;
namespace External.Rendering.Rtl
{
    class ListItemTextHelper
    {
        public static void Correct(ListItem listItem)
        {
            foreach (ParagraphElement paragraphElement in listItem.Elements)
            {
                if (paragraphElement is FormattedText formattedText)
                {
                    foreach (var element in formattedText.Elements)
                    {
                        if(element is Text text)
                        {
                            text.Content = CorrectString(text.Content);
                        }
                    }
                }
            }
        }

        private static string CorrectString(string textContent)
        {
            if(textContent.EndsWith("."))
            {
                // Only one trailing character is handled. "1." becomes ".1", and "a)" becomes "(a"
                // because the closing parenthesis is dropped and an opening one is prepended. Any
                // other ending is returned unchanged.
                return "." + textContent.Substring(0, textContent.Length - 1);
            }
            else if (textContent.EndsWith(")"))
            {
                return "(" + textContent.Substring(0, textContent.Length - 1);
            }

            return textContent;
        }
    }
}
