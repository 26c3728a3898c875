/*
 * Keeps a static list of sketch images, each with an id, a bitmap, a file path, a label and a
 * type, and keeps it in step with an XML index, PNG files and the Croquis_Immobilier table.
 * Creer_Croquis_Images reads entries from the XML file whose path is stored in the cached entry of
 * type Type_fichier_XML_TorlaVo. When that yields nothing, it makes one entry per enum member and
 * fetches or creates each PNG. Nom_Images_Croquis_Images looks up a path by type in the cache, and
 * Enregistrement_Croquis_Images writes image files and upserts one database row per cached entry.
 * The Croquis_Images getter builds the cache on first read, which Creer_Croquis_Images guards
 * against recursion by installing an empty list first.
 */
using Core;
using System;
using System.Collections.Generic;
using System.Drawing;

namespace Torlavo.Virtualisation
{
    /// <summary>
    /// Holds one sketch. The four-argument constructor does not set PicType, so it keeps the enum's
    /// default value.
    /// </summary>
    public class C_Croquis_images
    {
        int _PicId;
        Bitmap _Pic;
        string _PicName;
        string _PicLabel;
        C_Croquis_images_Type _PicType;
        public C_Croquis_images()
        {
        }
        public C_Croquis_images(int __PicId, Bitmap __pic, string __PicName, string __PicLabel)
        {
            _PicId = __PicId;
            _Pic = __pic;
            _PicName = __PicName;
            _PicLabel = __PicLabel;
        }

        public int PicId
        {
            get
            {
                return _PicId;
            }
            set
            {
                _PicId = value;
            }
        }

        public System.Drawing.Bitmap Pic
        {
            get
            {
                return _Pic;
            }
            set
            {
                _Pic = value;
            }
        }

        public string PicName
        {
            get
            {
                return _PicName;
            }
            set
            {
                _PicName = value;
            }
        }

        public C_Croquis_images_Type PicType
        {
            get
            {
                return _PicType;
            }
            set
            {
                _PicType = value;
            }
        }

        public string PicLabel
        {
            get
            {
                return _PicLabel;
            }
            set
            {
                _PicLabel = value;
            }
        }
    }

    /// <summary>
    /// A static cache shared by all callers; instances carry no state.
    /// </summary>
    public class Liste_Croquis_images
    {
        static List<C_Croquis_images> _Croquis_Images;
        public Liste_Croquis_images()
        {
        }

