/*
 * Holds the areas of one calculation as plain double properties: habitable, heated, doors,
 * windows, joinery, floor, ceiling, walls, Surface_chauffage_Effet_joule, and window bays split
 * into north, east/west and south. No property computes or checks anything. Each value starts at
 * 0.0 until a caller sets it, and nothing here ties one area to another. C_Calcul_DPE exposes one
 * instance through its detail_surfaces field.
 */
namespace Torlavo.mDPE
{
    class C_Calcul_surfaces
    {

        private double _Surface_habitable;
        public double Surface_habitable
        {
              get { return _Surface_habitable; }
              set { _Surface_habitable = value; }
        } 
        private double _surface_Portes;
        public double surface_Portes
        {
              get { return _surface_Portes; }
              set { _surface_Portes = value; }
        } 
 

private double _Surface_fenetres;
public double Surface_fenetres
        {
              get { return _Surface_fenetres; }
              set { _Surface_fenetres = value; }
        } 



/// <summary>
/// Stored apart from Surface_fenetres and surface_Portes; setting either of those leaves this value
/// unchanged.
/// </summary>
private double _surface_menuiserie_avec_joints;
public double surface_menuiserie_avec_joints
        {
              get { return _surface_menuiserie_avec_joints; }
              set { _surface_menuiserie_avec_joints = value; }
        } 




/// <summary>
/// Kept apart from surface_plancher; no getter adds the two together.
/// </summary>
private double _surface_Pde_hors_plancher;
public double surface_Pde_hors_plancher
        {
              get { return _surface_Pde_hors_plancher; }
              set { _surface_Pde_hors_plancher = value; }
        } 


private double _surface_plancher;
public double surface_plancher
        {
              get { return _surface_plancher; }
              set { _surface_plancher = value; }
        } 

private double _surface_plafond;
public double surface_plafond
        {
              get { return _surface_plafond; }
              set { _surface_plafond = value; }
        }
private double _surface_mur;
public double surface_mur
        {
              get { return _surface_mur; }
              set { _surface_mur = value; }
        } 

private double _Surface_chauffage_Effet_joule;
public double Surface_chauffage_Effet_joule
        {
              get { return _Surface_chauffage_Effet_joule; }
              set { _Surface_chauffage_Effet_joule = value; }
        } 
/// <summary>
/// Separate from Surface_habitable; neither falls back to the other, so a caller that sets only one
/// leaves the other at 0.0.
/// </summary>
private double _surface_chauffee;
public double surface_chauffee
        {
              get { return _surface_chauffee; }
              set { _surface_chauffee = value; }
        } 
/// <summary>
/// The three orientation properties are independent, and nothing checks that their sum matches
/// Surface_fenetres.
/// </summary>
private double _surface_baies_orientees_nord;
public double surface_baies_orientees_nord
        {
              get { return _surface_baies_orientees_nord; }
              set { _surface_baies_orientees_nord = value; }
        } 
private double _surface_baies_orientees_est_ouest;
public double surface_baies_orientees_est_ouest
        {
              get { return _surface_baies_orientees_est_ouest; }
              set { _surface_baies_orientees_est_ouest = value; }
        } 
private double _surface_baies_orientees_sud;
public double surface_baies_orientees_sud
        {
              get { return _surface_baies_orientees_sud; }
              set { _surface_baies_orientees_sud = value; }
        } 
    }
}
