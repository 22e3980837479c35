-- Company database table that the 24Q deductee staging import writes and reads
-- (DALC_mstParty.Insert24QDeducteeStagingByProc_New, LoadExisting24Deduction): one row a month
-- of salary paid to an employee and the tax deducted from it. No part of the suite creates it.
CREATE TABLE IF NOT EXISTS salarydeducteeonly (
  ID bigint(20) NOT NULL AUTO_INCREMENT,
  EmpID double NOT NULL DEFAULT 0,
  MonthofPayment double NOT NULL DEFAULT 0,
  GrossAmount double NOT NULL DEFAULT 0,
  TDS double NOT NULL DEFAULT 0,
  Surcharge double NOT NULL DEFAULT 0,
  Cess double NOT NULL DEFAULT 0,
  TotalTax double NOT NULL DEFAULT 0,
  TaxDepNo double NOT NULL DEFAULT 0,
  DocumentNo varchar(250) NOT NULL DEFAULT '',
  PRIMARY KEY (ID)
);
