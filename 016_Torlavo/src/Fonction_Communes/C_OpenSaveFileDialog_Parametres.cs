/*
 * Wraps the WinForms open and save file dialogs with settable options, and adds variants that tag
 * a chosen file with the running software's initials. The caller sets the properties first and
 * then calls a dialog method. Each call copies the properties onto a fresh dialog, so the settings
 * persist across calls. The tagging variants get the initials from C_Parametres_variables_logiciel
 * using C_DPE.Logiciel. They insert the initials before the extension when missing and copy the
 * file to that new name, overwriting any existing file.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Windows.Forms;

namespace Torlavo.Fonction_Communes
{
    public class C_OpenSaveFileDialog_Parametres
    {
        /// <summary>
        /// Paramétrage 
        /// </summary>
        public string Filter { get; set; }
        /// <summary>
        /// Nom du document posé
        /// </summary>
        public string FileName { get; set; }
        /// <summary>
        /// Documents retournés par la boîte de dialogue 
        /// </summary>
        public string OutputFileNames { get; set; }
        /// <summary>
        /// Autoriser à la sélection de plusieurs fichiers 
        /// </summary>
        public bool Multiselect { get; set; } = true;
        /// <summary>
        /// Répertoire initial
        /// </summary>
        public string InitialDirectory { get; set; }
        /// <summary>
        /// Restaurer les répertoires au complet lors de la fermeture.
        /// </summary>
        public bool RestoreDirectory { get; set; } = true;
        /// <summary>
        /// Returns every selected path when Multiselect is true and the single chosen path
        /// otherwise. Returns an empty list when the dialog is cancelled.
        /// </summary>
        public List<string> Chargement_OpenDialog()
        {
            List < string> _OutputFileNames = new List < string> ();

            OpenFileDialog dialog = new OpenFileDialog();
            dialog.Filter = Filter;
            dialog.FileName = FileName;
            // The dialog title is taken from OutputFileNames; this method does not write its
            // results back into that property.
            dialog.Title = OutputFileNames;
            
            dialog.Multiselect = Multiselect;
            dialog.InitialDirectory = InitialDirectory;
            dialog.RestoreDirectory = RestoreDirectory;
                if (dialog.ShowDialog() == DialogResult.OK)
                {
                    if (Multiselect== true)
                    {
                        foreach (string fileName in dialog.FileNames)
                        {
                            _OutputFileNames.Add(fileName);
                        }
                        
                    }
                    else
                    {
                        _OutputFileNames.Add(dialog.FileName);
                    }
                }

            return _OutputFileNames;
        }

        /// <summary>
        /// Only the first selected file is handled, and the result always holds exactly one entry,
        /// which is an empty string after a cancel.
        /// </summary>
        public List<string> Chargement_OpenDialog_FonctionOpenDialog_Windows()
        {

            List<string> _OutputFileNames = Chargement_OpenDialog();
            var _FileName = "";
            var initiales = "";
            if (_OutputFileNames.Count > 0)
            {
                _FileName = _OutputFileNames[0];
                initiales = C_Parametres_variables_logiciel.Parametre(C_DPE.Logiciel,
                       C_Parametres_variables_logiciel.Parametre_type_parametres.initiales);
                // Contains is a substring test on the whole path, so the tag also counts as
                // present when it appears in a folder name.
                if (_FileName.Contains("." + initiales))
                {
                }
                else
                {
                    // Example with initials RF: C:\docs\rapport.pdf becomes rapport.RF.pdf. The
                    // folder is dropped, so the copy below resolves this name against the current
                    // working directory.
                    _FileName = System.IO.Path.GetFileNameWithoutExtension(_FileName)
                        + "." + initiales
                        + System.IO.Path.GetExtension(_FileName);
                }
                if (_FileName != _OutputFileNames[0])
                {
                    // The original file stays in place, and a copy is written under the tagged
                    // name, replacing any file already there.
                    System.IO.File.Copy(_OutputFileNames[0], _FileName, true);
                }
            }
            _OutputFileNames = new List<string>();
            _OutputFileNames.Add(_FileName);
            return _OutputFileNames;
        }

        /// <summary>
        /// Returns the chosen path, or an empty string on cancel; showing the dialog writes no
        /// file.
        /// </summary>
        public string Sauvegarde_OpenDialog()
        {
            string _OutputFileName = "";
            SaveFileDialog dialog = new SaveFileDialog();
            dialog.Filter = Filter;
            dialog.FileName = FileName;
            dialog.Title = OutputFileNames;            
            dialog.InitialDirectory = InitialDirectory;
            dialog.RestoreDirectory = RestoreDirectory;
            if (dialog.ShowDialog() == DialogResult.OK)
            {   
                    _OutputFileName = dialog.FileName;
            }
            return _OutputFileName;
        }

        /// <summary>
        /// On cancel the result is an empty string and no copy is made.
        /// </summary>
        public string Sauvegarde_OpenDialog_FonctionOpenDialog_Windows()
        {
            var _OutputFileName = Sauvegarde_OpenDialog();
            var _NewOutputFileName = "";
            var initiales = C_Parametres_variables_logiciel.Parametre(C_DPE.Logiciel,
                   C_Parametres_variables_logiciel.Parametre_type_parametres.initiales);
            // Example with initials BE: C:\docs\plan.pdf becomes C:\docs\plan.BE.pdf, while a path
            // already containing .BE is returned unchanged.
            if (_OutputFileName.Contains("." + initiales))
            {
                _NewOutputFileName = _OutputFileName;
            }
            else if (!string.IsNullOrWhiteSpace(_OutputFileName))
            {
                // The new name stays in the chosen folder.
                _NewOutputFileName = System.IO.Path.Combine(System.IO.Path.GetDirectoryName(_OutputFileName),
                    System.IO.Path.GetFileNameWithoutExtension(_OutputFileName)
                    + "." + initiales
                    + System.IO.Path.GetExtension(_OutputFileName));
            }
            if (!string.IsNullOrWhiteSpace(_OutputFileName) && _NewOutputFileName != _OutputFileName
                && System.IO.File.Exists(_OutputFileName))
            {
                // Runs right after the dialog returns; the copy is made only when the chosen file
                // already exists.
                System.IO.File.Copy(_OutputFileName, _NewOutputFileName, true);
            }
            
            // The tagged name is returned even when no copy was made, so the returned path may not
            // exist yet.
            return _NewOutputFileName;
        }

    }
}
