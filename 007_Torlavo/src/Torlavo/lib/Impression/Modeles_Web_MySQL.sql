-- The maker's web base of report models (its ODBC source TorlavoWww), as the window of the models added from
-- the site (Frm_Ajouter_Modeles_Internet) reads it: one row a version of a model. On this machine it stands in
-- the reference MySQL server (Torlavo.Fonctions_Modules.BDD). No data ships.
CREATE TABLE IF NOT EXISTS www_modeles (
  Mdl_id INT NOT NULL PRIMARY KEY,
  Mdl_Nom VARCHAR(255) NOT NULL,
  mdl_versionmax INT NULL,
  Mdl_Fichier VARCHAR(255) NOT NULL,
  Mdl_Contenu LONGBLOB NOT NULL
);
