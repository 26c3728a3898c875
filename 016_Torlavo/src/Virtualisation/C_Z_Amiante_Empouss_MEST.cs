/*
 * Describes one sampling point as string properties and offers a static reorder that groups a list
 * of them by Localisation. Trier_MEST takes the caller's variable by ref and leaves it pointing at
 * a new list, so the grouped order exists only in that variable after the call returns.
 */
using System;
using System.Collections.Generic;
using System.Linq;

namespace Torlavo.Virtualisation
{
    public class C_Z_Amiante_Empouss_MEST
    {
        private string _id_classement_champs;
        public string id_classement_champs
        {
            get { return _id_classement_champs; }
            set { _id_classement_champs = value; }
        }
        /// <summary>
        /// Builds the new order in two passes: it collects and sorts every Localisation, then, for
        /// each distinct value, scans the whole original list and appends the matching items, so
        /// items sharing a Localisation keep their original relative order. Example: Localisations
        /// B, A, B sort to A, B, B; the distinct values are A then B, and the result is item 2,
        /// item 1, item 3. The cost grows with the number of distinct values times the list length.
        /// </summary>
        public static void Trier_MEST(ref List<C_Z_Amiante_Empouss_MEST> _liste)
        {
            // The default string comparer orders null before any text, so items with no
            // Localisation come first. A null list or a null element throws here.
            List<String> listetemp = _liste.Select(x => x.Localisation).ToList();
            listetemp.Sort();

            // Only the caller's variable is replaced; the original list object keeps its contents
            // and its order.
            List<C_Z_Amiante_Empouss_MEST> _listeOrigine = _liste;
            _liste = new List<C_Z_Amiante_Empouss_MEST>();

            foreach (String _Localisation in listetemp.Distinct())
            {
                foreach (C_Z_Amiante_Empouss_MEST _MEST in _listeOrigine)
                {
                    if (_MEST.Localisation == _Localisation)
                    {
                        _liste.Add(_MEST);
                    }
                }
            }

        }
        //----------------CONSTRUCTEURS---------------------------//
        public C_Z_Amiante_Empouss_MEST()
        {
        }
        public C_Z_Amiante_Empouss_MEST(C_Z_Amiante_Empouss_MEST _C_Z_Amiante_Empouss_MEST)
        {
        }

        private string _ClefComposant;

        public string ClefComposant
        {
            get { return _ClefComposant; }
            set { _ClefComposant = value; }
        }
        
        private string _Date_prelevement;

        public string Date_prelevement
        {
            get { return _Date_prelevement; }
            set { _Date_prelevement = value; }
        }
        
        private string _heure;

        public string heure
        {
            get { return _heure; }
            set { _heure = value; }
        }
        
        private string _Localisation;

        public string Localisation
        {
            get { return _Localisation; }
            set { _Localisation = value; }
        }
        
        private string _NumeroEchantillon;

        public string NumeroEchantillon
        {
            get { return _NumeroEchantillon; }
            set { _NumeroEchantillon = value; }
        }
        
        private string _Observations;

        public string Observations
        {
            get { return _Observations; }
            set { _Observations = value; }
        }
        
        private string _Parametres_analyser;

        public string Parametres_analyser
        {
            get { return _Parametres_analyser; }
            set { _Parametres_analyser = value; }
        }
        
        private string _Preleveur;

        public string Preleveur
        {
            get { return _Preleveur; }
            set { _Preleveur = value; }
        }
        
        private string _Transport;

        public string Transport
        {
            get { return _Transport; }
            set { _Transport = value; }
        }
        
        private string _Type_point;

        public string Type_point
        {
            get { return _Type_point; }
            set { _Type_point = value; }
        }

        private string _Photo;

        public string Photo
        {
            get { return _Photo; }
            set { _Photo = value; }
        }
        
        private string _Volume;

        public string Volume
        {
            get { return _Volume; }
            set { _Volume = value; }
        }

    }
}
