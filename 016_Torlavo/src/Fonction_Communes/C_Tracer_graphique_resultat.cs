/*
 * Plain holder for chart data: a name, a title, y values as doubles and x labels as strings, all
 * exposed as auto-properties.
 */
namespace Torlavo.Fonction_Communes
{
    public class C_Tracer_graphique_resultat
    {
        private string __Nom;

        private string __Titre;

        private double[] _yval;

        private string[] _xval;
        public string _Nom { get; set;}
        public string _Titre { get; set;}
        public double[] yval { get; set;}
        public string[] xval { get; set;}
    }
}
