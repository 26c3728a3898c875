/*
 * Builds a horizontal stacked-bar chart of loss figures and turns it into a bitmap.
 * Creer_Chart_deperdition packs seven fixed categories into parallel label, value, surface and
 * colour arrays. Creer_Chart_utilisation creates a chart whose series, chart area and legend all
 * carry the name "DPE actuel". Remplir_Serie then adds one point per category and strips the axes.
 * Renvoyer_BitmapFromChart and Enregistrer_ChartOnDisk both draw into one static 300×300 bitmap,
 * so each render overwrites the previous one. Layout constants come from Mdl_Statique.
 */
using Microsoft.VisualBasic.CompilerServices;
using System;
using System.Drawing;
using System.IO;
using System.Runtime.CompilerServices;
using System.Windows.Forms;
using System.Windows.Forms.DataVisualization.Charting;
using static Torlavo.mDPEImp.Mdl_Statique;

namespace Torlavo.mDPEImp
{
    public class C_Chart_DPE
    {
        /// <summary>
        /// Single render target shared by both render methods. It is created lazily at 300×300 and
        /// then reused, so each render overwrites the last.
        /// </summary>
        private static Bitmap Renvoyer_BitmapFromChart_imageBmp;

        [MethodImpl(MethodImplOptions.NoInlining)]
        static C_Chart_DPE()
        {
            Renvoyer_BitmapFromChart_imageBmp = null;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public C_Chart_DPE()
        {
        }

        /// <summary>
        /// Shortcut from twelve raw figures straight to a bitmap. The returned Bitmap is a fresh
        /// copy, not the shared render target.
        /// </summary>
        public static Bitmap Creer_Image_Chart_deperdition(double Deperdition_fenetres, double Deperdition_portes, double Deperdition_mur, double Deperdition_plafond, double Deperdition_plancher, double Deperdition_Pont_Thermiques, double Deperdition_ventillation, double Surface_fenetres, double Surface_Portes, double Surface_mur, double Surface_plafond, double Surface_plancher)
        {
            Chart chart = Creer_Chart_deperdition(Deperdition_fenetres, Deperdition_portes, Deperdition_mur, Deperdition_plafond, Deperdition_plancher, Deperdition_Pont_Thermiques, Deperdition_ventillation, Surface_fenetres, Surface_Portes, Surface_mur, Surface_plafond, Surface_plancher);

            return Renvoyer_BitmapFromChart(ref chart);
        }

        [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.NoOptimization)]
        public static Chart Creer_Chart_deperdition(double Deperdition_fenetres, double Deperdition_portes, double Deperdition_mur, double Deperdition_plafond, double Deperdition_plancher, double Deperdition_Pont_Thermiques, double Deperdition_ventillation, double Surface_fenetres, double Surface_Portes, double Surface_mur, double Surface_plafond, double Surface_plancher)
        {
            // Index i in Labels, Valeurs, Surface and Couleurs describes the same category.
            // Remplir_Serie walks Labels.Length entries, so the other arrays must be at least that
            // long.
            Mdl_Structure.SerieCamembert serie = default;
            serie.Labels = new String[7];
            serie.Surface = new Double[7];
            serie.Valeurs = new Double[7];
            serie.Couleurs = new Color[7];
            // Remplir avec cette deperdition
            serie.Labels[0] = "fenêtres";
            serie.Valeurs[0] = Deperdition_fenetres;
            serie.Surface[0] = Surface_fenetres;
            serie.Couleurs[0] = Color.DarkOrchid;
            // Remplir avec cette deperdition
            serie.Labels[1] = "portes/fenêtres";
            serie.Valeurs[1] = Deperdition_portes;
            serie.Surface[1] = Surface_Portes;
            serie.Couleurs[1] = Color.RoyalBlue;
            // Remplir avec cette deperdition
            serie.Labels[2] = "murs";
            serie.Valeurs[2] = Deperdition_mur;
            serie.Surface[2] = Surface_mur;
            serie.Couleurs[2] = Color.SaddleBrown;
            // Remplir avec cette deperdition
            serie.Labels[3] = "plafond";
            serie.Valeurs[3] = Deperdition_plafond;
            serie.Surface[3] = Surface_plafond;
            serie.Couleurs[3] = Color.Red;
            // Remplir avec cette deperdition
            serie.Labels[4] = "plancher bas";
            serie.Valeurs[4] = Deperdition_plancher;
            serie.Surface[4] = Surface_plancher;
            serie.Couleurs[4] = Color.MediumVioletRed;
            // Remplir avec cette deperdition
            serie.Labels[5] = "pont thermique";
            serie.Valeurs[5] = Deperdition_Pont_Thermiques;
            // Thermal bridges and air renewal have no surface parameter, so 0 is stored for them.
            serie.Surface[5] = 0;
            serie.Couleurs[5] = Color.IndianRed;
            // Remplir avec cette deperdition
            serie.Labels[6] = "renouvellement d'air";
            serie.Valeurs[6] = Deperdition_ventillation;
            serie.Surface[6] = 0;
            serie.Couleurs[6] = Color.CornflowerBlue;
            return Creer_Chart_utilisation(serie);
        }

