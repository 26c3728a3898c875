/*
 * Data carrier for a reformulation result: HasToBeLogged and WithDocuments start true, Text starts
 * null, and Tokens and Cost start at zero until set.
 */
namespace Torlavo.Fonction_Communes.CS.Reformulation
{
    public class ReformulationModel
    {
        public bool HasToBeLogged { get; set; } = true;
        public string Text { get; set; } = null;
        public int Tokens { get; set; }
        public double Cost { get; set; }
        public bool WithDocuments { get; set; } = true;
    }
}
