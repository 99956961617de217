-- Empty XG application definition (<id>.xgd read by clsMSRegistration5.GetXGApplication, <id>.mdb by
-- clsXGSettings.GetXGApplication). Made with: sqlite3 XGApplication.xgd < XGApplication.xgd.sql
PRAGMA page_size = 512;
CREATE TABLE tblXGApplication (id INTEGER PRIMARY KEY AUTOINCREMENT, xgoption VARCHAR(255) COLLATE NOCASE,
  xgvalue VARCHAR(255) COLLATE NOCASE, xgalias VARCHAR(255) COLLATE NOCASE, xglayername VARCHAR(255) COLLATE NOCASE,
  xgtype VARCHAR(255) COLLATE NOCASE, tools VARCHAR(255) COLLATE NOCASE, searchstring VARCHAR(255) COLLATE NOCASE,
  [view] VARCHAR(255) COLLATE NOCASE, esridataset VARCHAR(255) COLLATE NOCASE, addform VARCHAR(255) COLLATE NOCASE,
  editform VARCHAR(255) COLLATE NOCASE, allowadd BIT DEFAULT 0, allowdelete BIT DEFAULT 0, allowupdate BIT DEFAULT 0,
  addfield VARCHAR(255) COLLATE NOCASE, addfieldvalue VARCHAR(255) COLLATE NOCASE, icon VARCHAR(255) COLLATE NOCASE);
VACUUM;
