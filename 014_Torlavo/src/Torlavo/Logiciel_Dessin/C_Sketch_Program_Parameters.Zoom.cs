namespace Torlavo.Logiciel_Dessin
{
    internal partial class C_Sketch_Program_Parameters
    {
        /// <summary>Zoom of the drawing window; the thickness of the shapes drawn on screen follows it.</summary>
        public double Facteur_de_zoom { get; set; } = 1.0;
    }
}
