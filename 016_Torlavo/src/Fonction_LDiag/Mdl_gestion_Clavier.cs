/*
 * Holds a SortedList created once by the static constructor and shared by all callers;
 * Ajouter_Timer_textChange takes a name and an interval in milliseconds, 300 by default.
 */
using System;
using System.Collections;
using Microsoft.VisualBasic.CompilerServices;

namespace Torlavo.Fonction_LDiag;

[StandardModule]
sealed public class Mdl_gestion_Clavier {
    private static SortedList _list_Timers;

    static public System.Windows.Forms.Timer Ajouter_Timer_textChange(string _Nom_Classement, int _interval_ms=300) {
        return null;
    }
    static private void Action_Timer_Stop(object sender, EventArgs e) {}
    static Mdl_gestion_Clavier() {
        _list_Timers = new SortedList();
    }
}
