/*
 * Declares small classes that each carry a pair of strings, and holder classes whose static list
 * properties write into private static fields. Because those fields are static, a list assigned
 * through a setter is shared by every caller and every instance of its holder, and constructing a
 * holder changes nothing. In C_EDL_positions the two-argument constructor and the properties read
 * and write the same two fields. Each holder's item type comes from its generic argument;
 * Liste_Elec_Base_Recomandation, for instance, holds C_FrameElecGaz_Reperage items.
 */
using System.Collections.Generic;

namespace Torlavo.Virtualisation
{
    public class Liste_EDL_observations_positions
    {
        /// <summary>
        /// Static, so one list is shared by all callers in the process; it starts as null until the
        /// EDL_observations_positions setter assigns it.
        /// </summary>
        private static List<C_EDL_observations_positions> _EDL_observations_positions;

        /// <summary>
        /// Sets nothing, since the only field is static; an instance carries no state of its own,
        /// and creating one leaves the shared list as it was.
        /// </summary>
        public Liste_EDL_observations_positions()
        {
            
        }
  
        public static void Creer_EDL_observations_positions()
        {
            
        }
        public static List<C_EDL_observations_positions> EDL_observations_positions
        {

            get 
            {
                
             return null;      
            }
            set 
            {

             // Stores the caller's list reference itself, not a copy, so later changes the caller
             // makes to that list are seen through this field; assigning null is accepted and
             // drops the stored list.
             _EDL_observations_positions = value;
            }

        }
        public static List<C_EDL_observations_positions> EDL_observations_positions_SansCreation
        {

            get
            {

                return null;
            }
            set
            {

                
            }

        }

    }
    

}



namespace Torlavo.Virtualisation
{
    /// <summary>
    /// Holds a reference string and a name string; the parameterless constructor leaves both null,
    /// so code reading ref_parties or NomParties on such an instance must allow for null.
    /// </summary>
    public class C_EDL_positions
    {

        private string _ref_parties;
        private string _NomParties;

        

        public C_EDL_positions() { }
        /// <summary>
        /// Copies both arguments straight into the fields with no null or empty check; for example,
        /// new C_EDL_positions("A1", null) later returns "A1" from ref_parties and null from
        /// NomParties.
        /// </summary>
        public C_EDL_positions(string __ref_parties, string __NomParties)
        {
            _ref_parties = __ref_parties;
            _NomParties = __NomParties;
        }
        /// <summary>
        /// Reads and writes _ref_parties directly, with no validation on either side, so any string
        /// set here, null included, comes back unchanged.
        /// </summary>
        public string ref_parties
        {
            get 
            {
                
                return _ref_parties;   
            }
            set { _ref_parties = value; }

        }
        /// <summary>
        /// Same direct pass-through as ref_parties, backed by _NomParties.
        /// </summary>
        public string NomParties
        {
            get { return _NomParties; }
            set { _NomParties = value; }

        }

       
    }
}


namespace Torlavo.Virtualisation
{
    public class Liste_EDL_positions
    {
        /// <summary>
        /// Static field shared across the process; it is null until the EDL_positions setter
        /// assigns a list, and it is assigned nowhere else in this class.
        /// </summary>
        private static List<C_EDL_positions> _EDL_positions;

        public Liste_EDL_positions()
        {
           
        }
        public static void Creer_EDL_positions()
        {

        }
        public static List<C_EDL_positions> EDL_positions
        {

            get
            {

                return null;
            }
            set
            {

                // Replaces any list stored earlier with the reference given, with no merge of the
                // old contents; null is accepted.
                _EDL_positions = value;
            }

        }
        public static List<C_EDL_positions> EDL_positions_SansCreation
        {

            get
            {

                return null;
            }
            set
            {


            }

        }
    }


}


namespace Torlavo.Virtualisation
{
    public class Liste_Elec_Base_Recomandation
    {
        /// <summary>
        /// The item type here is C_FrameElecGaz_Reperage; the field is static, so all callers share
        /// the one list assigned through Elec_Base_Recomandation.
        /// </summary>
        private static List<C_FrameElecGaz_Reperage> _Elec_Base_Recomandation;

