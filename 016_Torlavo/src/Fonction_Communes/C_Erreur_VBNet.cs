/*
 * Holds one error record: level, program, the Torlavo and Windows messages, a client description,
 * a call history and a version number, each behind a plain get/set property. Construction stamps
 * the record with the current local time. The parameterless constructor chains to the full one
 * with zeros and empty strings, so no text field starts out null. C_Debug keeps these records in
 * its list and writes the date, level, program and both messages as one line.
 */
using System;



using static Mdl_Erreur_Detrompeur;



namespace Torlavo.Fonction_Communes

{



    public class C_Erreur_VBNet

    {

        private double _Niveau_erreur; // Niveau d'erreur fixe par le développeur.

        private double _version_VBnet; // version d'VBnet

        private string _Logiciel;

        private DateTime _Date_Erreur; // date de la version.

        private string _Erreur_Torlavo; // erreur TORLAVO

        private string _Erreur_Windows; // erreur WINDOWS

        private string _Erreur_Client; // description client

        private string _Historique; // Nom des fonctions anterieur



        /// <summary>
        /// Because it chains to the full constructor, Date_Erreur is still set to the moment of
        /// creation.
        /// </summary>
        public C_Erreur_VBNet() : this(0, "", "", "", "", "", 0)

        {



        }



        /// <summary>
        /// The version number comes last in the argument list even though it is the second field;
        /// the other arguments follow the field order.
        /// </summary>
        public C_Erreur_VBNet(double __Niveau_erreur, string __Logiciel, string __Erreur_Torlavo, string __Erreur_Windows, string __Erreur_Client, string __Historique, double __version_VBnet)

        {

            //Procedure appele lors de l'affectation de l'objet. Permet d'initialiser l'objet

            _Niveau_erreur = __Niveau_erreur;

            _Logiciel = __Logiciel;

            // Taken from the clock at construction, not from any argument; only the Date_Erreur
            // setter can change it afterwards.
            _Date_Erreur = DateTime.Now;

            _Erreur_Torlavo = __Erreur_Torlavo;

            _Erreur_Windows = __Erreur_Windows;

            _Erreur_Client = __Erreur_Client;

            _Historique = __Historique;

            _version_VBnet = __version_VBnet;



        }



        public double Niveau_erreur

        {

            get

            { return _Niveau_erreur; }

            set

            { _Niveau_erreur = value; }

        }



        public double version_VBnet

        {

            get

            { return _version_VBnet; }

            set

            { _version_VBnet = value; }

        }



        public string Logiciel

        {

            get

            { return _Logiciel; }

            set

            { _Logiciel = value; }

        }



        public DateTime Date_Erreur

        {

            get

            { return _Date_Erreur; }

            set

            { _Date_Erreur = value; }

        }



        public string Erreur_Torlavo

        {

            get

            { return _Erreur_Torlavo; }

            set

            { _Erreur_Torlavo = value; }

        }



        public string Erreur_Windows

        {

            get

            { return _Erreur_Windows; }

            set

            { _Erreur_Windows = value; }

        }



        public string Erreur_Client

        {

            get

            { return _Erreur_Client; }

            set

            { _Erreur_Client = value; }

        }



        public string Historique

        {

            get

            { return _Historique; }

            set

            { _Historique = value; }

        }

    }



}
