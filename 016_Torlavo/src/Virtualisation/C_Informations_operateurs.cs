/*
 * Holds one operator's service type, name and name parts, regular and BET certifying companies, a
 * BET flag, certificate number and dates, signature, certificate, phone number and photo. The copy
 * constructor copies these fifteen values. A second set of properties are aliases: each reads and
 * writes the same private field as one of the primary properties, so one value is reachable under
 * two names. ID and Date_debut are the only auto-properties, with their own storage.
 */
using System;

namespace Torlavo.Virtualisation
{
    public class C_Informations_operateurs
    {
        private String _TypePrestation;
        private String _NomOperateur;
        private String _NomOperateurUniquementNomFamille;
        private String _NomOperateurUniquementPreNom;
        private String _NomOperateurGenre;
        private String _SocieteCertification;
        private String _SocieteCertificationBET;
        /// <summary>
        /// Defaults to false, and nothing ties it to whether SocieteCertificationBET is filled in.
        /// </summary>
        private Boolean _EstBET;
        private String _NumeroCertification;
        private String _Date_FinCertification;
        private String _SignatureOperateur;
        private String _Date_ObtentionCertification;
        private String _Certification;
        private String _NumTelOperateur;
        private String _PhotoOperateur;

        public C_Informations_operateurs() { }
        /// <summary>
        /// ID and Date_debut are not copied, so a copy starts with ID 0 and Date_debut null
        /// whatever the source holds.
        /// </summary>
        public C_Informations_operateurs(C_Informations_operateurs _C_Informations_operateurs)
        {
            // A null source gives an object with every string null and EstBET false, the same as
            // the default constructor.
            if (_C_Informations_operateurs == null) return;
            TypePrestation = _C_Informations_operateurs.TypePrestation;
            NomOperateur = _C_Informations_operateurs.NomOperateur;
            NomOperateurUniquementNomFamille = _C_Informations_operateurs.NomOperateurUniquementNomFamille;
            NomOperateurUniquementPreNom = _C_Informations_operateurs.NomOperateurUniquementPreNom;
            NomOperateurGenre = _C_Informations_operateurs.NomOperateurGenre;
            SocieteCertification = _C_Informations_operateurs.SocieteCertification;
            SocieteCertificationBET = _C_Informations_operateurs.SocieteCertificationBET;
            EstBET = _C_Informations_operateurs.EstBET;
            NumeroCertification = _C_Informations_operateurs.NumeroCertification;
            Date_FinCertification = _C_Informations_operateurs.Date_FinCertification;
            SignatureOperateur = _C_Informations_operateurs.SignatureOperateur;
            Date_ObtentionCertification = _C_Informations_operateurs.Date_ObtentionCertification;
            Certification = _C_Informations_operateurs.Certification;
            NumTelOperateur = _C_Informations_operateurs.NumTelOperateur;
            PhotoOperateur = _C_Informations_operateurs.PhotoOperateur;
        }

        public String TypePrestation { get { return _TypePrestation; } set { _TypePrestation = value; } }
        public String NomOperateur { get { return _NomOperateur; } set { _NomOperateur = value; } }
        public String NomOperateurUniquementNomFamille { get { return _NomOperateurUniquementNomFamille; } set { _NomOperateurUniquementNomFamille = value; } }
        public String NomOperateurUniquementPreNom { get { return _NomOperateurUniquementPreNom; } set { _NomOperateurUniquementPreNom = value; } }
        public String NomOperateurGenre { get { return _NomOperateurGenre; } set { _NomOperateurGenre = value; } }
        public String SocieteCertification { get { return _SocieteCertification; } set { _SocieteCertification = value; } }
        public String SocieteCertificationBET { get { return _SocieteCertificationBET; } set { _SocieteCertificationBET = value; } }
        public Boolean EstBET { get { return _EstBET; } set { _EstBET = value; } }
        public String NumeroCertification { get { return _NumeroCertification; } set { _NumeroCertification = value; } }
        public String Date_FinCertification { get { return _Date_FinCertification; } set { _Date_FinCertification = value; } }
        public String SignatureOperateur { get { return _SignatureOperateur; } set { _SignatureOperateur = value; } }
        public String Date_ObtentionCertification { get { return _Date_ObtentionCertification; } set { _Date_ObtentionCertification = value; } }
        public String Certification { get { return _Certification; } set { _Certification = value; } }
        public String NumTelOperateur { get { return _NumTelOperateur; } set { _NumTelOperateur = value; } }
        public String PhotoOperateur { get { return _PhotoOperateur; } set { _PhotoOperateur = value; } }

        // The names under which the diagnostician choice of the DPE regeneration (Frm_RegenerationDPE_SelDiag) reads an operator.
        public int ID { get; set; }
        /// <summary>
        /// Unlike the properties below it, Date_debut has its own storage, so it reflects none of
        /// the certification dates.
        /// </summary>
        public String Date_debut { get; set; }
        /// <summary>
        /// An alias with no storage of its own: after Nom = "X", NomOperateur also returns "X", and
        /// the reverse holds too.
        /// </summary>
        public String Nom { get { return NomOperateur; } set { NomOperateur = value; } }
        /// <summary>
        /// Maps to TypePrestation under another name.
        /// </summary>
        public String Libelle_Demarches { get { return TypePrestation; } set { TypePrestation = value; } }
        /// <summary>
        /// Maps to the regular company only; SocieteCertificationBET, EstBET, Date_FinCertification
        /// and the three name-part and genre values have no alias here.
        /// </summary>
        public String Service_certificateur { get { return SocieteCertification; } set { SocieteCertification = value; } }
        public String Num_certificat { get { return NumeroCertification; } set { NumeroCertification = value; } }
        public String Signature { get { return SignatureOperateur; } set { SignatureOperateur = value; } }
        public String Date_obtention { get { return Date_ObtentionCertification; } set { Date_ObtentionCertification = value; } }
        /// <summary>
        /// Maps to Certification, so the certificate value is readable under this name as well.
        /// </summary>
        public String Attestation { get { return Certification; } set { Certification = value; } }
        public String Num_tel { get { return NumTelOperateur; } set { NumTelOperateur = value; } }
        /// <summary>
        /// Reads and writes PhotoOperateur directly; no encoding or decoding happens in either
        /// direction.
        /// </summary>
        public String ImageBase64 { get { return PhotoOperateur; } set { PhotoOperateur = value; } }

    }
}