        public Liste_Elec_Base_Recomandation()
        {
            
        }
  
        
        public static void Creer_Liste_Elec_Base_Recomandation()
        {
        
        }
        public static List<C_FrameElecGaz_Reperage> Elec_Base_Recomandation
        {

            get 
            {
            
            return null;
            }
            set 
            { 
            
             // Overwrites the previously stored list reference; the list passed in is kept by
             // reference, so edits the caller makes to it afterwards show up here.
             _Elec_Base_Recomandation = value; 
            }

        }
    }
}

namespace Torlavo.Virtualisation
{
    public class C_Elec_commentaires_choix
    {

        private string _refPieces;
        private string _Nom;

        public C_Elec_commentaires_choix() { }
        public C_Elec_commentaires_choix(string __refPieces, string __Nom)
        {

        }
        public string refPieces
        {
            get
            {

                return null;
            }
            set { _refPieces = value; }

        }
        public string Nom
        {
            get { return null; }
            set { _Nom = value; }

        }
    }
}


namespace Torlavo.Virtualisation
{
    public class Liste_Elec_commentaires_choix
    {
        /// <summary>
        /// Static list shared by all callers; within this class it is assigned only through the
        /// Elec_commentaires_choix setter.
        /// </summary>
        private static List<C_Elec_commentaires_choix> _Elec_commentaires_choix;

        public Liste_Elec_commentaires_choix()
        {
            
        }
  
        public static void Creer_Liste_Elec_commentaires_choix()
        {
            
        }
        public static List<C_Elec_commentaires_choix> Elec_commentaires_choix
        {

            get 
            {
                return null;    
            }
            set 
            { 

             // Stores the reference as given, null included, replacing whatever list was held
             // before.
             _Elec_commentaires_choix = value;
            }

        }
        public static List<C_Elec_commentaires_choix> Elec_commentaires_choix_SansCreation
        {

            get
            {
                return null;
            }
            set
            {
                
            }

        }
    }
}


namespace Torlavo.Virtualisation
{
    public class C_Elec_distrib
    {

        private string _ref_parties;
        private string _NomParties;

        

        public C_Elec_distrib() { }
        public C_Elec_distrib(string __ref_parties, string __NomParties)
        {
            
        }
        public string ref_parties
        {
            get
            {

               return null;
            }
            set { _ref_parties = value; }

        }
        public string NomParties
        {
            get { return null; }
            set { _NomParties = value; }

        }

        
    }
}





namespace Torlavo.Virtualisation
{
    public class Liste_Elec_distrib
    {
        /// <summary>
        /// Static list of C_Elec_distrib items shared process-wide; only the Elec_distrib setter
        /// writes it.
        /// </summary>
        private static List<C_Elec_distrib> _Elec_distrib;

        public Liste_Elec_distrib()
        {
           

        }
 
        public static void Creer_Liste_Elec_distrib()
        {
            
        }
        public static List<C_Elec_distrib> Elec_distrib
        {

            get 
            {
                
             return null;    
            }
            set 
            {

             // Keeps the caller's list by reference, so the caller and this holder see the same
             // contents afterwards.
             _Elec_distrib = value;
            }

        }
        public static List<C_Elec_distrib> Elec_distrib_SansCreation
        {

            get
            {
                
                return null;
            }
            set
            {

                
            }

        }
    }


}

namespace Torlavo.Virtualisation
{
    public class C_Elements_non_visites
    {

        private string _ref_parties;
        private string _NomParties;

        

        public C_Elements_non_visites() { }
        public C_Elements_non_visites(string __ref_parties, string __NomParties)
        {
            
        }
        public string ref_parties
        {
            get
            {

                return null;
            }
            set { _ref_parties = value; }

        }
        public string NomParties
        {
            get { return null; }
            set { _NomParties = value; }

        }

        
    }
}