        /// <summary>
        /// Builds the new list in a local and assigns it to the cache only at the end, replacing
        /// whatever was there.
        /// </summary>
        public static void Creer_Croquis_Images(bool re_initialiser)
        {
            List<C_Croquis_images> T_Croquis_Images = new List<C_Croquis_images>();
            // Installing an empty list before the path lookup matters. Nom_Images_Croquis_Images
            // reads Croquis_Images, whose getter would call this method again while the cache is
            // null.
            if (_Croquis_Images == null)
            {
                _Croquis_Images = new List<C_Croquis_images>();
            }
            // The XML path comes from the cached entry of type Type_fichier_XML_TorlaVo. On a
            // first build the cache is empty, so no entry matches and the lookup returns an empty
            // string.
            string NomFichier = Liste_Croquis_images.Nom_Images_Croquis_Images(C_Croquis_images_Type.Type_fichier_XML_TorlaVo);
            if (System.IO.File.Exists(NomFichier) == true)
            {
                XML_Ralbenex P_XML_Ralbenex = new XML_Ralbenex(NomFichier);
                // The XML document is read only when it reports as readable; otherwise no tuples
                // are taken from it and the fallback below applies.
                bool XmlLisible = P_XML_Ralbenex.TestLectureDOM;

                List<object> T = XmlLisible ? P_XML_Ralbenex.ReadTuplesXmlCS("img", "Nom") : new List<object>();
                C_Croquis_images P_Elem_Tableau = new C_Croquis_images();
                // Values arrive in document order, and Node_at gives the element name at the same
                // position. Fields build up in P_Elem_Tableau until a File element completes the
                // entry.
                for (int icpt2 = 0; icpt2 < T.Count; icpt2++)
                {
                    switch (P_XML_Ralbenex.Node_at(icpt2).ToString())
                    {
                        case "Nom":
                            P_Elem_Tableau.PicName = T[icpt2].ToString();
                            break;
                        case "Label":
                            P_Elem_Tableau.PicLabel = T[icpt2].ToString();

                            break;
                        // The Type element fills PicId and the Ordre element fills PicType. Both
                        // are parsed with int.Parse, which throws on text that is not an integer.
                        case "Type":
                            P_Elem_Tableau.PicId = int.Parse(T[icpt2].ToString());

                            break;
                        case "Ordre":
                            P_Elem_Tableau.PicType = (C_Croquis_images_Type)(int.Parse(T[icpt2].ToString()));

                            break;
                        // A File element ends an entry: its image is loaded and converted, the
                        // entry is added, and a fresh one is started. Elements after the last File
                        // are not kept.
                        case "File":
                            string El = T[icpt2].ToString();
                            Mes_Images_Depart_et_Arrivee P_imaLot = new Mes_Images_Depart_et_Arrivee(El);
                            P_Elem_Tableau.Pic = Mes_Images_Depart_et_Arrivee.BitmapToImageSource(P_imaLot.BMP);
                            T_Croquis_Images.Add(P_Elem_Tableau);
                            P_Elem_Tableau = new C_Croquis_images();
                            break;
                    }


                }

            }

            // This fallback runs only when the XML yielded no entries, because the file is
            // missing, unreadable or holds no File element.
            if (T_Croquis_Images.Count == 0)
            {
                // Makes one entry per enum member except Insere, Aucun and
                // Type_fichier_XML_TorlaVo. For a member X, the entry gets PicId (int)X, PicLabel
                // "X", PicType X, and a PicName made of the trimmed software directory followed by
                // X.png.
                foreach (C_Croquis_images_Type item in Enum.GetValues(typeof(C_Croquis_images_Type)))
                {
                    if (item == C_Croquis_images_Type.Insere || item == C_Croquis_images_Type.Aucun || item == C_Croquis_images_Type.Type_fichier_XML_TorlaVo)
                    {
                        continue;
                    }

                    T_Croquis_Images.Add(new C_Croquis_images());

                    T_Croquis_Images[T_Croquis_Images.Count - 1].PicId = (int)item;
                    T_Croquis_Images[T_Croquis_Images.Count - 1].PicLabel = item.ToString();
                    T_Croquis_Images[T_Croquis_Images.Count - 1].PicName = String.Format(@"{0}{1}.png"
                        , ComPTorlaVo.RepertoireLogiciel.Trim_path_end
                        , item.ToString().Trim());
                    T_Croquis_Images[T_Croquis_Images.Count - 1].PicType = item;


                    // A missing PNG is fetched from the database when the XML index cannot be
                    // read, and otherwise created as a blank image. A new XML_Ralbenex is opened
                    // on the same path for each member.
                    if (!System.IO.File.Exists(T_Croquis_Images[T_Croquis_Images.Count - 1].PicName))
                    {
                        XML_Ralbenex P_XML_Ralbenex = new XML_Ralbenex(NomFichier);
                        if (P_XML_Ralbenex.TestLectureDOM == false)
                        {
                            // Points the shared M_BDD connection at the reader database before the
                            // image query runs.
                            label_Licience_Ok_0_0_1.M_BDD.Type_base = en_type_base.BDD_Torlavo_Reader;

                            Code_MySql.Sql = "SELECT `Img` FROM `Croquis_Immobilier` WHERE `Evenement` = '" + item.ToString() + "' LIMIT 1";
                            bool RequeteOk = label_Licience_Ok_0_0_1.M_BDD.Query(false, false);

                            // The image is written only when the query succeeded and returned a
                            // row. Otherwise the file stays missing, while PicName still names it.
                            if (RequeteOk && label_Licience_Ok_0_0_1.M_BDD.TableBDD(false).Rows.Count != 0)
                            {
                                // Writes the Img column of the fetched row to the entry's PicName
                                // path.
                                label_Licience_Ok_0_0_1.M_BDD.GetAllDataToBMP(null, false, "Img", @"" + T_Croquis_Images[T_Croquis_Images.Count - 1].PicName);
                            }

                        }
                        else
                        {
                            if (!System.IO.File.Exists(T_Croquis_Images[T_Croquis_Images.Count - 1].PicName))
                            {
                                // Saves a blank 200 by 200 PNG so the path exists for later
                                // readers.
                                Bitmap DefaultBitmap = new Bitmap(200, 200);
                                DefaultBitmap.Save(T_Croquis_Images[T_Croquis_Images.Count - 1].PicName, System.Drawing.Imaging.ImageFormat.Png);

                            }
                        }



                    }

                }
            }
            // Assigning through the setter replaces the empty placeholder list installed earlier.
            Liste_Croquis_images.Croquis_Images = T_Croquis_Images;
        }

