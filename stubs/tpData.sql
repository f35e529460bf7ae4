-- Stand-in schema of tpData.mdb, the tables that the export reads, for SQLite: the main database
-- uses tblCompany, each extracted pay period's own database the other three. Totals are minutes.
CREATE TABLE tblCompany (idxCompany INTEGER PRIMARY KEY, NameCompany TEXT);
CREATE TABLE tblSystem (StartDatePeriod DATETIME, EndDatePeriod DATETIME);
CREATE TABLE tblProfile (idxProfile INTEGER PRIMARY KEY, PtrCompany INTEGER, AltID TEXT, NameDisplay TEXT, NameLong TEXT, Active INTEGER, Hourly INTEGER);
CREATE TABLE tblTotals (PtrProfile INTEGER, RegularTotal REAL, OT1 REAL, OT2 REAL, OT3 REAL, VacTotal REAL, HolTotal REAL, SickTotal REAL, PTOTotal REAL, JuryTotal REAL, BereavementTotal REAL);
