-- Empty licence file of the v10 scheme (clsRegister10: c:\_XGPersonalLayers\Common\Ixtavik\XGLicense10.xgd), no rows:
-- the first check adds the trial row. Made with: sqlite3 XGLicense10.xgd < XGLicense10.xgd.sql
PRAGMA page_size = 512;
CREATE TABLE tblLicense2 (ID INTEGER PRIMARY KEY AUTOINCREMENT, product VARCHAR(255) COLLATE NOCASE,
  productguid VARCHAR(50) COLLATE NOCASE, mainversion VARCHAR(50), datestart DATETIME, trialversion BIT DEFAULT 0,
  custnumber VARCHAR(50) COLLATE NOCASE, installcode VARCHAR(255) COLLATE NOCASE, computername VARCHAR(255) COLLATE NOCASE);
CREATE TABLE settings (settingname VARCHAR(255) COLLATE NOCASE, settingvalue VARCHAR(255) COLLATE NOCASE);
VACUUM;
