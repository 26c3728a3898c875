/*
 * Holds a set of form answers as plain strings, one public auto-property per answer, and builds
 * three dash-joined summary strings from some of them. Each summary method reads the properties'
 * current values at the moment it is called, and nothing is cached. The only ordering need is to
 * set the properties before joining. The public static table name is the only state shared between
 * instances. No property checks or converts its value: check boxes, radio buttons, combo boxes,
 * dates and grid XML alike are kept as text, and unset ones stay null.
 */
using Torlavo.Virtualisation;

namespace Torlavo.Virtualisation
{
    public class C_Z_DPE_2012_ERE /// Cette classe gère les variables et méthodes de la table Z_DPE_ERE
    {
        /// <summary>
        /// Static and not readonly, so one value is shared by every instance and any code can
        /// reassign it; a change is seen by all later readers in the process.
        /// </summary>
        public static string Table_Z_DPE_ERE = "Z_DPE_ERE";

        /// Parametres
        string _VCheckBox1;
        string _VCheckBox2;
        string _VCheckBox3;
        string _VCheckBox4;
        string _VCheckBox5;
        string _VCheckBox6;
        string _VCheckBox7;
        string _VTextBox1;
        string _RadioButton1;
        string _RadioButton2;
        string _RadioButton3;
        string _RadioButton4;
        string _RadioButton5;
        string _RadioButton6;
        string _Cmb_NbLogementsLoc;
        string _RadioButton7;
        string _RadioButton8;
        string _RadioButton9;
        string _RadioButton10;
        string _Txt_SituationAutre;
        string _RadioButton11;
        string _RadioButton12;
        string _Cmb_NbPersonnesCharge;
        string _RadioButton13;
        string _RadioButton14;
        string _Txt_CreditImpot;
        string _RadioButton15;
        string _RadioButton16;
        string _RadioButton17;
        string _RadioButton18;
        string _Cmb_RevenuFiscal;
        string _ComboBox2;
        string _RadioButton19;
        string _Txt_Budget;
        string _Txt_NomSite;
        string _CheckBox_BARTH164;
        string _RadioButton_BARTH164_Oui;
        string _RadioButton_BARTH164_Non;
        string _Txt_DateDevis;
        string _Txt_DateFacture;
        string _Txt_RefFacture;
        string _VTextBox2;
        string _RadioButton20;
        string _RadioButton21;
        string _Txt_PiecesNonChauffees;
        string _Txt_PiecesNonChauffeesDetails;
        string _Txt_SurfaceNonChaufee;
        string _RadioButton22;
        string _RadioButton23;
        string _RadioButton24;
        string _RadioButton25;
        string _Cmb_NbPiecesPrincipales;
        string _Cmb_NbSallesBain;
        string _Cmb_NbAutresSallesEau;
        string _Cmb_NbWC;
        string _VTextBox3;
        string _RadioButton26;
        string _RadioButton27;
        string _Txt_Factures;
        string _ComboBox9;
        string _ComboBox10;
        string _ComboBox11;
        string _ComboBox12;
        string _ComboBox13;
        string _VTextBox4;
        string _VTextBox5;
        string _VTextBox6;
        string _DTGV_AnalyseConso_XML;
        string _RadioButton28;
        string _RadioButton29;
        string _VCheckBox8;
        string _VCheckBox9;
        string _VCheckBox10;
        string _VCheckBox11;
        string _VTextBox7;
        string _DTGV_Fuites_XML;
        string _RadioButton30;
        string _RadioButton31;
        string _RadioButton32;
        string _RadioButton33;
        string _RadioButton34;
        string _RadioButton35;
        string _RadioButton36;
        string _RadioButton37;
        string _RadioButton38;
        string _RadioButton39;
        string _RadioButton40;
        string _DTGV_MesuresDebits_XML;
        string _VCheckBox20;
        string _VCheckBox21;
        string _VCheckBox22;
        string _VCheckBox23;
        string _VCheckBox24;
        string _VCheckBox25;
        string _VCheckBox26;
        string _VTextBox8;
        string _DTGV_IsolationMurs_XML;
        string _VTextBox9;
        string _DTGV_IsolationPlanchers_XML;
        string _VTextBox10;
        string _DTGV_IsolationPlafonds_XML;
        string _VTextBox11;
        string _DTGV_ChangementMenuiseries_XML;
        string _VTextBox12;
        string _VTextBox13;
        string _VTextBox14;
        string _VTextBox15;
        string _VTextBox16;
        string _VTextBox17;
        string _VTextBox18;
        string _VTextBox19;
        string _DTGV_ECS_XML;
        string _Cmb_sous_sol;
        string _Cmb_combles;
        string _Chk_informations_saisies_comportement;
        string _Chk_informations_saisies_consoreel;
        string _Chk_informations_saisies_finance;
        string _Chk_informations_saisies_logement;
        string _Chk_informations_saisies_motivation;
        string _Chk_informations_saisies_projet_travaux;
        string _Txt_commentaires_environnement;
        string _PictureFacade_NO;
        string _PictureFacade_SE;
        string _PictureFacade_NE;
        string _PictureFacade_SO;
        string _PictureEnv_NO;
        string _PictureEnv_SE;
        string _PictureEnv_NE;
        string _PictureEnv_SO;
        string _Cmb_facade_orientation_NO;
        string _Cmb_facade_orientation_NE;
        string _Cmb_facade_orientation_SE;
        string _Cmb_facade_orientation_SO;
        string _Cmb_env_orientation_NO;
        string _Cmb_env_orientation_NE;
        string _Cmb_env_orientation_SE;
        string _Cmb_env_orientation_SO;
        string _erev2;
        string _Txt_description_pieces;
        string _Txt_Aptitude_Confort_ete;


