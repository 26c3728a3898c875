/*
 * Builds a shared static list of gas anomaly categories, each a C_FrameElecGaz_Reperage made from
 * a category code, a short title and a full description. Unlike the other list classes here, this
 * one has a single property and no _SansCreation alias. The list is null until
 * Creer_Liste_Gaz_Base_Recomandation runs, and each run replaces it with a new list.
 */
using System.Collections.Generic;

namespace Torlavo.Virtualisation
{
    public class Liste_Gaz_Base_Recomandation
    {
        private static List<C_FrameElecGaz_Reperage> _Gaz_Base_Recomandation;

        public static List<C_FrameElecGaz_Reperage> Gaz_Base_Recomandation { get => _Gaz_Base_Recomandation; set => _Gaz_Base_Recomandation = value; }

        public Liste_Gaz_Base_Recomandation()
        {
        }

        /// <summary>
        /// The order of the calls sets index order: A1, then B1 to B4, then CO1 to CO3.
        /// </summary>
        public static void Creer_Liste_Gaz_Base_Recomandation()
        {
            Gaz_Base_Recomandation= new List<C_FrameElecGaz_Reperage>();
            // Codes here are text such as "A1" and "CO1", so unlike the codes in the other lists
            // they cannot be read as numbers.
            Gaz_Base_Recomandation.Add(new C_FrameElecGaz_Reperage( "A1", "Fuite importante", "De catégorie A1 : anomalie qui doit être réparée immédiatement avant de remettre le circuit en service."));
            Gaz_Base_Recomandation.Add(new C_FrameElecGaz_Reperage( "B1", "Fuite jugée réparable", "De catégorie B1 : anomalie qui doit être réparée dans les meilleurs délais"));
            Gaz_Base_Recomandation.Add(new C_FrameElecGaz_Reperage( "B2", "Assurer surveillance", "De catégorie B2 : anomalie que vous surveillerez dans le temps conformément à l'article 12 et à la note d'information technique publiées par la DGEC (consulter le site)."));
            Gaz_Base_Recomandation.Add(new C_FrameElecGaz_Reperage( "B3", "Non réparable d'office", "De catégorie B3 :  anomalie que vous ne réparerez pas d'office. Indiquer l'article où est indiqué la liste des anomalies."));
            Gaz_Base_Recomandation.Add(new C_FrameElecGaz_Reperage( "B4", "Appareil isolé non réparable d'office", "De catégorie B4 : anomalies relative à des raccordements ou à des appareils individuels (conformément à l'article 18 de l'arrêté mentionné ci-dessous) ;  indiquer l'article dans lequel est indiqué les anomalies (reconduction de l'appareil, condamnation du raccordement, transformation, modification ou réparation de l'appareil defectueux, dépose de l'appareil avec condamnation du raccordement, modification de l'installation de ventilation)."));
            // Each description begins with its own category code, so changing a code means
            // changing that text too.
            Gaz_Base_Recomandation.Add(new C_FrameElecGaz_Reperage( "CO1", "Risque d'incendie", "De catégorie CO1 : anomalie présentant un danger pour les locaux ou pour les personnes qui doit être réparée immédiatement avant de remettre le circuit en service."));
            Gaz_Base_Recomandation.Add(new C_FrameElecGaz_Reperage( "CO2", "Appareil isolé à mettre hors service", "De catégorie CO2 : anomalie qui doit entraîner immédiatement la mise hors service de l'appareil et le cas échéant le condamnement de son raccordement ou la mise en veille ou en arrêt du chauffage central."));
            Gaz_Base_Recomandation.Add(new C_FrameElecGaz_Reperage( "CO3", "Réparation dans les meilleurs délais", "De catégorie CO3 : anomalie qui doit être réparée dans les meilleurs délais."));

        }

    }
}