        /// <summary>
        /// Returns the PicName of the first cached entry of type Type_image, or an empty string
        /// when no entry has that type.
        /// </summary>
        public static string Nom_Images_Croquis_Images(C_Croquis_images_Type Type_image)
        {
            string Reponse = string.Empty;
            List<string> T_Croquis_Images = new List<string>();
            string NomFichier = String.Format(@"{0}Croquis_Images.png"
                , ComPTorlaVo.RepertoireFiches.Trim_path_end);

            for (int icpt1 = 0; icpt1 < Liste_Croquis_images.Croquis_Images.Count; icpt1++)
            {
                if (string.IsNullOrEmpty(Liste_Croquis_images.Croquis_Images[icpt1].PicName))
                {
                    if (!System.IO.File.Exists(Liste_Croquis_images.Croquis_Images[icpt1].PicName))
                    {
                        XML_Ralbenex P_XML_Ralbenex = new XML_Ralbenex(NomFichier);
                        if (P_XML_Ralbenex.TestLectureDOM == false)
                        {
                            Bitmap DefaultBitmap = new Bitmap(200, 200);
                            DefaultBitmap.Save(@"" + Liste_Croquis_images.Croquis_Images[icpt1].PicName, System.Drawing.Imaging.ImageFormat.Png);
                        }
                    }
                    for (int icpt2 = 0; icpt2 < T_Croquis_Images.Count; icpt2++)
                    {
                        if (Liste_Croquis_images.Croquis_Images[icpt1].PicName.Trim() == T_Croquis_Images[icpt2].Trim())
                        {
                            break;
                        }
                    }
                    T_Croquis_Images.Add(Liste_Croquis_images.Croquis_Images[icpt1].PicName.Trim());
                }
            }

            // Returns the first match in list order, so later entries of the same type are never
            // returned.
            for (int icpt1 = 0; icpt1 < Liste_Croquis_images.Croquis_Images.Count; icpt1++)
            {
                if (Liste_Croquis_images.Croquis_Images[icpt1].PicType == Type_image)
                {
                    Reponse = Liste_Croquis_images.Croquis_Images[icpt1].PicName;
                    break;
                }
            }

            return Reponse;

        }

