using System;
using System.Collections.Generic;
using System.Drawing.Imaging;
using System.Linq;
using System.Windows.Forms;

namespace Torlavo.Fonction_Communes
{
    /// <summary>What a document to generate is (C_Modeles.TypeReel): a report, or a mail.</summary>
    public enum E_Type_Reel { Rapport, Email }

    /// <summary>Which part of the dossier a report prints (C_Modeles.TypeDeChantierEnnum): the office's, or the field's.</summary>
    public enum E_TypeDeChantier { Gestion, Conception }

    public class C_Modeles
    {
        /// <summary>
        /// Clef unique
        /// </summary>
        private string _Clef;
        public string Clef { get { return _Clef; } set { _Clef = value; } }

        /// <summary>
        /// nom, description...
        /// </summary>
        private string _Nom;
        public string Nom { get { return _Nom; } set { _Nom = value; } }

        /// <summary>
        /// Le type de modèle, free, BO, SA, pro, dpe... Il peut y avoir plusieurs types de modèles, ca permet de savoir à quoi sert le modèle et avec quyelles fonctions il est compatible.
        /// Le modele COL0 ou COL1 est un modele de la pop du TdB 
        /// Le modele COL2 est un modèle optionnel pour la pop d'un TD_Declaration_R ou M . Il peut ne pas être present.
        /// Le modele COL3 est le modele du document généré par le mode document pour un TD_Declaration_R ou M. Il peut ne pas être present.
        /// Le modele COL4 est le modele du document à joindre obligatoriement par l'utilisateur pour un TD_Declaration_R ou M
        /// Le modele COL5 est le modele du document généré par le mode document à partir des données de _CLS_DPE_Marqueur global à chaque mode de création (manuel, fichier ou télétransmission) 
        /// Le modele XMLCONVERTED est le model généré par le module Convert_RTF_to_XML via le fichier XML8013.XSD . Le document BO.XML correspond à un modèle de type BO
        /// Le modele OCX_COL5 est le modele qui contiendra les spécifications nécessaires pour l'affichage de l'applicatif dans le module  deB05G_FromXML (fichier OCX_MAIN_EXTENSION.XML) 
        /// Le modele TDB_TDHE_COL2 est un document word optionnel qui sera disponible dans le TdB2 pour etre complété par l'utilisateur avec les données du DPE en phase d'etude
        /// Le Modele TdB2_ANALYSE_DPE est un document word - modele genere pour le module B09 - permettant de generer un document word qui correspond au dpe. 
        /// Le modele __DIAG_XMLO est un merge pour la generation de Diag_Prep automatique.
        /// Le modele XML_FIXE_COL0 est un modele xml fixe utilise par le mpodule xmlaerauliq pour remonter les donnees XML vers l'ademe.
        /// Le TdB2_FICHE_SYNT_DPE est un document word - modele genere pour le module B09 - permettant de generer un document word qui correspond fiche syntetique duo dpe dans la demarche de la mandature.
        /// </summary>
        private string _type_modele;
        public string type_modele { get { return _type_modele; } set { _type_modele = value; } }

        /// <summary>
        /// Ce paramètre sert à contenir l'item found dans le listDocument.items pour qu'il soit toujours synchronisé
        ///
        /// il est atualisation via une procédure spécifique dans l'ExUI frmCommun
        /// </summary>
        private System.Windows.Forms.DataGridViewRow _Item_correspondanteDTGV;
        public System.Windows.Forms.DataGridViewRow Item_correspondanteDTGV
        {
            get
            {
                return _Item_correspondanteDTGV;
            }
            set
            {
                _Item_correspondanteDTGV = value;
                //en principe le listview a zéro ligne ou une ligne
                if ((_Item_correspondanteDTGV != null))
                {
                    _Impression_papier = Convert.ToBoolean(value.Cells[5].Value.ToString());
                    _Impression_PDF = Convert.ToBoolean(value.Cells[6].Value.ToString());

                }
                else
                {
                    _Impression_papier = false;
                    _Impression_PDF = false;
                }
            }
        }

        /// <summary>
        /// Peut prendre plusieurs formes, cela dépend des besoins.
        /// </summary>
        private object _Info_Supp_DPE;
        public object Info_Supp_DPE { get { return _Info_Supp_DPE; } set { _Info_Supp_DPE = value; } }

        /// <summary>
        /// Peut prendre plusieurs formes, cela dépend des besoins.
        /// </summary>
        private string _Code;
        public string Code { get { return _Code; } set { _Code = value; } }

