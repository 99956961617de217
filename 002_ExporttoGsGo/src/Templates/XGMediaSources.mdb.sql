-- Empty media sources database (XGMediaSources.mdb in the media source folder, setting DalneRexXGTools\MediaManager\
-- MediaSourcePath) in its plainest working form, SQLite here as all the suite's Access files: the data sources
-- (workspaces) and their datasets with media that Media Setup (frmMediaSetup) keeps, the linked-table buttons of each
-- dataset, and the two queries the publisher reads them through. Copied beside the add-in; put it in the media source
-- folder. Made with: sqlite3 XGMediaSources.mdb < XGMediaSources.mdb.sql
PRAGMA page_size = 512;
CREATE TABLE tbldatasources (idguid VARCHAR(50) COLLATE NOCASE, datasourcepath VARCHAR(255) COLLATE NOCASE,
  datasourcetype VARCHAR(50) COLLATE NOCASE);
CREATE TABLE tblmediadb (sourceguid VARCHAR(50) COLLATE NOCASE, featureguid VARCHAR(50) COLLATE NOCASE,
  featureclass VARCHAR(255) COLLATE NOCASE, imagepath VARCHAR(255) COLLATE NOCASE DEFAULT '',
  mediadb VARCHAR(255) COLLATE NOCASE DEFAULT '', mediaws VARCHAR(255) COLLATE NOCASE DEFAULT '',
  mediafield VARCHAR(255) COLLATE NOCASE DEFAULT '');
CREATE TABLE tblsettings (settingname VARCHAR(255) COLLATE NOCASE, settingvalue VARCHAR(255) COLLATE NOCASE);
CREATE TABLE tbllinkedtables (sourceguid VARCHAR(50) COLLATE NOCASE, button VARCHAR(255) COLLATE NOCASE, b_order INTEGER,
  rel_database VARCHAR(255) COLLATE NOCASE DEFAULT '', rel_table VARCHAR(255) COLLATE NOCASE DEFAULT '',
  rel_field VARCHAR(255) COLLATE NOCASE DEFAULT '', defaultfield VARCHAR(255) COLLATE NOCASE DEFAULT '',
  image_path VARCHAR(255) COLLATE NOCASE DEFAULT '', [update] BIT DEFAULT 0, allowadd BIT DEFAULT 0,
  allowdelete BIT DEFAULT 0, shp_field VARCHAR(255) COLLATE NOCASE DEFAULT '');
-- a dataset's media: its media library folder is its link
CREATE VIEW qryMediaSources AS SELECT d.datasourcepath, d.datasourcetype, m.sourceguid, m.featureguid, m.featureclass,
  m.imagepath, m.mediadb AS medialink, m.mediaws, m.mediafield FROM tbldatasources d INNER JOIN tblmediadb m ON
  m.sourceguid = d.idguid;
-- a dataset's linked-table buttons (their sourceguid is the dataset's featureguid)
CREATE VIEW qryMediaTabs AS SELECT d.datasourcepath, m.featureclass, l.* FROM (tbldatasources d INNER JOIN tblmediadb m ON
  m.sourceguid = d.idguid) INNER JOIN tbllinkedtables l ON l.sourceguid = m.featureguid;
VACUUM;
