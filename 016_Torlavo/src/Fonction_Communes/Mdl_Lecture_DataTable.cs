using System;
using System.Data;

namespace Torlavo.Fonction_Communes
{
    public sealed class Mdl_Lecture_DataTable
    {
        /// <summary>
        /// Pour extraire une donnée il faut vérifier si elle existe bien
        /// notemment si la ligne se présente en nothing, ou si le champs est vide ou nothing
        /// cette fonction est générique
        /// #Atte on teste pas si le nom correspond bien à une colonne du datatable
        /// </summary>
        /// <param name="tabl"></param>
        /// <param name="ligne"></param>
        /// <param name="champs"></param>
        /// <returns></returns>
        /// 
        public static string VerifChampsDatatable(DataTable tabl, int ligne, int champs)
        {
            string retour;
            try
            {
                retour = tabl.Rows[ligne][champs].ToString();
                if (retour.Length == 0) { retour = ""; }
            }
            catch
            {
                retour = "";
            }

            return FiltreChampsDatatable(retour);
        }

        public static string VerifChampsDatatable(DataTable tabl, int ligne, string champs)
        {
            string retour;
            try
            {
                retour = tabl.Rows[ligne][champs].ToString();
                if (retour.Length == 0) { retour = ""; }
            }
            catch
            {
                retour = "";
            }

            return FiltreChampsDatatable(retour);
        }

        /// <summary>
        /// Fait pour eviter de convertir une valeur nulle en 0x12 qui correspond au carSPECIAL. La fonction renvoie un string, sauf erreur bien sur...
        /// </summary>
        /// <param name="champs"></param>
        /// <returns></returns>
        public static string FiltreChampsDatatable(object champs)
        {
            return champs?.ToString() == "" ? "" : champs?.ToString() == null ? "" : champs?.ToString() == "0x12" ? "" : champs?.ToString();
        }

        public static double VerifChampsDatatableDBL(DataTable tabl, int ligne, int champs)
        {
            try
            {
                return Convert.ToDouble(VerifChampsDatatable(tabl, ligne, champs));
                //test effectué en mode direct tout à fait valable
            }
            catch (Exception)
            {
                return 0;
            }
        }

        // si la chaine transmise correspond à un nombre ou est vide on peut la passer en int
        public static int VerifChampsDatatableInt(DataTable tabl, int ligne, string champs)
        {
            try
            {
                return Convert.ToInt32(double.Parse(VerifChampsDatatable(tabl, ligne, champs)));
                //test effectué en mode direct tout à fait valable
            }
            catch
            {
                return 0;
            }
        }

        public static long VerifChampsDatatableLng(DataTable tabl, int ligne, string champs)
        {
            try
            {
                return Convert.ToInt64(VerifChampsDatatable(tabl, ligne, champs));
                //test effectué en mode direct tout à fait valable
            }
            catch
            {
                return 0;
            }
        }

        public static bool VerifChampsDatatableBool(DataTable tabl, int ligne, string champs)
        {
            try
            {
                return Convert.ToBoolean(VerifChampsDatatable(tabl, ligne, champs));
                //test effectué en mode direct tout à fait valable
            }
            catch
            {
                return false;
            }
        }

        public static decimal VerifChampsDatatableDecimal(DataTable tabl, int ligne, string champs, int nb_chiffes_apres_separateur)
        {
            try
            {
                decimal conv_decimal = Convert.ToDecimal(VerifChampsDatatable(tabl, ligne, champs));
                return conv_decimal;
            }
            catch
            {
                return 0;
            }
        }

        public static System.Drawing.Image VerifChampsDatatableImg(DataTable tabl, int ligne, string champs, ref bool _Erreurs)
        {
            _Erreurs = false;
            System.Drawing.Image imageTemp;
            try
            {
                System.Drawing.ImageConverter ic_image = new System.Drawing.ImageConverter();

                try
                {
                    imageTemp = (System.Drawing.Image)ic_image.ConvertFrom(tabl.Rows[ligne][champs]);
                    if ((imageTemp.Width + imageTemp.Height) == 0)
                    {
                        _Erreurs = true;
                    }
                    else
                    {
                        return imageTemp;
                    }
                }
                catch (Exception)
                {
                    _Erreurs = true;
                }
            }
            catch
            {
                _Erreurs = true;
            }
            return null;
        }

        public static System.Drawing.Bitmap VerifChampsDatatableBmp(DataTable tabl, int ligne, string champs, ref bool _Erreurs)
        {
            _Erreurs = false;
            System.Drawing.Bitmap imageTemp;
            try
            {
                System.Drawing.ImageConverter ic_image = new System.Drawing.ImageConverter();

                try
                {
                    imageTemp = (System.Drawing.Bitmap)ic_image.ConvertFrom(tabl.Rows[ligne][champs]);
                    if ((imageTemp.Width + imageTemp.Height) == 0)
                    {
                        _Erreurs = true;
                    }
                    else
                    {
                        return imageTemp;
                    }
                }
                catch (Exception)
                {
                    _Erreurs = true;
                }
            }
            catch
            {
                _Erreurs = true;
            }
            return null;
        }
    }
}
