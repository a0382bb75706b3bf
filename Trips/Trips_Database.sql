-- The tables of Trips_Database.mdb, as the Trips code reads and writes them. The Jet stand-in
-- (stubs/Jet) creates the database from this file when it is missing. Text compares without case,
-- as Jet does; a date that is not a date is refused, as Jet refuses it.
CREATE TABLE Information_Station (Station_ID INTEGER PRIMARY KEY AUTOINCREMENT, Station_Name TEXT COLLATE NOCASE,
  Station_Address TEXT COLLATE NOCASE, Station_Phone TEXT COLLATE NOCASE, Station_Fax TEXT COLLATE NOCASE, Station_Contact TEXT COLLATE NOCASE);
CREATE TABLE Information_Line (Line_ID INTEGER PRIMARY KEY AUTOINCREMENT, Line_Name TEXT COLLATE NOCASE, Line_Desc TEXT COLLATE NOCASE);
CREATE TABLE Information_CO (CO_ID INTEGER PRIMARY KEY AUTOINCREMENT, CO_Name TEXT COLLATE NOCASE, CO_Desc TEXT COLLATE NOCASE);
CREATE TABLE Information_Driver (Driver_ID INTEGER PRIMARY KEY AUTOINCREMENT, Driver_Number TEXT COLLATE NOCASE, Driver_Name TEXT COLLATE NOCASE,
  Driver_Birthday DATETIME CHECK (Driver_Birthday IS NULL OR datetime(Driver_Birthday) IS NOT NULL),
  Driver_Address TEXT COLLATE NOCASE, Driver_Phone TEXT COLLATE NOCASE,
  Driver_Work_Date DATETIME CHECK (Driver_Work_Date IS NULL OR datetime(Driver_Work_Date) IS NOT NULL), Station_ID INTEGER);
CREATE TABLE Information_Car (Car_ID TEXT COLLATE NOCASE,
  Car_Made_Date DATETIME CHECK (Car_Made_Date IS NULL OR datetime(Car_Made_Date) IS NOT NULL), Manager INTEGER,
  Car_Examine DATETIME CHECK (Car_Examine IS NULL OR datetime(Car_Examine) IS NOT NULL),
  Car_Engine TEXT COLLATE NOCASE, Car_Power INTEGER NOT NULL DEFAULT 0, Fuel_Kind TEXT COLLATE NOCASE, Fuel_Cost DOUBLE,
  RPM_Limit DOUBLE, Speed_Limit DOUBLE, Line_ID INTEGER NOT NULL DEFAULT 1, CO_ID INTEGER NOT NULL DEFAULT 1, Station_ID INTEGER NOT NULL DEFAULT 1);
CREATE TABLE Events_Index (Event_ID INTEGER PRIMARY KEY, Event_Name TEXT COLLATE NOCASE NOT NULL);
CREATE TABLE Events_Setting (Event_Name TEXT COLLATE NOCASE NOT NULL, Check_Value DOUBLE, Endure_Time INTEGER, "Interval" INTEGER, Enable INTEGER NOT NULL DEFAULT 0);
CREATE TABLE Trips_Table (Car_ID TEXT COLLATE NOCASE, Car_Engine TEXT COLLATE NOCASE, Driver_ID INTEGER, Line_ID INTEGER,
  Start_DateTime DATETIME CHECK (Start_DateTime IS NULL OR datetime(Start_DateTime) IS NOT NULL),
  End_DateTime DATETIME CHECK (End_DateTime IS NULL OR datetime(End_DateTime) IS NOT NULL),
  Idle_Time INTEGER, Trip_Distance DOUBLE, Max_Speed DOUBLE, Start_Lon DOUBLE, Start_Lan DOUBLE, End_Lon DOUBLE, End_Lan DOUBLE,
  Abnormal_Count INTEGER, Over_Day INTEGER);
CREATE TABLE Events_Table (Car_ID TEXT COLLATE NOCASE, Car_Engine TEXT COLLATE NOCASE, Driver_ID INTEGER, Line_ID INTEGER, Event_ID INTEGER,
  Event_Value TEXT COLLATE NOCASE, Check_Value DOUBLE,
  Start_DateTime DATETIME CHECK (Start_DateTime IS NULL OR datetime(Start_DateTime) IS NOT NULL),
  End_DateTime DATETIME CHECK (End_DateTime IS NULL OR datetime(End_DateTime) IS NOT NULL),
  Event_Lon DOUBLE, Event_Lan DOUBLE);
CREATE TABLE File_Trans (Car_ID TEXT COLLATE NOCASE, Car_Engine TEXT COLLATE NOCASE, Data_Date TEXT COLLATE NOCASE, Trans_DateTime TEXT COLLATE NOCASE);
CREATE TABLE All_Data (Date_Time TEXT COLLATE NOCASE, Car_ID TEXT COLLATE NOCASE, Car_Engine TEXT COLLATE NOCASE, Driver_Num TEXT COLLATE NOCASE,
  Speed DOUBLE, RPM INTEGER, GPS_State TEXT COLLATE NOCASE, Lon DOUBLE, Lan DOUBLE,
  D0 TEXT COLLATE NOCASE, D1 TEXT COLLATE NOCASE, D2 TEXT COLLATE NOCASE, D3 TEXT COLLATE NOCASE,
  D4 TEXT COLLATE NOCASE, D5 TEXT COLLATE NOCASE, D6 TEXT COLLATE NOCASE, D7 TEXT COLLATE NOCASE,
  Trip_Sum_Speed DOUBLE, Total_Sum_Speed DOUBLE, State TEXT COLLATE NOCASE);
-- Row 1 of station, line and company is the hidden default (renamed 不顯示 at every open); the
-- event names are those the analysis gives.
INSERT INTO Information_Station (Station_ID, Station_Name) VALUES (1, '不顯示');
INSERT INTO Information_Line (Line_ID, Line_Name) VALUES (1, '不顯示');
INSERT INTO Information_CO (CO_ID, CO_Name) VALUES (1, '不顯示');
INSERT INTO Events_Index (Event_ID, Event_Name) VALUES (1, 'Speed'), (2, 'RPM1'), (3, 'Acc'), (4, 'Brake'), (5, 'Idle'), (6, 'RPM2');