        /// <summary>
        /// Writes each cached entry's image to disk and records its path in Croquis_Immobilier
        /// through the reader database.
        /// </summary>
        public static void Enregistrement_Croquis_Images()
        {
            List<C_Croquis_images> T_Croquis_Images = new List<C_Croquis_images>();
            string NomFichier = Liste_Croquis_images.Nom_Images_Croquis_Images(C_Croquis_images_Type.Type_fichier_XML_TorlaVo);
            for (int icpt1 = 0; icpt1 < Liste_Croquis_images.Croquis_Images.Count; icpt1++)
            {
                T_Croquis_Images.Add(new C_Croquis_images());
                T_Croquis_Images[icpt1].PicId = Liste_Croquis_images.Croquis_Images[icpt1].PicId;
                T_Croquis_Images[icpt1].PicLabel = Liste_Croquis_images.Croquis_Images[icpt1].PicLabel;
                T_Croquis_Images[icpt1].PicType = Liste_Croquis_images.Croquis_Images[icpt1].PicType;

                // The stored path is the trimmed software directory, then the entry's current
                // PicName, then .png. For example, PicName X gives the directory followed by
                // X.png.
                T_Croquis_Images[icpt1].PicName = String.Format(@"{0}{1}.png"
                    , ComPTorlaVo.RepertoireLogiciel.Trim_path_end
                    , Liste_Croquis_images.Croquis_Images[icpt1].PicName);


                // Files are written only for entries that have a name but no existing file. When
                // the XML index cannot be read, a blank 200 by 200 PNG goes to the original name;
                // otherwise the in-memory Pic is saved to the new path, so Pic must not be null
                // there.
                if (!string.IsNullOrEmpty(Liste_Croquis_images.Croquis_Images[icpt1].PicName))
                {
                    if (!System.IO.File.Exists(Liste_Croquis_images.Croquis_Images[icpt1].PicName))
                    {
                        XML_Ralbenex P_XML_Ralbenex = new XML_Ralbenex(NomFichier);
                        if (P_XML_Ralbenex.TestLectureDOM == false)
                        {
                            Bitmap DefaultBitmap = new Bitmap(200, 200);
                            DefaultBitmap.Save(@"" + Liste_Croquis_images.Croquis_Images[icpt1].PicName, System.Drawing.Imaging.ImageFormat.Png);
                        }
                        else
                        {
                            Liste_Croquis_images.Croquis_Images[icpt1].Pic.Save(@"" + T_Croquis_Images[icpt1].PicName, System.Drawing.Imaging.ImageFormat.Png);
                        }

                    }

                    for (int icpt2 = 0; icpt2 < T_Croquis_Images.Count; icpt2++)
                    {
                        if (Liste_Croquis_images.Croquis_Images[icpt1].PicName.Trim() == T_Croquis_Images[icpt2].PicName.Trim())
                        {
                            break;
                        }
                    }
                }
            }
            // All queries below run on the reader database.
            label_Licience_Ok_0_0_1.M_BDD.Type_base = en_type_base.BDD_Torlavo_Reader;
            for (int icpt1 = 0; icpt1 < T_Croquis_Images.Count; icpt1++)
            {
                {
                    // S_Nom is the built path, stored as EvenementR. S_Evenement is the original
                    // name, stored only when a row is first inserted.
                    string S_Nom = (T_Croquis_Images[icpt1].PicName ?? "").Replace("'", "''");
                    string S_Evenement = (Liste_Croquis_images.Croquis_Images[icpt1].PicName ?? "").Replace("'", "''");

                    Code_MySql.Sql = "SELECT `EvenementR` FROM `Croquis_Immobilier` WHERE `EvenementR` = '" + S_Nom + "'";

                    // A failed query skips this entry rather than inserting or updating it.
                    if (!label_Licience_Ok_0_0_1.M_BDD.Query(false, false)) continue;
                    // Inserts only when no row has this EvenementR, so each built path keeps a
                    // single row.
                    if (label_Licience_Ok_0_0_1.M_BDD.TableBDD(false).Rows.Count == 0)
                    {
                        Code_MySql.Sql = "INSERT INTO `Croquis_Immobilier` (`Evenement`,`EvenementR`) VALUES('" + S_Evenement + "' ,'" + S_Nom + "' )";



                        if (!label_Licience_Ok_0_0_1.M_BDD.Query(false, false)) continue;
                    }

                    // Backslashes are doubled for the MySQL string literal, and then single quotes
                    // are doubled. Img receives the path text.
                    Code_MySql.Sql = "UPDATE `Croquis_Immobilier` SET `Img`='" + T_Croquis_Images[icpt1].PicName.Replace(@"\", @"\\").Replace("'", "''") + "'" +
                        ", `EvenementR` = '" + S_Nom + "'" +
                        "  WHERE `EvenementR` = '" + S_Nom + "'";

                    label_Licience_Ok_0_0_1.M_BDD.Query(false, false);

                }
            }
        }



        /// <summary>
        /// On first read, the getter runs Creer_Croquis_Images(false); later reads return the
        /// cache.
        /// </summary>
        public static List<C_Croquis_images> Croquis_Images
        {
            get
            {
                if (_Croquis_Images == null)
                {
                    Creer_Croquis_Images(false);
                }
                return _Croquis_Images;
            }
            set
            {
                _Croquis_Images = value;
            }
        }

    }
}
