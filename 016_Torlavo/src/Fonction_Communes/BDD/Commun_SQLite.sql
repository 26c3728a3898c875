-- The common SQLite base (Commun.db): the tables and views that the
-- reference lists read (Liste_General_Lieux, Liste_General_Particules_noms).
CREATE TABLE IF NOT EXISTS GEN_LIEUX (CodeLieux TEXT PRIMARY KEY, NomLieux TEXT);
CREATE VIEW IF NOT EXISTS v_GEN_LIEUX AS SELECT CodeLieux, NomLieux FROM GEN_LIEUX;
CREATE TABLE IF NOT EXISTS GEN_PARTICULES (CodeParticules TEXT PRIMARY KEY, NomParticules TEXT);
CREATE VIEW IF NOT EXISTS v_GEN_PARTICULES AS SELECT CodeParticules, NomParticules FROM GEN_PARTICULES;
-- the French towns' climate and census data (Liste_General_CP_FR) and the postal code / town base
-- that the postal code lookup reads (Mdl_Diag_Codep: postal code, town, country, coordinates).
CREATE TABLE IF NOT EXISTS pour_general_cp (id INTEGER PRIMARY KEY, nom_ville TEXT, id_commune_insee TEXT, nom TEXT, surface TEXT, pop_ulobby TEXT, nom_dept TEXT, nom_arrond TEXT, nom_com_rat TEXT, alt_max TEXT, alt_dispo TEXT, zclim TEXT, iclim_tv TEXT, edi_iva_cp TEXT, str_iclim_tv TEXT, ean TEXT, HH_hiverJ_maisonInt_maisonBasse_appInt_appBas TEXT, DH_hiverJ_maisonInt_maisonBasse_appInt_appBas TEXT, Cdeg_ref_hive_maisonInt_maisonBasse_appInt_appBas TEXT, tbase TEXT, tbase_hsr_thr_e949 TEXT, tbase_hr_thr_e949 TEXT, tbase1 TEXT, tbase2 TEXT, tbase3 TEXT, text TEXT, valeurcirconebh TEXT, valeurcirconeh TEXT, valeurcirconemh TEXT, valeurcirconemt TEXT, valeurcirconet TEXT);
CREATE TABLE IF NOT EXISTS liste_commune_cp (cp TEXT, ville TEXT, pays TEXT, coordonnees TEXT);
