-- Stored queries for importing from an outside accounting database
-- (DALC_CommonConnection.GetQuery): the query of a QueryType and PackageName, with the
-- placeholders #TAN#, #FYEAR#, #FROMDATE#, #TODATE#, #COMPANY# and #PAN#. No part of the suite
-- creates it; it lives in the database that the caller names.
CREATE TABLE IF NOT EXISTS importquerydetail (
  ID bigint(20) NOT NULL AUTO_INCREMENT,
  QueryType varchar(100) NOT NULL DEFAULT '',
  PackageName varchar(100) NOT NULL DEFAULT '',
  Query text,
  PRIMARY KEY (ID)
);
