/*
 * String constants naming component kinds; they are public static fields, not readonly, so any
 * code can reassign them.
 */
using System;

namespace Torlavo.Fonction_Communes
{
    public class C_Type_Composants
    {
        public static String Text = "Text";
        public static String Checkbox = "Checkbox";
        public static String Combobox_txt = "Combobox_txt";
        public static String Combobox_index = "Combobox_index";
    }
}