        /// <summary>
        /// Peut prendre plusieurs formes, cela dépend des besoins.
        /// </summary>
        private object _Info_Supp_Module;
        public object Info_Supp_Module { get { return _Info_Supp_Module; } set { _Info_Supp_Module = value; } }

        /// <summary>
        /// Peut prendre plusieurs formes, cela dépend des besoins. Version XML String
        /// </summary>
        private string _Info_Supp_Module_XML;
        public string Info_Supp_Module_XML { get { return _Info_Supp_Module_XML; } set { _Info_Supp_Module_XML = value; } }

        /// <summary>
        /// Fichier lié au modèle, son chemin est donc relié à celui du modèle. Il n'est pas bougeable facilement
        /// </summary>
        private string _Fichier;
        public string Fichier { get { return _Fichier; } set { _Fichier = value; } }

        /// <summary>
        /// Fichier lié au modèle, son chemin est donc relié à celui du modèle. Il n'est pas bougeable facilement
        /// </summary>
        private string _CheminFichier;
        public string CheminFichier { get { return _CheminFichier; } set { _CheminFichier = value; } }

        /// <summary>
        /// Adress html ou text intégré dans le DPE, il peut y avoir des variables dans le texte.
        /// </summary>
        private string _URL_internet;
        public string URL_internet { get { return _URL_internet; } set { _URL_internet = value; } }

        /// <summary>
        /// Vrai si le document ne peut pas être modifié.
        /// </summary>
        private bool _lock;
        public bool Lock { get { return _lock; } set { _lock = value; } }

        /// <summary>
        /// Vrai si il ne peut pas être supprimé, peut importe!
        /// </summary>
        private bool _Exclus;
        public bool Exclus { get { return _Exclus; } set { _Exclus = value; } }

        /// <summary>
        /// Peut prendre plusieurs formes, cela dépend des besoins. 
        /// </summary>
        private string _Info_Supp_DPE_XML;
        public string Info_Supp_DPE_XML { get { return _Info_Supp_DPE_XML; } set { _Info_Supp_DPE_XML = value; } }

        /// <summary>
        /// Peut prendre plusieurs formes, cela dépend des besoins. 
        /// </summary>
        private string _Info_Nom_fichier_genere;
        public string Info_Nom_fichier_genere
        {
            get
            {
                return _Info_Nom_fichier_genere;
            }
            set
            {
                _Info_Nom_fichier_genere = value;
            }
        }

        /// <summary>
        /// Retourne l'extension du modèle
        /// </summary>
        /// 
        public string Extension
        {
            get
            {
                return File_Path.Extrait_Extension_d_un_chemin(_Fichier);
            }
        }

        #region playmobile_threads

        /// <summary>
        /// impression papier oui ou non ?
        /// </summary>
        /// 
        private bool _Impression_papier;

        public bool Impression_papier
        {
            get
            {
                return _Impression_papier;
            }
            set
            {
                _Impression_papier = value;
                if ((_Item_correspondanteDTGV != null))
                {
                    _Item_correspondanteDTGV.Cells[5].Value = value;
                }
            }
        }

        /// <summary>
        /// impression PDF oui ou non ?
        /// </summary>
        /// 
        private bool _Impression_PDF;

        public bool Impression_PDF
        {
            get
            {
                return _Impression_PDF;
            }
            set
            {
                _Impression_PDF = value;
                if ((_Item_correspondanteDTGV != null))
                {
                    _Item_correspondanteDTGV.Cells[6].Value = value;
                }
            }
        }

        #endregion playmobile_threads

        // What the printing program's progress control (007's CtrlMessagesImpression) reads of each document
        // it generates: a report or a mail, of the office (Gestion) or of the field (Conception), the data
        // chosen for it (the dossier's number), whether its Word file is kept, whether it is sent by mail.
        public E_Type_Reel TypeReel { get; set; }
        public E_TypeDeChantier TypeDeChantierEnnum { get; set; }
        public string DonneesSelectionnees { get; set; }
        public bool Check_File_Docx { get; set; }
        public bool Mode_envoi_par_mail { get; set; }
        // What the direct printing (007's Frm_Impression_Directe) reads: the number of copies and the folder of the dossier.
        public int Quantite { get; set; }
        public string Repertoire_Dossier { get; set; }