        public static Bitmap Creer_Image_Chart_utilisation(Mdl_Structure.SerieCamembert _Repartition_deperdition)
        {
            Chart chart = Creer_Chart_utilisation(_Repartition_deperdition);
            return Renvoyer_BitmapFromChart(ref chart);
        }

        [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.NoOptimization)]
        public static Chart Creer_Chart_utilisation(Mdl_Structure.SerieCamembert _Repartition_deperdition)
        {
            // A fresh Chart is built on every call. The series, legend and chart area below share
            // the name "DPE actuel", and Remplir_Serie looks the series and area up by that name,
            // so every use must change together.
            Chart chart1 = new Chart();
            chart1.Series.Clear();
            chart1.ChartAreas.Clear();
            chart1.Titles.Clear();
            chart1.Legends.Clear();
            {
                var withBlock = chart1;
                // Ajouter le DPE actuel
                // Ajouter le DPE actuel Si le graphique existe
                if (!(withBlock.Series.FindByName("DPE actuel") is null))
                {
                    withBlock.Series.FindByName("DPE actuel").Dispose();
                }

                Series newSeriesDPEActuel = withBlock.Series.Add("DPE actuel");
                // Ajouter le DPE actuel Si le graphique existe
                newSeriesDPEActuel.Points.Clear();
                // Ajouter le DPE actuel Points
                withBlock.Legends.Add("DPE actuel");
                // Ajouter le DPE actuel Legendes
                withBlock.Titles.Add("Infirmières");
                // Ajouter le DPE actuel Titres
                withBlock.ChartAreas.Add("DPE actuel");
                // Ajouter le DPE actuel Zone dHachure
                {
                    // The series colour is transparent. Each bar's visible colour comes from the
                    // per-point Color set in Remplir_Serie.
                    var withBlock1 = withBlock.Series["DPE actuel"];
                    // reset colors
                    withBlock1["PieLabelStyle"] = "Disabled";
                    withBlock1.Font = new Font("Tahoma", 11, FontStyle.Bold);
                    withBlock1.Color = Color.Transparent;
                }

                // Remplir la série deperdition
                Remplir_Serie(chart1, _Repartition_deperdition);
            }
            // donner le chart
            return chart1;
        }

        /// <summary>
        /// Appends one point per category to the "DPE actuel" series, then switches it to
        /// StackedBar. It also hides axis labels, lines, tick marks and grids, and makes the
        /// backgrounds transparent. The series and chart area must already exist under that name.
        /// </summary>
        public static void Remplir_Serie(Chart chart1, Mdl_Structure.SerieCamembert serie)
        {
            // Creates a point at X1Value with the single Y value YValue and colours it by colour
            // name, e.g. "RoyalBlue" from Color.RoyalBlue.Name. The label and legend text are the
            // category plus the value, e.g. "murs 42" for 42. The tooltip is the bare category.
            void AddDataPoint(double X1Value, double X2Value, double YValue, string Colour, double YOffset, double YWidth, string Label, double TotWidth)
            {
                var dataPoint = new DataPoint(X1Value, new[] { YValue });
                {
                    var withBlock = dataPoint;
                    withBlock.Color = System.Drawing.Color.FromName(Colour);
                    withBlock.Label = Label + " " + Conversions.ToString(YValue);
                    withBlock.LegendText = Label + " " + Conversions.ToString(YValue);
                    withBlock.ToolTip = Label;
                }

                {
                    Series newSeriesDPEActuel = chart1.Series["DPE actuel"];
                    newSeriesDPEActuel.Points.Add(dataPoint);
                }
            }

            {
                // Passe 1: Ajouter tous les points de données pour chaque colonne
                var _loopTo = serie.Labels.Length - 1;
                // One pass over the categories; each becomes a separate point of the same series,
                // not a separate series.
                for (int Index = 0, loopTo = _loopTo; Index <= loopTo; Index++)
                {
                    // Inialiser le premier point à 0
                    double XWidth1 = _Base_0_ + _Ecart_supplementaire_ + (serie.Valeurs[Index] - _FinPremierePillier_ > 0 ? Index * _Ecart_entre_Colonnes_Proportionnel_ : serie.Valeurs[Index] * _Ecart_entre_Colonnes_Proportionnel_);
                    // Both X formulas branch on whether the value exceeds _FinPremierePillier_.
                    // Above it, XWidth1 is _Base_0_ + _Ecart_supplementaire_ + Index ×
                    // _Ecart_entre_Colonnes_Proportionnel_, so category 2 sits two gaps past the
                    // base. At or below it, the value replaces Index, so a value of 0 lands at
                    // _Base_0_ + _Ecart_supplementaire_ whatever its index. XWidth1 becomes the
                    // point's X position.
                    double XWidth2 = _Base_0_ + _Ecart_supplementaire_ + (serie.Valeurs[Index] - _FinPremierePillier_ > 0 ? Index * _Ecart_entre_Colonnes_Proportionnel_ + serie.Valeurs[Index] : serie.Valeurs[Index]);
                    // Ajouter le point à la série
                    AddDataPoint(XWidth1, XWidth2, serie.Valeurs[Index], serie.Couleurs[Index].Name, serie.Valeurs[Index] - _FinPremierePillier_ > 0 ? _Base_0_ + _Ecart_supplementaire_ + Math.Ceiling(serie.Valeurs[Index]) : _Base_0_, serie.Valeurs[Index] - _FinPremierePillier_ > 0 ? 100 - Math.Ceiling(serie.Valeurs[Index]) : 100, serie.Labels[Index], 100d + _Quation_maxomum_X_ + _Ecart_entre_Colonnes_Proportionnel_);
                }
                // Rendre les séries en colonne empilées
                chart1.Series["DPE actuel"].ChartType = SeriesChartType.StackedBar;
                // Initialiser l'axe X de 0 à 140
                chart1.ChartAreas["DPE actuel"].AxisX.Minimum = 0;
                // Fixed X range, from 0 to 140 + _Ecart_supplementaire_, instead of an automatic
                // one. The positions computed above therefore keep the same scale from one chart
                // to the next.
                chart1.ChartAreas["DPE actuel"].AxisX.Maximum = 140d + _Ecart_supplementaire_;
                // Supprimer les étiquettes 
                chart1.ChartAreas["DPE actuel"].AxisY.LabelStyle.Enabled = false;
                chart1.ChartAreas["DPE actuel"].AxisX.LabelStyle.Enabled = false;
                // Et la flèche de fin
                chart1.ChartAreas["DPE actuel"].AxisY.LineWidth = 0;
                chart1.ChartAreas["DPE actuel"].AxisY.MajorTickMark.Enabled = false;
                chart1.ChartAreas["DPE actuel"].AxisY.MajorTickMark.Interval = 0;
                // Supprimer le résidu de l'échelle ( Ligne supprimer )
                chart1.ChartAreas["DPE actuel"].AxisY.MajorGrid.Enabled = false;
                chart1.ChartAreas["DPE actuel"].AxisY.LineWidth = 0;
                chart1.ChartAreas["DPE actuel"].AxisX.LineWidth = 0;
                // Supprimer les hachures
                chart1.ChartAreas["DPE actuel"].AxisX.MajorGrid.Enabled = false;
                chart1.ChartAreas["DPE actuel"].AxisX.LineWidth = 0;
                chart1.ChartAreas["DPE actuel"].AxisX.LineColor = Color.Transparent;
                // With both the area and the chart transparent, the chart draws no background fill
                // of its own.
                chart1.ChartAreas["DPE actuel"].BackColor = Color.Transparent;
                // Couleur de fond transparente
                chart1.BackColor = Color.Transparent;
            }
        }

