/*
 * Carries the result of exporting a selection: a success flag, the customer project id, an error
 * text and the list of work items returned. The class does not tie Ok to Error or Ouvrages, so
 * callers check Ok themselves. With the parameterless constructor, Ouvrages stays null.
 */
using System.Collections.Generic;

namespace Torlavo.Fonction_Communes
    {
    public class C_Reponse_ExportSelection
        {
        #region Variables
        private bool _ok;
        private string _customerProjectId;
        private string _error;
        private List<C_Ouvrage_Batiprix> _ouvrages;
        #endregion
        #region Constructors
        public C_Reponse_ExportSelection() { }
        public C_Reponse_ExportSelection(bool ok,
                                         string customerProjectId,
                                         string error,
                                         List<C_Ouvrage_Batiprix> ouvrages)
            {
            _ok = ok;
            _customerProjectId = customerProjectId;
            _error = error;
            _ouvrages = ouvrages;
            }
        #endregion

        public bool Ok { get => _ok; set => _ok = value; }
        public string CustomerProjectId { get => _customerProjectId; set => _customerProjectId = value; }
        public string Error { get => _error; set => _error = value; }
        public List<C_Ouvrage_Batiprix> Ouvrages { get => _ouvrages; set => _ouvrages = value; }
        }
    }