namespace Torlavo.Virtualisation
{
    public class Liste_Elements_non_visites
    {
        /// <summary>
        /// Static list shared by all callers; only the Elements_non_visites setter writes it, and
        /// it is null before that.
        /// </summary>
        private static List<C_Elements_non_visites> _Elements_non_visites;

        public Liste_Elements_non_visites()
        {
            
        }
  
        public static void Creer_Liste_Elements_non_visites()
        {
            
        }
        public static List<C_Elements_non_visites> Elements_non_visites
        {

            get 
            {
                
                return null;    
            }
            set 
            { 

             // Replaces the stored list reference; an earlier list is no longer held here once a
             // new one is assigned.
             _Elements_non_visites = value;
            }

        }
        public static List<C_Elements_non_visites> Elements_non_visites_SansCreation
        {

            get
            {
                
                return null;
            }
            set
            {

                
            }

        }
    }


}



namespace Torlavo.Virtualisation
{
    public class Liste_Elements_non_visites_Amiante
    {
        /// <summary>
        /// Uses the same item type, C_Elements_non_visites, as Liste_Elements_non_visites and
        /// Liste_Elements_non_visites_Termite, but each of the three classes has its own static
        /// field, so assigning one list never changes the other two.
        /// </summary>
        private static List<C_Elements_non_visites> _Elements_non_visites_amiante;

        public Liste_Elements_non_visites_Amiante()
        {

        }

        public static void Creer_Liste_Elements_non_visites_amiante()
        {

        }
        public static List<C_Elements_non_visites> Elements_non_visites_amiante
        {

            get
            {

                return null;
            }
            set
            {

                // Writes only this class's static field, so the general and termite lists of the
                // same item type stay as they were.
                _Elements_non_visites_amiante = value;
            }

        }
        public static List<C_Elements_non_visites> Elements_non_visites_Amiante_SansCreation
        {

            get
            {

                return null;
            }
            set
            {


            }

        }
    }
}


namespace Torlavo.Virtualisation
{
    public class Liste_Elements_non_visites_Termite
    {
        /// <summary>
        /// Separate static field from the other two holders of C_Elements_non_visites items; a list
        /// assigned here is independent of theirs.
        /// </summary>
        private static List<C_Elements_non_visites> _Elements_non_visites_termite;

        public Liste_Elements_non_visites_Termite()
        {

        }
 
        
        public static void Creer_Liste_Elements_non_visites_termite()
        {
            
        }
        public static List<C_Elements_non_visites> Elements_non_visites_termite
        {

            get 
            {

                return null;
            }
            set 
            { 

             // Stores the reference as given, null included, replacing any earlier termite list.
             _Elements_non_visites_termite = value;
            }

        }
        public static List<C_Elements_non_visites> Elements_non_visites_Termite_SansCreation
        {

            get
            {

                return null;
            }
            set
            {


            }

        }
    }


}

namespace Torlavo.Virtualisation
{
    public class C_EP_Commentaires
    {

        private string _ref_parties;
        private string _NomParties;

        

        public C_EP_Commentaires() { }
        public C_EP_Commentaires(string __ref_parties, string __NomParties)
        {
            
        }
        public string ref_parties
        {
            get
            {

                return null;
            }
            set { _ref_parties = value; }

        }
        public string NomParties
        {
            get { return null; }
            set { _NomParties = value; }

        }

       
    }
}


namespace Torlavo.Virtualisation
{
    public class Liste_EP_Commentaires
    {
        /// <summary>
        /// Static list of C_EP_Commentaires items shared by all callers; only the EP_Commentaires
        /// setter writes it.
        /// </summary>
        private static List<C_EP_Commentaires> _EP_Commentaires;

        public Liste_EP_Commentaires()
        {
            
        }
  