        /// <summary>
        /// Applies anchor, back-image and border-skin settings and renders the chart into the
        /// shared 300×300 bitmap. It returns a new Bitmap copied from that target, so later renders
        /// leave a bitmap already handed out unchanged. The chart is passed by ref but never
        /// reassigned.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public static Bitmap Renvoyer_BitmapFromChart(ref Chart chart)
        {
            chart.Anchor = AnchorStyles.Bottom | AnchorStyles.Left | AnchorStyles.Right | AnchorStyles.Top;
            chart.BackImageAlignment = ChartImageAlignmentStyle.Center;
            chart.BackImageWrapMode = ChartImageWrapMode.Unscaled;
            chart.BorderSkin.SkinStyle = BorderSkinStyle.FrameThin2;
            // The first call to either render method allocates the bitmap, and every later call
            // reuses it.
            if (Renvoyer_BitmapFromChart_imageBmp is null)
            {
                Renvoyer_BitmapFromChart_imageBmp = new Bitmap(300, 300);
            }

            chart.DrawToBitmap(Renvoyer_BitmapFromChart_imageBmp, new Rectangle(0, 0, 300, 300));
            var bmp = new System.Drawing.Bitmap(Renvoyer_BitmapFromChart_imageBmp);
            return bmp;
        }

        /// <summary>
        /// Unlike the other members this is an instance method, so it needs a C_Chart_DPE object.
        /// It applies the same four chart settings, renders into the shared bitmap (overwriting any
        /// earlier render) and writes that bitmap to path_image. An invalid path makes Save throw
        /// to the caller.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public void Enregistrer_ChartOnDisk(ref Chart chart, string path_image)
        {
            var memorytream = new MemoryStream();
            chart.Anchor = AnchorStyles.Bottom | AnchorStyles.Left | AnchorStyles.Right | AnchorStyles.Top;
            chart.BackImageAlignment = ChartImageAlignmentStyle.Center;
            chart.BackImageWrapMode = ChartImageWrapMode.Unscaled;
            chart.BorderSkin.SkinStyle = BorderSkinStyle.FrameThin2;
            if (Renvoyer_BitmapFromChart_imageBmp is null)
            {
                Renvoyer_BitmapFromChart_imageBmp = new Bitmap(300, 300);
            }

            chart.DrawToBitmap(Renvoyer_BitmapFromChart_imageBmp, new Rectangle(0, 0, 300, 300));
            using (memorytream)
            {
                Renvoyer_BitmapFromChart_imageBmp.Save(path_image);
            }
        }
    }
}
