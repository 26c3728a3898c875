/*
 * Describes one piece of measuring equipment as string properties: identity, readings,
 * uncertainty, correction factor and calibration dates. Each property is a plain get/set over a
 * private field, with no conversion or validation.
 */
using System;

namespace Torlavo.Virtualisation
{
    public class C_Z_Amiante_Empouss_Materiel
    {
        private string _id_classement_champs;
        public string id_classement_champs
        {
            get { return _id_classement_champs; }
            set { _id_classement_champs = value; }
        }


        public C_Z_Amiante_Empouss_Materiel()
        {
        }
        public C_Z_Amiante_Empouss_Materiel(C_Z_Amiante_Empouss_Materiel _C_Z_Parasitaire_Annexes)
        {
        }

        /// <summary>
        /// ClefComposant is a plain string key; nothing here checks that it is set or that it is
        /// unique.
        /// </summary>
        private string _ClefComposant;

        public string ClefComposant
        {
            get { return _ClefComposant; }
            set { _ClefComposant = value; }
        }
        
        private string _Type;

        public string Type
        {
            get { return _Type; }
            set { _Type = value; }
        }
        
        private string _Designation;

        public string Designation
        {
            get { return _Designation; }
            set { _Designation = value; }
        }
        
        /// <summary>
        /// Indice, IndiceHF and IndiceVf are three independent text values; none is computed from
        /// another.
        /// </summary>
        private string _Indice;

        public string Indice
        {
            get { return _Indice; }
            set { _Indice = value; }
        }
        
        private string _IndiceHF;

        public string IndiceHF
        {
            get { return _IndiceHF; }
            set { _IndiceHF = value; }
        }
        
        private string _IndiceVF;

        /// <summary>
        /// The public name IndiceVf differs in case from its field _IndiceVF, so any reflection or
        /// binding by name must use IndiceVf.
        /// </summary>
        public string IndiceVf
        {
            get { return _IndiceVF; }
            set { _IndiceVF = value; }
        }
        
        private string _Incertitudes;

        public string Incertitudes
        {
            get { return _Incertitudes; }
            set { _Incertitudes = value; }
        }
        
        /// <summary>
        /// FacteurCorrection is kept as text and is not applied to any Indice here.
        /// </summary>
        private string _FacteurCorrection;

        public string FacteurCorrection
        {
            get { return _FacteurCorrection; }
            set { _FacteurCorrection = value; }
        }
        
        /// <summary>
        /// Both dates are free text; nothing checks their format or that DateEcheance falls after
        /// DateEtalonnage.
        /// </summary>
        private string _DateEtalonnage;

        public string DateEtalonnage
        {
            get { return _DateEtalonnage; }
            set { _DateEtalonnage = value; }
        }
        
        private string _DateEcheance;

        public string DateEcheance
        {
            get { return _DateEcheance; }
            set { _DateEcheance = value; }
        }

    }
}