        /// Accesseurs par défaut pour tous les champs __________________________________________________________

        public string VCheckBox1 { get; set; }
        public string VCheckBox2 { get; set; }
        public string VCheckBox3 { get; set; }
        public string VCheckBox4 { get; set; }
        public string VCheckBox5 { get; set; }
        public string VCheckBox6 { get; set; }
        public string VCheckBox7 { get; set; }
        public string VTextBox1 { get; set; }
        /// <summary>
        /// Joins VCheckBox1 to VCheckBox7 and then VTextBox1, in that fixed order, with a dash
        /// between each pair, giving eight values and seven dashes on every call. A null value is
        /// concatenated as an empty string, so nothing throws. With VCheckBox1 = "1", VTextBox1 =
        /// "abc" and the rest null, the result is "1-------abc".
        /// </summary>
        public string Txt_Projets_et_renov_Energetique()
        {
           
            string _ret;
            // Position is the only thing that tells one value from another, so a dash inside any
            // value adds a split point and shifts every later value for a reader that splits on
            // dashes.
            _ret = this.VCheckBox1 + "-" + this.VCheckBox2 + "-" + this.VCheckBox3 + "-" +
                 this.VCheckBox4 + "-" + this.VCheckBox5 + "-" + this.VCheckBox6 + "-" +
                 this.VCheckBox7 + "-" + this.VTextBox1;
            return (_ret);
        }
        public string RadioButton1 { get; set; }
        public string RadioButton2 { get; set; }
        public string RadioButton3 { get; set; }
        public string RadioButton4 { get; set; }
        public string RadioButton5 { get; set; }
        public string RadioButton6 { get; set; }
        public string Cmb_NbLogementsLoc { get; set; }
        public string RadioButton7 { get; set; }
        public string RadioButton8 { get; set; }
        public string RadioButton9 { get; set; }
        public string RadioButton10 { get; set; }
        public string Txt_SituationAutre { get; set; }
        public string RadioButton11 { get; set; }
        public string RadioButton12 { get; set; }
        public string Cmb_NbPersonnesCharge { get; set; }
        public string RadioButton13 { get; set; }
        public string RadioButton14 { get; set; }
        public string Txt_CreditImpot { get; set; }
        public string RadioButton15 { get; set; }
        public string RadioButton16 { get; set; }
        public string RadioButton17 { get; set; }
        public string RadioButton18 { get; set; }
        public string Cmb_RevenuFiscal { get; set; }
        public string ComboBox2 { get; set; }
        public string RadioButton19 { get; set; }
        public string Txt_Budget { get; set; }
        public string Txt_NomSite { get; set; }
        public string CheckBox_BARTH164 { get; set; }
        public string RadioButton_BARTH164_Oui { get; set; }
        public string RadioButton_BARTH164_Non { get; set; }
        public string Txt_DateDevis { get; set; }
        public string Txt_DateFacture { get; set; }
        public string Txt_RefFacture { get; set; }
        public string VTextBox2 { get; set; }
        /// <summary>
        /// Joins 33 values with 32 dashes. RadioButton1 to RadioButton19 appear in ascending order,
        /// with Cmb_NbLogementsLoc, Txt_SituationAutre, Cmb_NbPersonnesCharge, Txt_CreditImpot,
        /// Cmb_RevenuFiscal, ComboBox2, Txt_Budget, Txt_NomSite, the three BARTH164 values and the
        /// quote and invoice fields placed between them as written. VTextBox2, declared just above,
        /// is not part of this string.
        /// </summary>
        public string Txt_Contraintes_Economiques()
        {

            string _ret;
            // Even when every property is null, the result is not empty but 32 dashes, so testing
            // for an empty string cannot detect an unfilled record; the same holds for the other
            // two joins, with 7 and 18 dashes.
            _ret = this.RadioButton1 + "-" + this.RadioButton2 + "-" + this.RadioButton3 + "-" +
                 this.RadioButton4 + "-" + this.RadioButton5 + "-" + this.RadioButton6 + "-" +
                 this.Cmb_NbLogementsLoc + "-" + this.RadioButton7 + "-" + this.RadioButton8 + "-" +
                 this.RadioButton9 + "-" + this.RadioButton10 + "-" + this.Txt_SituationAutre + "-" +
                 this.RadioButton11 + "-" + this.RadioButton12 + "-" + this.Cmb_NbPersonnesCharge + "-" +
                 this.RadioButton13 + "-" + this.RadioButton14 + "-" + this.Txt_CreditImpot + "-" +
                 this.RadioButton15 + "-" + this.RadioButton16 + "-" + this.RadioButton17 + "-" +
                 this.RadioButton18 + "-" + this.Cmb_RevenuFiscal + "-" + this.ComboBox2 + "-" +
                 this.RadioButton19 + "-" + this.Txt_Budget + "-" + this.Txt_NomSite + "-" +
                 this.CheckBox_BARTH164 + "-" + this.RadioButton_BARTH164_Oui + "-" + this.RadioButton_BARTH164_Non + "-" +
                 this.Txt_DateDevis + "-" + this.Txt_DateFacture + "-" + this.Txt_RefFacture;
            return (_ret);
        }
        /// <summary>
        /// These properties, from RadioButton20 to Cmb_NbWC, are all read by
        /// Txt_commentaire_pieces, in the order the method lists them rather than the order
        /// declared here.
        /// </summary>
        public string RadioButton20 { get; set; }
        public string RadioButton21 { get; set; }
        public string Txt_PiecesNonChauffees { get; set; }
        public string Txt_PiecesNonChauffeesDetails { get; set; }
        public string Txt_SurfaceNonChaufee { get; set; }
        public string RadioButton22 { get; set; }
        public string RadioButton23 { get; set; }
        public string RadioButton24 { get; set; }
        public string RadioButton25 { get; set; }
        public string Cmb_NbPiecesPrincipales { get; set; }
        public string Cmb_NbSallesBain { get; set; }
        public string Cmb_NbAutresSallesEau { get; set; }
        public string Cmb_NbWC { get; set; }
        /// <summary>
        /// Joins 19 values with 18 dashes. It starts with VTextBox2 and reads on into VTextBox3,
        /// RadioButton26, RadioButton27, Txt_Factures and ComboBox10, which are declared after the
        /// method; C# allows members in any order. Of ComboBox9 to ComboBox13, only ComboBox10 is
        /// included, and Txt_description_pieces and Txt_Aptitude_Confort_ete are not.
        /// </summary>
        public string Txt_commentaire_pieces()
        {

            string _ret;
            // Although Txt_PiecesNonChauffees and Txt_PiecesNonChauffeesDetails are placed on
            // separate source lines, each still gets one dash before it, so the count of
            // separators stays at 18.
            _ret = this.VTextBox2 + "-" + this.RadioButton20 + "-" + this.RadioButton21 + "-" + this.Txt_PiecesNonChauffees
                + "-" + this.Txt_PiecesNonChauffeesDetails
                + "-" + this.Txt_SurfaceNonChaufee + "-" + this.RadioButton22 + "-" + this.RadioButton23 + "-" + this.RadioButton24 + "-" + this.RadioButton25 + "-" + this.Cmb_NbPiecesPrincipales + "-" +
                 this.Cmb_NbSallesBain + "-" + this.Cmb_NbAutresSallesEau + "-" + this.Cmb_NbWC + "-" +
                 this.VTextBox3 + "-" + this.RadioButton26 + "-" + this.RadioButton27 + "-" + this.Txt_Factures + "-" + this.ComboBox10;
            return (_ret);
        }
        /// <summary>
        /// From here on, only VTextBox3, RadioButton26, RadioButton27, Txt_Factures and ComboBox10
        /// are read by any of the three join methods. All other properties are reached only through
        /// their own accessors.
        /// </summary>
        public string VTextBox3 { get; set; }
        public string Txt_description_pieces { get; set; }
        public string Txt_Aptitude_Confort_ete { get; set; }
        public string RadioButton26 { get; set; }
        public string RadioButton27 { get; set; }
        public string Txt_Factures { get; set; }
        public string ComboBox9 { get; set; }
        public string ComboBox10 { get; set; }
        public string ComboBox11 { get; set; }
        public string ComboBox12 { get; set; }
        public string ComboBox13 { get; set; }
        public string VTextBox4 { get; set; }
        public string VTextBox5 { get; set; }
        public string VTextBox6 { get; set; }
        /// <summary>
        /// Properties whose names end in _XML keep their text exactly as assigned. Nothing in this
        /// class parses, validates or escapes that text, and none of these properties appears in
        /// the three joined strings.
        /// </summary>
        public string DTGV_AnalyseConso_XML { get; set; }
        public string RadioButton28 { get; set; }
        public string RadioButton29 { get; set; }
        public string VCheckBox8 { get; set; }
        public string VCheckBox9 { get; set; }
        public string VCheckBox10 { get; set; }
        public string VCheckBox11 { get; set; }
        public string VTextBox7 { get; set; }
        public string DTGV_Fuites_XML { get; set; }
        public string RadioButton30 { get; set; }
        public string RadioButton31 { get; set; }
        public string RadioButton32 { get; set; }
        public string RadioButton33 { get; set; }
        public string RadioButton34 { get; set; }
        public string RadioButton35 { get; set; }
        public string RadioButton36 { get; set; }
        public string RadioButton37 { get; set; }
        public string RadioButton38 { get; set; }
        public string RadioButton39 { get; set; }
        public string RadioButton40 { get; set; }
        public string DTGV_MesuresDebits_XML { get; set; }

