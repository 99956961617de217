-- Empty media library database of a dataset's media folder (<media sources>\<dataset>(<guid>)\xgArcMediaLib\
-- xgimagedb_41.XGD, which Media Setup copies from <media sources>\_MediaTemplate) in its plainest working form, SQLite
-- here as all the suite's Access files: the row Media Setup stamps with the dataset (tblsettingsxg, ARCSOURCE), the
-- GIS workspace, the media categories with their base paths and the media linked to features, which the Media Setup
-- panels read through two views. Copied beside the add-in in Templates\_MediaTemplate; put that folder in the media
-- source folder with XGMediaSources.mdb. Made with: sqlite3 _MediaTemplate/xgArcMediaLib/xgimagedb_41.XGD < xgimagedb_41.XGD.sql
PRAGMA page_size = 512;
CREATE TABLE tblsettingsxg (option1 VARCHAR(255) COLLATE NOCASE, value VARCHAR(255) COLLATE NOCASE);
CREATE TABLE tblGISWorkspace (gisworkspace VARCHAR(255) COLLATE NOCASE);
-- a category: _LINKEDFILE (files under its base path), _URL or _LIBRARY
CREATE TABLE tblCategoryPath (categoryguid VARCHAR(50) COLLATE NOCASE, category VARCHAR(255) COLLATE NOCASE,
  cat_type VARCHAR(50) COLLATE NOCASE, basepath VARCHAR(255) COLLATE NOCASE);
-- a medium of a category (a file name or an address), linked to a feature by gislinkid
CREATE TABLE tblmedia (mediaguid VARCHAR(50) COLLATE NOCASE, categoryguid VARCHAR(50) COLLATE NOCASE,
  displayname VARCHAR(255) COLLATE NOCASE, filename VARCHAR(255) COLLATE NOCASE, gislinkid VARCHAR(255) COLLATE NOCASE);
CREATE VIEW vwCategoryList AS SELECT category, categoryguid AS category_guid, cat_type FROM tblCategoryPath;
CREATE VIEW vwwslinks AS SELECT m.mediaguid, m.categoryguid AS category_guid, c.cat_type, m.displayname, m.filename,
  m.gislinkid, c.basepath AS category_path FROM tblmedia m INNER JOIN tblCategoryPath c ON c.categoryguid = m.categoryguid;
VACUUM;
