/*
 * Holds a file's creation date, name and path, all as settable properties.
 */
using Microsoft.VisualBasic;
using System;

namespace Torlavo.Fonction_LDiag
{
    public class HistoriqueFichier
    {

        public System.DateTime DateCreation { get; set; }

        public string Nom { get; set; }

        public string Chemin { get; set; }


    }
}
