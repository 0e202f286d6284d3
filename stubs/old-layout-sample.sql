-- An old-layout (1.5x) flight log to try the converter on, as a SQLite file (the Jet stand-in's
-- .mdb): sqlite3 sample.mdb < stubs/old-layout-sample.sql
-- Flights 1, 2 and 5 (3 and 4 are gone), tail N123AB flown twice in type 1, two aux rows for
-- flight 1, a piston and a turbine type with type 2 gone, airports 1, 2 and 4.
CREATE TABLE tblAcftType (AcftTypeID int PRIMARY KEY NOT NULL, AcftTypeName nvarchar(10), booHeavy bit, booMultiEngine bit,
  booTurbine bit, booHighPerformance bit, booTurboProp bit, booRetractable bit, booMilitary bit, booFighter bit,
  txtLongAcftName nvarchar(40), txtActMaker nvarchar(25), intSeatConfig smallint);
INSERT INTO tblAcftType VALUES (1, 'C172', 0, 0, 0, 0, 0, 0, 0, 0, 'Skyhawk', 'Cessna', 0);
INSERT INTO tblAcftType VALUES (3, 'B737', 0, 1, 1, 1, 0, 1, 0, 0, 'Boeing 737-800', 'Boeing', 1);

CREATE TABLE tblFlightLogPPC (EventID int PRIMARY KEY NOT NULL, dteDate datetime, intFrom int, intTo int, strTail nvarchar(12),
  intType int, dteOut datetime, dteOff datetime, dteOn datetime, dteIn datetime, Block double, Flight double, Night double,
  IFR double, booCommander bit, memCrew ntext, Notes ntext, booDeadhead bit, booSIC bit, txtFlightNumber nvarchar(30),
  Sim bit, Training bit);
INSERT INTO tblFlightLogPPC VALUES (1, '2004-03-01 00:00:00', 1, 2, 'N123AB', 1, '2004-03-01 08:00:00', '2004-03-01 08:10:00',
  '2004-03-01 09:30:00', '2004-03-01 09:40:00', 100, 80, 45, 20, 1, 'J. Smith', 'Checkout', 0, 0, 'TR1', 0, 1);
INSERT INTO tblFlightLogPPC VALUES (2, '2004-03-02 00:00:00', 2, 1, 'N123AB', 1, '2004-03-02 10:00:00', '2004-03-02 10:05:00',
  '2004-03-02 11:25:00', '2004-03-02 11:30:00', 90, 80, 0, 0, 0, 'A. Jones', 'Return', 0, 1, 'TR2', 0, 0);
INSERT INTO tblFlightLogPPC VALUES (5, '2004-03-05 00:00:00', 1, 4, 'N737X', 3, '2004-03-05 14:00:00', '2004-03-05 14:15:00',
  '2004-03-05 15:45:00', '2004-03-05 16:00:00', 120, 90, 0, 0, 0, NULL, 'Ride along', 1, 0, 'AB512', 0, 0);

CREATE TABLE tblAuxFLightTime (AuxFlightTimeID int PRIMARY KEY NOT NULL, EventID int, dblXCountry double, dblSolo double,
  dblFormation double, dblEvaluatorTime double, dblIPTime double, dblPrimaryTime double, dblSecondaryTime double,
  dblSimIFR double, dblDualReceived double, dblSimular double, dblOtherTime double, dblCustom01 double, dblCustom02 double);
INSERT INTO tblAuxFLightTime VALUES (1, 1, 80, 0, 0, 0, 0, 80, 0, 0, 0, 0, 0, 30, 0);
INSERT INTO tblAuxFLightTime VALUES (2, 1, 0, 25, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0);
INSERT INTO tblAuxFLightTime VALUES (3, 5, 90, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0);

CREATE TABLE tblUserPref (PrefID int PRIMARY KEY NOT NULL, PrefText nvarchar(35));
INSERT INTO tblUserPref VALUES (1, '0'), (2, '0'), (3, '1'), (4, '3'), (5, 'KSEA'), (6, '1'), (7, 'NVG'), (8, 'Mountain'),
  (9, 'Night0?1'), (10, 'IFR2?0'), (11, 'XC0?1'), (12, 'Solo0?1'), (13, 'DualR0?1'), (14, 'SimIFR5?0'), (15, 'Form0?1'),
  (16, 'Sim0?1'), (17, 'Cust10?1'), (18, 'Cust20?1'), (19, 'Prim0?1'), (20, 'Sec0?1');

CREATE TABLE tblEventAcc (EvenAccID int PRIMARY KEY NOT NULL, LogEventID int, EventInfoID int, NumAcc smallint, DayOrNt bit, Seat smallint);
INSERT INTO tblEventAcc VALUES (1, 1, 1, 3, 0, 0), (2, 2, 2, 1, 1, 1), (3, 5, 1, 1, 0, 2);

CREATE TABLE tblEventInfo (EventInfoID int PRIMARY KEY NOT NULL, EventName nvarchar(20), LongName nvarchar(50), EventType int);
INSERT INTO tblEventInfo VALUES (1, 'Ldg', 'Landing', 3), (2, 'ILS', 'ILS Approach', 2);

CREATE TABLE tblOPRData (OPRInfoID int PRIMARY KEY NOT NULL, EventID int, dblPAX double, dblCargo double);
INSERT INTO tblOPRData VALUES (1, 5, 142, 1200);

CREATE TABLE tblICAO (ICAOID int PRIMARY KEY NOT NULL, ICAO nvarchar(20), DateLast datetime, AirportName nvarchar(30), LatLong nvarchar(50));
INSERT INTO tblICAO VALUES (1, 'KSEA', '2004-03-05 00:00:00', 'Seattle-Tacoma', 'N47 26.9 W122 18.7'),
  (2, 'KPDX', '2004-03-02 00:00:00', 'Portland', 'N45 35.3 W122 35.8'),
  (4, 'KBOI', '2004-03-05 00:00:00', 'Boise', 'N43 33.8 W116 13.4');

CREATE TABLE tblAnnualTotals (AnnTotalID int PRIMARY KEY NOT NULL, intYear int, dblYTDTotals double, SubCat1 double, SubCat2 double,
  SubCat3 double, SubCat4 double, SubCat5 double, SubCat6 double, SubCat7 double, SubCat8 double, SubCat9 double,
  SubCat10 double, SubCat11 double, SubCat12 double, SubCat13 double, SubCat14 double, SubCat15 double, SubCat16 double,
  SubCat17 double, SubCat18 double, SubCat19 double, SubCat20 double, CheckArray nvarchar(30));
INSERT INTO tblAnnualTotals VALUES (1, 1, 6000, 1, 0, 0, 300, 200, 0, 0, 0, 0, 0, 0, 0, 0, 2500, 0, 0, 0, 0, 0, 0, '0010000000001000000');