        public static void Creer_EP_Commentaires()
        {
            
        }
        public static List<C_EP_Commentaires> EP_Commentaires
        {

            get 
            {
                
             return null;    
            }
            set 
            {

             // Keeps the caller's list by reference rather than copying it.
             _EP_Commentaires = value;
            }

        }
        public static List<C_EP_Commentaires> EP_Commentaires_SansCreation
        {

            get
            {
               
                return null;
            }
            set
            {

                
            }

        }
    }

}

namespace Torlavo.Virtualisation
{
    public class C_EP_Conclusion_parasites
    {

        private string _ref_parties;
        private string _NomParties;

        

        public C_EP_Conclusion_parasites() { }
        public C_EP_Conclusion_parasites(string __ref_parties, string __NomParties)
        {
            
        }
        public string ref_parties
        {
            get
            {
               
                return null;
            }
            set { _ref_parties = value; }

        }
        public string NomParties
        {
            get { return null; }
            set { _NomParties = value; }

        }

        
    }
}


namespace Torlavo.Virtualisation
{
    public class Liste_EP_Conclusion_parasites
    {
        /// <summary>
        /// Static list shared process-wide; only the EP_Conclusion_parasites setter writes it, and
        /// it is null until then.
        /// </summary>
        private static List<C_EP_Conclusion_parasites> _EP_Conclusion_parasites;

        public Liste_EP_Conclusion_parasites()
        {
            
        }
  
        public static void Creer_EP_Conclusion_parasites()
        {
            
        }
        public static List<C_EP_Conclusion_parasites> EP_Conclusion_parasites
        {

            get 
            {

                return null;
            }
            set 
            { 

             // Replaces the previously stored reference, with no merge of the old contents.
             _EP_Conclusion_parasites = value;
            }

        }
        public static List<C_EP_Conclusion_parasites> EP_Conclusion_parasites_SansCreation
        {

            get
            {
                
                return null;
            }
            set
            {

                
            }

        }
    }

}

namespace Torlavo.Virtualisation
{
    public class C_EP_Consta_Divers
    {

        private string _ref_parties;
        private string _NomParties;

        

        public C_EP_Consta_Divers() { }
        public C_EP_Consta_Divers(string __ref_parties, string __NomParties)
        {
            
        }
        public string ref_parties
        {
            get
            {

                return null;
            }
            set { _ref_parties = value; }

        }
        public string NomParties
        {
            get { return null; }
            set { _NomParties = value; }

        }

        
    }
}


namespace Torlavo.Virtualisation
{
    public class Liste_EP_Consta_Divers
    {
        /// <summary>
        /// Static list of C_EP_Consta_Divers items shared by all callers; only the EP_Consta_Divers
        /// setter writes it.
        /// </summary>
        private static List<C_EP_Consta_Divers> _EP_Consta_Divers;

        public Liste_EP_Consta_Divers()
        {
           
        }
 
        public static void Creer_EP_Consta_Divers()
        {

        }
        public static List<C_EP_Consta_Divers> EP_Consta_Divers
        {

            get 
            {
                
             return null;    
            }
            set 
            {

             // Stores the caller's list by reference; null is accepted and drops the stored list.
             _EP_Consta_Divers = value;
            }

        }
        public static List<C_EP_Consta_Divers> EP_Consta_Divers_SansCreation
        {

            get
            {
                
                return null;
            }
            set
            {

                
            }

        }
    }

}


namespace Torlavo.Virtualisation
{
    public class C_EP_Incdices_Force
    {

        /// <summary>
        /// Within this class, written only by the ref_parties setter.
        /// </summary>
        private string _ref_parties;
        /// <summary>
        /// Within this class, written only by the NomParties setter.
        /// </summary>
        private string _NomParties;

        

        public C_EP_Incdices_Force() { }
        public C_EP_Incdices_Force(string __ref_parties, string __NomParties)
        {
            
        }
        public string ref_parties
        {
            get 
            {
                
                return null;    
            }
            set { _ref_parties = value; }

        }
        public string NomParties
        {
            get 
            {
                
                return null; }
            set { _NomParties = value; }

        }

       
    }
}
