-- Schema of the empty routing network file XGNETWORK.tmp (embedded as XGGeoCodeLib5.XGNETWORK.tmp; BuildNetwork copies
-- it to <db>_network.mdb). Made with: sqlite3 XGNETWORK.tmp < XGNETWORK.sql
PRAGMA page_size = 512;
CREATE TABLE tblnodes (id INTEGER, x DOUBLE, y DOUBLE);
CREATE TABLE tblnetwork (fromnode INTEGER, tonode INTEGER, fid INTEGER, description VARCHAR(255) COLLATE NOCASE, dist DOUBLE, geometry BLOB, hasvalve INTEGER DEFAULT 0);
VACUUM;
