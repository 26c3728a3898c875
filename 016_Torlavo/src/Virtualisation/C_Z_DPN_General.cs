/*
 * Holds one general record as plain strings: the building's street number, address, postal code,
 * city and phone; a speed and a FAI value for each of six access kinds (Fibre, Cable, VDSL2, ADSL,
 * RADIO, SATELLITE); and free-text Commentaires, Logs, Conclusions and ChkManuel. Each public
 * property reads or writes its own private field directly. There is no method logic, shared state
 * or required call order, so callers set and read properties in any order.
 */
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Windows.Forms;
using System.ComponentModel.DataAnnotations;
using Newtonsoft.Json;
using GemBox.Pdf.Security;
using Serilog;
using GemBox.Pdf;

namespace Torlavo.Virtualisation
{
    /// <summary>
    /// Has only the implicit parameterless constructor and no field initializers, so every property
    /// of a new instance is null until assigned.
    /// </summary>
    public class C_Z_DPN_General
    {
        string _Immeuble_num_voie;
        string _Immeuble_Adresse;
        string _Immeuble_CP;
        string _Immeuble_Ville;
        string _Immeuble_Tel;
        /// <summary>
        /// Speeds are stored as text, so no unit, number format or range is checked; a value such
        /// as "100 Mb/s" or an empty string is kept exactly as given.
        /// </summary>
        string _Vitesse_Fibre;
        string _Vitesse_Cable;
        string _Vitesse_VDSL2;
        string _Vitesse_ADSL;
        string _Vitesse_RADIO;
        string _Vitesse_SATELLITE;
        /// <summary>
        /// FAI fields pair with the Vitesse fields by name suffix only, such as FAI_Fibre with
        /// Vitesse_Fibre; the class does not link them, so one of a pair may be set while the other
        /// stays null.
        /// </summary>
        string _FAI_Fibre;
        string _FAI_Cable;
        string _FAI_VDSL2;
        string _FAI_ADSL;
        string _FAI_RADIO;
        string _FAI_SATELLITE;
        string _Commentaires;
        string _Logs;
        string _Conclusions;
        /// <summary>
        /// ChkManuel is a string, not a bool, so any text is accepted and no checked or unchecked
        /// value is defined here.
        /// </summary>
        string _ChkManuel;


        /// <summary>
        /// Every property from here down passes its value straight to or from its field, with no
        /// validation, trimming or change notification.
        /// </summary>
        public string Immeuble_num_voie
        {
            get => _Immeuble_num_voie;
            set => _Immeuble_num_voie = value;
        }
        public string Immeuble_Adresse
        {
            get => _Immeuble_Adresse;
            set => _Immeuble_Adresse = value;
        }
        public string Immeuble_CP
        {
            get => _Immeuble_CP;
            set => _Immeuble_CP = value;
        }
        public string Immeuble_Ville
        {
            get => _Immeuble_Ville;
            set => _Immeuble_Ville = value;
        }
        public string Immeuble_Tel
        {
            get => _Immeuble_Tel;
            set => _Immeuble_Tel = value;
        }
        public string Vitesse_Fibre
        {
            get => _Vitesse_Fibre;
            set => _Vitesse_Fibre = value;
        }
        public string Vitesse_Cable
        {
            get => _Vitesse_Cable;
            set => _Vitesse_Cable = value;
        }
        public string Vitesse_VDSL2
        {
            get => _Vitesse_VDSL2;
            set => _Vitesse_VDSL2 = value;
        }
        public string Vitesse_ADSL
        {
            get => _Vitesse_ADSL;
            set => _Vitesse_ADSL = value;
        }
        public string Vitesse_RADIO
        {
            get => _Vitesse_RADIO;
            set => _Vitesse_RADIO = value;
        }
        public string Vitesse_SATELLITE
        {
            get => _Vitesse_SATELLITE;
            set => _Vitesse_SATELLITE = value;
        }
        public string FAI_Fibre
        {
            get => _FAI_Fibre;
            set => _FAI_Fibre = value;
        }
        public string FAI_Cable
        {
            get => _FAI_Cable;
            set => _FAI_Cable = value;
        }
        public string FAI_VDSL2
        {
            get => _FAI_VDSL2;
            set => _FAI_VDSL2 = value;
        }
        public string FAI_ADSL
        {
            get => _FAI_ADSL;
            set => _FAI_ADSL = value;
        }
        public string FAI_RADIO
        {
            get => _FAI_RADIO;
            set => _FAI_RADIO = value;
        }
        public string FAI_SATELLITE
        {
            get => _FAI_SATELLITE;
            set => _FAI_SATELLITE = value;
        }
        public string Commentaires
        {
            get => _Commentaires;
            set => _Commentaires = value;
        }
        public string Logs
        {
            get => _Logs;
            set => _Logs = value;
        }
        public string Conclusions
        {
            get => _Conclusions;
            set => _Conclusions = value;
        }
        public string ChkManuel
        {
            get => _ChkManuel;
            set => _ChkManuel = value;
        }

    }
}