        /// <summary>
        /// Each of these check box values is a separate string with no link to the others. Setting
        /// one does not clear or change its neighbours, and none is combined into a joined value.
        /// </summary>
        public string VCheckBox20 { get; set; }
        public string VCheckBox21 { get; set; }
        public string VCheckBox22 { get; set; }
        public string VCheckBox23 { get; set; }
        public string VCheckBox24 { get; set; }
        public string VCheckBox25 { get; set; }
        public string VCheckBox26 { get; set; }
        public string VTextBox8 { get; set; }
        public string DTGV_IsolationMurs_XML { get; set; }
        public string VTextBox9 { get; set; }
        public string DTGV_IsolationPlanchers_XML { get; set; }
        public string VTextBox10 { get; set; }
        public string DTGV_IsolationPlafonds_XML { get; set; }
        public string VTextBox11 { get; set; }
        public string DTGV_ChangementMenuiseries_XML { get; set; }
        public string VTextBox12 { get; set; }
        public string VTextBox13 { get; set; }
        public string VTextBox14 { get; set; }
        public string VTextBox15 { get; set; }
        public string VTextBox16 { get; set; }
        public string VTextBox17 { get; set; }
        public string VTextBox18 { get; set; }
        public string VTextBox19 { get; set; }
        public string DTGV_ECS_XML { get; set; }
        /// <summary>
        /// Declaration order has no effect on behaviour; each of these two properties is read and
        /// written independently of the other.
        /// </summary>
        public string Cmb_combles { get; set; }
        public string Cmb_sous_sol { get; set; }

