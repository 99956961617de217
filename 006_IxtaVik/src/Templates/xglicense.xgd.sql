-- Empty licence file of the old scheme (clsMSRegistration5: c:\_XGPersonalLayers\Common\ixtavik\xglicense.xgd), no rows.
-- Made with: sqlite3 xglicense.xgd < xglicense.xgd.sql
PRAGMA page_size = 512;
CREATE TABLE installations (id INTEGER PRIMARY KEY AUTOINCREMENT, product INTEGER, alias VARCHAR(255) COLLATE NOCASE,
  serialnumber VARCHAR(50) COLLATE NOCASE, [key] VARCHAR(50) COLLATE NOCASE);
CREATE TABLE settings (settingname VARCHAR(255) COLLATE NOCASE, settingvalue VARCHAR(255) COLLATE NOCASE);
VACUUM;
