-- The common SQLite base (Commun.db) in its plainest form: the tables and views that the
-- reference lists read (Liste_General_Lieux, Liste_General_Particules_noms).
CREATE TABLE IF NOT EXISTS GEN_LIEUX (CodeLieux TEXT PRIMARY KEY, NomLieux TEXT);
CREATE VIEW IF NOT EXISTS v_GEN_LIEUX AS SELECT CodeLieux, NomLieux FROM GEN_LIEUX;
CREATE TABLE IF NOT EXISTS GEN_PARTICULES (CodeParticules TEXT PRIMARY KEY, NomParticules TEXT);
CREATE VIEW IF NOT EXISTS v_GEN_PARTICULES AS SELECT CodeParticules, NomParticules FROM GEN_PARTICULES;
