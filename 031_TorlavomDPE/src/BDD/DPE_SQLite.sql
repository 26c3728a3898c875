-- The DPE reference tables of the common SQLite base (Commun.db): their columns only, no rows.
-- Read by 031's V_PT_Deperdition (PT_Deperdition) and DB_DPE_* (the other three).
-- PT_Deperdition: codte is the U value; annee_construction a range "1975-1977", "-1974" or "2013-";
-- version "13" marks the rows of the 2013 edition.
CREATE TABLE IF NOT EXISTS PT_Deperdition (isolation TEXT, type_comble TEXT, annee_construction TEXT, annee_isolation TEXT, version TEXT, codte REAL);
CREATE TABLE IF NOT EXISTS DPE_Villes (id_clef TEXT PRIMARY KEY, Departement TEXT, Nref TEXT, Dhref TEXT, Pref TEXT, C3 TEXT, C4 TEXT, Zone_ete TEXT, Zone_Hiver TEXT, Text TEXT, Classe_ext_alt_maxi TEXT, Classe_ext_alt_min TEXT, MI_Fecs_encien TEXT, MI_Fecs_recente TEXT, MI_Fch TEXT, MI_Fecs_Combine TEXT, IC_Fesc_encien TEXT, IC_Fesc_recente TEXT, altitude_mini TEXT, altitude_maxi TEXT);
CREATE TABLE IF NOT EXISTS DPE_Type_ERP (Code TEXT PRIMARY KEY, Type TEXT, Categorie TEXT);
CREATE TABLE IF NOT EXISTS DPE_Reseau_Chaleur (id TEXT PRIMARY KEY, id_donnee TEXT, CP TEXT, Localisation TEXT, Nom TEXT, Chaleur_Froid TEXT, valeur_donnee TEXT, para1 TEXT, para2 TEXT, nom_donnee TEXT, Champ1 TEXT);