        /// <summary>
        /// Brings back the Office window of the generated document once the printing ends. Office is reached
        /// here through a stand-in that opens no window, so there is none to bring forward.
        /// </summary>
        public void RetournerLaBonneFenetreOffice()
        {
        }

        public C_Modeles()
        { }

        public C_Modeles(C_Modeles _C_Modeles)
        { }

        /// <summary>
        /// Constructeur pour le catalogue des modèle utilisé par train_de_sel dans le menu deB05  
        /// </summary>
        public C_Modeles(string _Nm, string _cod, string _fich, bool __lock, bool __exclus, string __type_modele, string __URL_internet, ListViewItem __Item_correspondante, DataGridViewRow __Item_correspondanteDTGV, bool __Impression_papier, bool __Impression_pdf)
        {
            _Nom = _Nm;
            _Code = _cod;
            _Fichier = _fich;
            _CheminFichier = _fich;
            _type_modele = __type_modele;
            _lock = __lock;
            _Exclus = __exclus;
            _URL_internet = __URL_internet;
            _Item_correspondanteDTGV = __Item_correspondanteDTGV;
            _Impression_papier = __Impression_papier;
            _Impression_PDF = __Impression_pdf;
        }


        /// <summary>
        /// Elle trie par code puis par nom.
        /// </summary>
        /// <param name="_liste"></param>
        public static void Trier_Nom_Fichier(ref List<C_Modeles> _liste)
        {
            try
            {
                foreach (C_Modeles m_cmodList in _liste)
                {
                    switch ((m_cmodList.Code ?? "").ToUpper())
                    {
                        case "00":
                            m_cmodList.Nom = "00) " + m_cmodList.Nom;
                            break;
                        case "01":
                            m_cmodList.Nom = "01) " + m_cmodList.Nom;
                            break;
                        case "02":
                            m_cmodList.Nom = "02) " + m_cmodList.Nom;
                            break;
                        case "03":
                            m_cmodList.Nom = "03) " + m_cmodList.Nom;
                            break;
                        case "04":
                            m_cmodList.Nom = "04) " + m_cmodList.Nom;
                            break;
                        case "05":
                            m_cmodList.Nom = "05) " + m_cmodList.Nom;
                            break;
                        case "06":
                            m_cmodList.Nom = "06) " + m_cmodList.Nom;
                            break;
                        case "07":
                            m_cmodList.Nom = "07) " + m_cmodList.Nom;
                            break;
                        case "08":
                            m_cmodList.Nom = "08) " + m_cmodList.Nom;
                            break;
                        case "COL0":
                            m_cmodList.Nom = "COL0) " + m_cmodList.Nom;
                            break;
                        case "COL1":
                            m_cmodList.Nom = "COL1) " + m_cmodList.Nom;
                            break;
                        case "COL2":
                            m_cmodList.Nom = "COL2) " + m_cmodList.Nom;
                            break;
                        case "COL3":
                            m_cmodList.Nom = "COL3) " + m_cmodList.Nom;
                            break;
                        case "COL4":
                            m_cmodList.Nom = "COL4) " + m_cmodList.Nom;
                            break;
                        case "COL5":
                            m_cmodList.Nom = "COL5) " + m_cmodList.Nom;
                            break;
                        case "XMLCONVERTED":
                            m_cmodList.Nom = "XMLCONVERTED) " + m_cmodList.Nom;
                            break;
                        case "OCX_COL5":
                            m_cmodList.Nom = "OCX_COL5) " + m_cmodList.Nom;
                            break;
                        case "TDB_TDHE_COL2":
                            m_cmodList.Nom = "TDB_TDHE_COL2) " + m_cmodList.Nom;
                            break;
                        case "BLANK":
                            m_cmodList.Nom = "BLANK) " + m_cmodList.Nom;
                            break;
                        case "AFTER_RPE_INFOS":
                            m_cmodList.Nom = "After) " + m_cmodList.Nom;
                            break;
                        case "BEFORE_RPE_INFOS":
                            m_cmodList.Nom = "BEFORE) " + m_cmodList.Nom;
                            break;
                        default:
                            m_cmodList.Nom = "XX) " + m_cmodList.Nom;
                            break;
                    }

                }
                _liste = _liste.OrderBy(a => a.Nom).ToList();

                foreach (C_Modeles m_cmodList in _liste)
                {
                    m_cmodList.Nom = m_cmodList.Nom.Substring(m_cmodList.Nom.IndexOf(") ") + 2);
                }
            }
            catch
            {
                Console.Beep();
            }
        }

    }
}
