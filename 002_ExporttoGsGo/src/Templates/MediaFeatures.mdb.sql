-- Empty media features table (MediaFeatures.mdb, the Get Media tool's record of which features have media) in its
-- plainest working form, SQLite here as all the suite's Access files; embedded as ExporttoGsGo.MediaFeatures.mdb.
-- Made with: sqlite3 MediaFeatures.mdb < MediaFeatures.mdb.sql
PRAGMA page_size = 512;
CREATE TABLE GsGoMediaFeatures (ID INTEGER PRIMARY KEY AUTOINCREMENT, featurelayer VARCHAR(255) COLLATE NOCASE,
  muid_g VARCHAR(50) COLLATE NOCASE, hasmedia INTEGER DEFAULT 0, lastupdated DATETIME, xlong DOUBLE, ylat DOUBLE);
VACUUM;