        /// <summary>
        /// The six Chk_informations_saisies values are strings, not booleans, so any meaning such
        /// as checked or unchecked depends on what the caller stores. No member in this class reads
        /// them.
        /// </summary>
        public string Chk_informations_saisies_comportement { get; set; }
        public string Chk_informations_saisies_consoreel { get; set; }
        public string Chk_informations_saisies_finance { get; set; }
        public string Chk_informations_saisies_logement { get; set; }
        public string Chk_informations_saisies_motivation { get; set; }
        public string Chk_informations_saisies_projet_travaux { get; set; }


        /// <summary>
        /// Free text is stored as given, with no length limit or trimming applied here.
        /// </summary>
        public string Txt_commentaires_environnement { get; set; }

        /// <summary>
        /// The four PictureFacade values, one per direction, are stored as strings; this class
        /// neither loads nor checks what they refer to.
        /// </summary>
        public string PictureFacade_NO { get; set; }
        public string PictureFacade_SE { get; set; }
        public string PictureFacade_NE { get; set; }
        public string PictureFacade_SO { get; set; }

        /// <summary>
        /// The four PictureEnv values follow the same rule as the facade pictures and are
        /// independent of them.
        /// </summary>
        public string PictureEnv_NO { get; set; }
        public string PictureEnv_SE { get; set; }
        public string PictureEnv_NE { get; set; }
        public string PictureEnv_SO { get; set; }

        /// <summary>
        /// The eight orientation values are independent properties. Setting one for a direction
        /// does not change its Picture counterpart or any other property.
        /// </summary>
        public string Cmb_facade_orientation_NO { get; set; }
        public string Cmb_facade_orientation_NE { get; set; }
        public string Cmb_facade_orientation_SE { get; set; }
        public string Cmb_facade_orientation_SO { get; set; }

        public string Cmb_env_orientation_NO { get; set; }
        public string Cmb_env_orientation_NE { get; set; }
        public string Cmb_env_orientation_SE { get; set; }
        public string Cmb_env_orientation_SO { get; set; }

        /// <summary>
        /// Used as named; like every other property here, it starts as null until a caller assigns
        /// it.
        /// </summary>
        public string erev2 { get; set; }
        
    }
}
