-- corout.sql: schema and seed rows of the project-database template (build with: sqlite3 corout.mdb < corout.sql)
BEGIN;

-- Base tables (FillCommonTbl.vb). The two lane-info tables are filled by INSERTs without a column list: keep their column order.
CREATE TABLE tblNodeInfo(NodeId INTEGER, Northing INTEGER, Easting INTEGER);
CREATE TABLE tblLinkInfo(FromNode INTEGER, ToNode INTEGER, Type INTEGER, Name TEXT COLLATE NOCASE);
CREATE TABLE tblnetsimlaneinfo(FromNode INTEGER, ToNode INTEGER, LaneType TINYINT, LaneNo TINYINT, LotsSpace TINYINT);
CREATE TABLE tblfresimlaneinfo(FromNode INTEGER, ToNode INTEGER, LaneNo TINYINT,
  LaneId1 TINYINT, LaneType1 TINYINT, LaneId2 TINYINT, LaneType2 TINYINT, LaneId3 TINYINT, LaneType3 TINYINT);
CREATE TABLE tblRunInfo(RunId INTEGER PRIMARY KEY AUTOINCREMENT, RunPath TEXT NOT NULL COLLATE NOCASE,
  SeedH INTEGER, SeedT INTEGER, SeedG INTEGER);
CREATE TABLE tblIntervalInfo(IntervalId INTEGER PRIMARY KEY AUTOINCREMENT, FromTime INTEGER, Duration INTEGER, TimePeriod SMALLINT);

-- NETSIM statistics
CREATE TABLE tblNetLink(FromNode INTEGER, ToNode INTEGER, RunId INTEGER, IntervalId INTEGER,
  VehMiles REAL, VehTrips INTEGER, MoveTimeVehMin REAL, DelayTimeVehMin REAL, DelayTimeMinPMile REAL, DelayTimeSecPVeh REAL,
  TotalTimeVehMin REAL, TotalTimeMinPMile REAL, TotalTimeSecPVeh REAL, ControlDelaySecPVeh REAL, QueueDelaySecPVeh REAL,
  Stopspct INTEGER, AvgVolume REAL, AvgSpeed REAL, MoveTimeMinPMile REAL, ControlDelayMinPMile REAL, QueueDelayMinPMile REAL,
  MoveTimeSecPVeh REAL, ControlDelayVehMin REAL, QueueDelayVehMin REAL,
  StopTimeVehMin REAL, QueueTimeVehMin REAL, StopTimeSecPVeh REAL, QueueTimeSecPVeh REAL, StopTimeMinPMile REAL,
  QueueTimeMinPMile REAL, AvgOccupancy REAL, Storage REAL, PhaseFailure REAL, LaneChanges REAL);
CREATE INDEX idxNetLink ON tblNetLink(FromNode, ToNode, RunId, IntervalId);
CREATE TABLE tblNetSpecificLink(FromNode INTEGER, ToNode INTEGER, RunId INTEGER, IntervalId INTEGER,
  VehMiles REAL, VehTrips INTEGER, MoveTimeVehMin REAL, DelayTimeVehMin REAL, DelayTimeMinPMile REAL, DelayTimeSecPVeh REAL,
  TotalTimeVehMin REAL, TotalTimeMinPMile REAL, TotalTimeSecPVeh REAL, ControlDelaySecPVeh REAL, QueueDelaySecPVeh REAL,
  Stopspct INTEGER, AvgVolume REAL, AvgSpeed REAL, MoveTimeMinPMile REAL, ControlDelayMinPMile REAL, QueueDelayMinPMile REAL,
  MoveTimeSecPVeh REAL, ControlDelayVehMin REAL, QueueDelayVehMin REAL);
CREATE TABLE tblNetLane(FromNode INTEGER, ToNode INTEGER, RunId INTEGER, IntervalId INTEGER,
  Lane TINYINT, Name TEXT COLLATE NOCASE, AvgQueue REAL, MaxQueue REAL);
CREATE TABLE tblNetSpecificLane(FromNode INTEGER, ToNode INTEGER, RunId INTEGER, IntervalId INTEGER,
  Lane TINYINT, Name TEXT COLLATE NOCASE, AvgQueue REAL, MaxQueue REAL);
CREATE TABLE tblNetMovement1(FromNode INTEGER, ToNode INTEGER, RunId INTEGER, IntervalId INTEGER, Movement TEXT COLLATE NOCASE,
  VehMile REAL, VehTrips SMALLINT, Speed REAL, Stopspct REAL);
CREATE INDEX idxNetMovement1 ON tblNetMovement1(FromNode, ToNode, RunId, IntervalId, Movement);
CREATE TABLE tblNetMovement2(FromNode INTEGER, ToNode INTEGER, RunId INTEGER, IntervalId INTEGER, Movement TEXT COLLATE NOCASE,
  MoveTimeVehMin REAL, DelayTimeVehMin REAL, TotalTimeVehMin REAL, MoveTimeSecPVeh REAL, DelayTimeSecPVeh REAL,
  TotalTimeSecPVeh REAL, MoveTimeMinPMile REAL, DelayTimeMinPMile REAL, TotalTimeMinPMile REAL);
CREATE TABLE tblNetMovement3(FromNode INTEGER, ToNode INTEGER, RunId INTEGER, IntervalId INTEGER, Movement TEXT COLLATE NOCASE,
  QueueTimeVehMin REAL, StopTimeVehMin REAL, QueueTimeSecPVeh REAL, StopTimeSecPVeh REAL, QueueTimeMinPMile REAL,
  StopTimeMinPMile REAL);
CREATE TABLE tblNetMovement4(FromNode INTEGER, ToNode INTEGER, RunId INTEGER, IntervalId INTEGER, Movement TEXT COLLATE NOCASE,
  ControlDelayVehMin REAL, ControlDelaySecPVeh REAL, ControlDelayMinPMile REAL);
CREATE TABLE tblNetPerson(FromNode INTEGER, ToNode INTEGER, RunId INTEGER, IntervalId INTEGER,
  PersonMile REAL, PersonTrips REAL, Delay REAL, TravelTime REAL);
CREATE TABLE tblNetSection(RunId INTEGER, IntervalId INTEGER, SectionNo SMALLINT,
  VehMiles REAL, DelayTimeVehMin REAL, TotalTimeVehMin REAL, AvgTravelT REAL, AvgSpeed REAL, AvgStops REAL, AvgContent REAL,
  DelayTimeMinPMile REAL, TotalTimeMinPMile REAL);
CREATE TABLE tblNetsimNetwork(RunId INTEGER, IntervalId INTEGER,
  VehMiles REAL, VehTrips REAL, MoveTimeVehHr REAL, TotalTimeVehHr REAL, TotalTimeMinPMile REAL, TotalTimeMinPVeh REAL,
  TotalTimeSecPVeh REAL, TotalTimeVehMin REAL, DelayTimeVehHr REAL, DelayTimeMinPMile REAL, DelayTimeMinPVeh REAL,
  DelayTimeSecPVeh REAL, DelayTimeVehMin REAL, ControlDelayMinPVeh REAL, ControlDelaySecPVeh REAL, ControlDelayVehHr REAL,
  ControlDelayVehMin REAL, QueueDelayMinPVeh REAL, QueueDelayVehMin REAL, QueueDelayVehHr REAL, QueueDelaySecPVeh REAL,
  Stopspct REAL, Speed REAL, MoveTimeVehMin REAL,
  QueueTimeVehMin REAL, QueueTimeVehHr REAL, StopTimeVehMin REAL, StopTimeVehHr REAL, AvgOccupancy REAL, Storage REAL,
  PhaseFailure REAL, LaneChanges REAL, MoveTimeSecPVeh REAL, StopTimeMinPVeh REAL, QueueTimeMinPVeh REAL,
  MoveTimeMinPMile REAL, ControlDelayMinPMile REAL, QueueDelayMinPMile REAL, StopTimeMinPMile REAL, QueueTimeMinPMile REAL,
  MoveTimeMinPVeh REAL, StopTimeSecPVeh REAL, QueueTimeSecPVeh REAL);
CREATE TABLE tblNetSpecificNetwork(RunId INTEGER, IntervalId INTEGER,
  VehMiles REAL, VehTrips REAL, MoveTimeVehHr REAL, TotalTimeVehHr REAL, TotalTimeMinPMile REAL, TotalTimeMinPVeh REAL,
  TotalTimeSecPVeh REAL, TotalTimeVehMin REAL, DelayTimeVehHr REAL, DelayTimeMinPMile REAL, DelayTimeMinPVeh REAL,
  DelayTimeSecPVeh REAL, DelayTimeVehMin REAL, ControlDelayMinPVeh REAL, ControlDelaySecPVeh REAL, ControlDelayVehHr REAL,
  ControlDelayVehMin REAL, QueueDelayMinPVeh REAL, QueueDelayVehMin REAL, QueueDelayVehHr REAL, QueueDelaySecPVeh REAL,
  Stopspct REAL, Speed REAL, MoveTimeVehMin REAL,
  MoveTimeSecPVeh REAL, MoveTimeMinPMile REAL, ControlDelayMinPMile REAL, QueueDelayMinPMile REAL, MoveTimeMinPVeh REAL);

-- Overall and FRESIM statistics
CREATE TABLE tblNetwork(RunId INTEGER, IntervalId INTEGER,
  TotalVehMile REAL, MoveTimeVehHr REAL, MoveTimeVehMin REAL, DelayTimeVehHr REAL, DelayTimeVehMin REAL, TotalTimeVehHr REAL,
  TotalTimeVehMin REAL, AvgSpeed REAL, MovePerTotal REAL, DelayTimeMinPMile REAL, TotalTimeMinPMile REAL);
CREATE TABLE tblFresimNetwork(RunId INTEGER, IntervalId INTEGER,
  VehMiles REAL, VehMins REAL, MovingPerTotalTripTime REAL, AvgContent REAL, CurrContent REAL, Speed REAL, TotalDelay REAL,
  TravelTimePerVehMile REAL, DelayTimePerVehMile REAL);
CREATE TABLE tblFreLink(FromNode INTEGER, ToNode INTEGER, RunId INTEGER, IntervalId INTEGER,
  VehIn SMALLINT, VehOut SMALLINT, LaneChange SMALLINT, CurrCont REAL, AvgCont REAL, VehMiles REAL, VehMin REAL,
  MoveTimeSecPVeh REAL, MoveTimeMinPVeh REAL, DelayTimeSecPVeh REAL, DelayTimeMinPVeh REAL, DelayTimeMinPMile REAL,
  TotalTimeMinPMile REAL, TotalTimeSecPVeh REAL, TotalTimeMinPVeh REAL, Volume REAL, Density REAL, Speed REAL,
  LinkType TEXT COLLATE NOCASE);
CREATE TABLE tblFreLane(FromNode INTEGER, ToNode INTEGER, RunId INTEGER, IntervalId INTEGER,
  Lane TINYINT, LaneType TEXT COLLATE NOCASE, LaneCode TINYINT, VehIn SMALLINT, VehOut SMALLINT, CurrCont SMALLINT,
  VolVehPerHr REAL, VolViolators REAL, MoveTimeSecPVeh REAL, MoveTimeMinPVeh REAL, MoveTimeSecPPerson REAL,
  MoveTimeMinPPerson REAL, DelayTimeSecPVeh REAL, DelayTimeMinPVeh REAL, DelayTimeSecPPerson REAL, DelayTimeMinPPerson REAL,
  TotalTimeSecPVeh REAL, TotalTimeMinPVeh REAL, TotalTimeSecPPerson REAL, TotalTimeMinPPerson REAL, Speed REAL);

-- Metadata: tree of data points (Misc.vb makeTree/showDetails) and module flags (Misc.vb fillTbls)
CREATE TABLE tblDataHead(DataGroup TEXT NOT NULL COLLATE NOCASE, "table" TEXT NOT NULL COLLATE NOCASE,
  TableDes TEXT NOT NULL COLLATE NOCASE, DataPointGroup TEXT NOT NULL COLLATE NOCASE, Type BOOLEAN NOT NULL DEFAULT 0,
  DataPoint TEXT NOT NULL COLLATE NOCASE, Name TEXT NOT NULL COLLATE NOCASE, NativeUnits TEXT, Defn TEXT NOT NULL,
  PRIMARY KEY("table", DataPoint));
CREATE TABLE tblSelected("table" TEXT PRIMARY KEY COLLATE NOCASE, Selected BOOLEAN NOT NULL DEFAULT 0);

INSERT INTO tblSelected("table", Selected) VALUES
 ('tblNetLink',0), ('tblNetLane',0), ('tblNetPerson',0), ('tblNetMovement1',0), ('tblNetMovement2',0), ('tblNetMovement3',0),
 ('tblNetMovement4',0), ('tblNetSection',0), ('tblFreLink',0), ('tblFreLane',0), ('tblNetwork',0), ('tblFresimNetwork',0),
 ('tblNetsimNetwork',0);

INSERT INTO tblDataHead(DataGroup,"table",TableDes,DataPointGroup,Type,DataPoint,Name,NativeUnits,Defn) VALUES
 ('NETSIM Network','tblNetLink','Link Data','Volume & Speed',0,'VehMiles','Vehicle Miles','veh-mi','Total distance traveled by all vehicles on the link.'),
 ('NETSIM Network','tblNetLink','Link Data','Volume & Speed',0,'VehTrips','Vehicle Trips','veh','Number of vehicle trips on the link.'),
 ('NETSIM Network','tblNetLink','Link Data','Move Time',0,'MoveTimeVehMin','Move Time Veh-Min','veh-min','Sum of moving time over all vehicles on the link, in vehicle-minutes.'),
 ('NETSIM Network','tblNetLink','Link Data','Delay',0,'DelayTimeVehMin','Delay Time Veh-Min','veh-min','Sum of delay over all vehicles on the link, in vehicle-minutes.'),
 ('NETSIM Network','tblNetLink','Link Data','Delay',0,'DelayTimeMinPMile','Delay Time Min per Mile','min/veh-mi','Average delay on the link per vehicle mile traveled, in minutes.'),
 ('NETSIM Network','tblNetLink','Link Data','Delay',0,'DelayTimeSecPVeh','Delay Time Sec per Vehicle','s/veh','Average delay per vehicle on the link, in seconds.'),
 ('NETSIM Network','tblNetLink','Link Data','Total Time',0,'TotalTimeVehMin','Total Time Veh-Min','veh-min','Sum of total travel time over all vehicles on the link, in vehicle-minutes.'),
 ('NETSIM Network','tblNetLink','Link Data','Total Time',0,'TotalTimeMinPMile','Total Time Min per Mile','min/veh-mi','Average total travel time on the link per vehicle mile traveled, in minutes.'),
 ('NETSIM Network','tblNetLink','Link Data','Total Time',0,'TotalTimeSecPVeh','Total Time Sec per Vehicle','s/veh','Average total travel time per vehicle on the link, in seconds.'),
 ('NETSIM Network','tblNetLink','Link Data','Control Delay',0,'ControlDelaySecPVeh','Control Delay Sec per Vehicle','s/veh','Average control delay per vehicle on the link, in seconds.'),
 ('NETSIM Network','tblNetLink','Link Data','Queue Delay',0,'QueueDelaySecPVeh','Queue Delay Sec per Vehicle','s/veh','Average queue delay per vehicle on the link, in seconds.'),
 ('NETSIM Network','tblNetLink','Link Data','Volume & Speed',0,'Stopspct','Percent Stops','%','Percentage of vehicles that stopped on the link.'),
 ('NETSIM Network','tblNetLink','Link Data','Volume & Speed',0,'AvgVolume','Average Volume','veh/hr','Average hourly flow rate of vehicles on the link.'),
 ('NETSIM Network','tblNetLink','Link Data','Volume & Speed',0,'AvgSpeed','Average Speed','mph','Average speed of vehicles on the link.'),
 ('NETSIM Network','tblNetLink','Link Data','Move Time',0,'MoveTimeMinPMile','Move Time Min per Mile','min/veh-mi','Average moving time on the link per vehicle mile traveled, in minutes.'),
 ('NETSIM Network','tblNetLink','Link Data','Control Delay',0,'ControlDelayMinPMile','Control Delay Min per Mile','min/veh-mi','Average control delay on the link per vehicle mile traveled, in minutes.'),
 ('NETSIM Network','tblNetLink','Link Data','Queue Delay',0,'QueueDelayMinPMile','Queue Delay Min per Mile','min/veh-mi','Average queue delay on the link per vehicle mile traveled, in minutes.'),
 ('NETSIM Network','tblNetLink','Link Data','Move Time',0,'MoveTimeSecPVeh','Move Time Sec per Vehicle','s/veh','Average moving time per vehicle on the link, in seconds.'),
 ('NETSIM Network','tblNetLink','Link Data','Control Delay',0,'ControlDelayVehMin','Control Delay Veh-Min','veh-min','Sum of control delay over all vehicles on the link, in vehicle-minutes.'),
 ('NETSIM Network','tblNetLink','Link Data','Queue Delay',0,'QueueDelayVehMin','Queue Delay Veh-Min','veh-min','Sum of queue delay over all vehicles on the link, in vehicle-minutes.'),
 ('NETSIM Network','tblNetLink','Link Data','Stop Time',0,'StopTimeVehMin','Stop Time Veh-Min','veh-min','Sum of stopped time over all vehicles on the link, in vehicle-minutes.'),
 ('NETSIM Network','tblNetLink','Link Data','Queue Time',0,'QueueTimeVehMin','Queue Time Veh-Min','veh-min','Sum of time spent in queue over all vehicles on the link, in vehicle-minutes.'),
 ('NETSIM Network','tblNetLink','Link Data','Stop Time',0,'StopTimeSecPVeh','Stop Time Sec per Vehicle','s/veh','Average stopped time per vehicle on the link, in seconds.'),
 ('NETSIM Network','tblNetLink','Link Data','Queue Time',0,'QueueTimeSecPVeh','Queue Time Sec per Vehicle','s/veh','Average time spent in queue per vehicle on the link, in seconds.'),
 ('NETSIM Network','tblNetLink','Link Data','Stop Time',0,'StopTimeMinPMile','Stop Time Min per Mile','min/veh-mi','Average stopped time on the link per vehicle mile traveled, in minutes.'),
 ('NETSIM Network','tblNetLink','Link Data','Queue Time',0,'QueueTimeMinPMile','Queue Time Min per Mile','min/veh-mi','Average time spent in queue on the link per vehicle mile traveled, in minutes.'),
 ('NETSIM Network','tblNetLink','Link Data','Occupancy & Storage',0,'AvgOccupancy','Average Occupancy','veh','Average number of vehicles present on the link.'),
 ('NETSIM Network','tblNetLink','Link Data','Occupancy & Storage',0,'Storage','Storage Used','%','Share of the available queue storage used on the link.'),
 ('NETSIM Network','tblNetLink','Link Data','Occupancy & Storage',0,'PhaseFailure','Phase Failures','count','Number of signal phases that ended with vehicles still queued on the link.'),
 ('NETSIM Network','tblNetLink','Link Data','Occupancy & Storage',0,'LaneChanges','Lane Changes','count','Number of lane changes made on the link.');
INSERT INTO tblDataHead(DataGroup,"table",TableDes,DataPointGroup,Type,DataPoint,Name,NativeUnits,Defn) VALUES
 ('NETSIM Network','tblNetLane','Lane Data','A Group',0,'AvgQueue','Average Queue','veh','Average number of vehicles queued in the lane.'),
 ('NETSIM Network','tblNetLane','Lane Data','A Group',0,'MaxQueue','Maximum Queue','veh','Largest number of vehicles queued in the lane.');
INSERT INTO tblDataHead(DataGroup,"table",TableDes,DataPointGroup,Type,DataPoint,Name,NativeUnits,Defn) VALUES
 ('NETSIM Network','tblNetPerson','Person Data','A Group',0,'PersonMile','Person Miles','person-mi','Total distance traveled by all persons on the link.'),
 ('NETSIM Network','tblNetPerson','Person Data','A Group',0,'PersonTrips','Person Trips','person-trips','Number of person trips on the link.'),
 ('NETSIM Network','tblNetPerson','Person Data','A Group',0,'Delay','Person Delay','person-min','Total delay experienced by persons on the link.'),
 ('NETSIM Network','tblNetPerson','Person Data','A Group',0,'TravelTime','Person Travel Time','person-min','Total travel time of persons on the link.');
INSERT INTO tblDataHead(DataGroup,"table",TableDes,DataPointGroup,Type,DataPoint,Name,NativeUnits,Defn) VALUES
 ('NETSIM Network','tblNetMovement1','Movement Data','Volume & Speed',0,'VehMile','Vehicle Miles','veh-mi','Total distance traveled by all vehicles for the movement.'),
 ('NETSIM Network','tblNetMovement1','Movement Data','Volume & Speed',0,'VehTrips','Vehicle Trips','veh','Number of vehicle trips for the movement.'),
 ('NETSIM Network','tblNetMovement1','Movement Data','Volume & Speed',0,'Speed','Average Speed','mph','Average speed of vehicles for the movement.'),
 ('NETSIM Network','tblNetMovement1','Movement Data','Volume & Speed',0,'Stopspct','Percent Stops','%','Percentage of vehicles that stopped for the movement.');
INSERT INTO tblDataHead(DataGroup,"table",TableDes,DataPointGroup,Type,DataPoint,Name,NativeUnits,Defn) VALUES
 ('NETSIM Network','tblNetMovement2','Movement Data','Travel Time',0,'MoveTimeVehMin','Move Time Veh-Min','veh-min','Sum of moving time over all vehicles for the movement, in vehicle-minutes.'),
 ('NETSIM Network','tblNetMovement2','Movement Data','Travel Time',0,'DelayTimeVehMin','Delay Time Veh-Min','veh-min','Sum of delay over all vehicles for the movement, in vehicle-minutes.'),
 ('NETSIM Network','tblNetMovement2','Movement Data','Travel Time',0,'TotalTimeVehMin','Total Time Veh-Min','veh-min','Sum of total travel time over all vehicles for the movement, in vehicle-minutes.'),
 ('NETSIM Network','tblNetMovement2','Movement Data','Travel Time',0,'MoveTimeSecPVeh','Move Time Sec per Vehicle','s/veh','Average moving time per vehicle for the movement, in seconds.'),
 ('NETSIM Network','tblNetMovement2','Movement Data','Travel Time',0,'DelayTimeSecPVeh','Delay Time Sec per Vehicle','s/veh','Average delay per vehicle for the movement, in seconds.'),
 ('NETSIM Network','tblNetMovement2','Movement Data','Travel Time',0,'TotalTimeSecPVeh','Total Time Sec per Vehicle','s/veh','Average total travel time per vehicle for the movement, in seconds.'),
 ('NETSIM Network','tblNetMovement2','Movement Data','Travel Time',0,'MoveTimeMinPMile','Move Time Min per Mile','min/veh-mi','Average moving time for the movement per vehicle mile traveled, in minutes.'),
 ('NETSIM Network','tblNetMovement2','Movement Data','Travel Time',0,'DelayTimeMinPMile','Delay Time Min per Mile','min/veh-mi','Average delay for the movement per vehicle mile traveled, in minutes.'),
 ('NETSIM Network','tblNetMovement2','Movement Data','Travel Time',0,'TotalTimeMinPMile','Total Time Min per Mile','min/veh-mi','Average total travel time for the movement per vehicle mile traveled, in minutes.');
INSERT INTO tblDataHead(DataGroup,"table",TableDes,DataPointGroup,Type,DataPoint,Name,NativeUnits,Defn) VALUES
 ('NETSIM Network','tblNetMovement3','Movement Data','Queue & Stop',0,'QueueTimeVehMin','Queue Time Veh-Min','veh-min','Sum of time spent in queue over all vehicles for the movement, in vehicle-minutes.'),
 ('NETSIM Network','tblNetMovement3','Movement Data','Queue & Stop',0,'StopTimeVehMin','Stop Time Veh-Min','veh-min','Sum of stopped time over all vehicles for the movement, in vehicle-minutes.'),
 ('NETSIM Network','tblNetMovement3','Movement Data','Queue & Stop',0,'QueueTimeSecPVeh','Queue Time Sec per Vehicle','s/veh','Average time spent in queue per vehicle for the movement, in seconds.'),
 ('NETSIM Network','tblNetMovement3','Movement Data','Queue & Stop',0,'StopTimeSecPVeh','Stop Time Sec per Vehicle','s/veh','Average stopped time per vehicle for the movement, in seconds.'),
 ('NETSIM Network','tblNetMovement3','Movement Data','Queue & Stop',0,'QueueTimeMinPMile','Queue Time Min per Mile','min/veh-mi','Average time spent in queue for the movement per vehicle mile traveled, in minutes.'),
 ('NETSIM Network','tblNetMovement3','Movement Data','Queue & Stop',0,'StopTimeMinPMile','Stop Time Min per Mile','min/veh-mi','Average stopped time for the movement per vehicle mile traveled, in minutes.');
INSERT INTO tblDataHead(DataGroup,"table",TableDes,DataPointGroup,Type,DataPoint,Name,NativeUnits,Defn) VALUES
 ('NETSIM Network','tblNetMovement4','Movement Data','Control Delay',0,'ControlDelayVehMin','Control Delay Veh-Min','veh-min','Sum of control delay over all vehicles for the movement, in vehicle-minutes.'),
 ('NETSIM Network','tblNetMovement4','Movement Data','Control Delay',0,'ControlDelaySecPVeh','Control Delay Sec per Vehicle','s/veh','Average control delay per vehicle for the movement, in seconds.'),
 ('NETSIM Network','tblNetMovement4','Movement Data','Control Delay',0,'ControlDelayMinPMile','Control Delay Min per Mile','min/veh-mi','Average control delay for the movement per vehicle mile traveled, in minutes.');
INSERT INTO tblDataHead(DataGroup,"table",TableDes,DataPointGroup,Type,DataPoint,Name,NativeUnits,Defn) VALUES
 ('NETSIM Network','tblNetSection','Section Data','A Group',0,'VehMiles','Vehicle Miles','veh-mi','Total distance traveled by all vehicles in the section.'),
 ('NETSIM Network','tblNetSection','Section Data','A Group',0,'DelayTimeVehMin','Delay Time Veh-Min','veh-min','Sum of delay over all vehicles in the section, in vehicle-minutes.'),
 ('NETSIM Network','tblNetSection','Section Data','A Group',0,'TotalTimeVehMin','Total Time Veh-Min','veh-min','Sum of total travel time over all vehicles in the section, in vehicle-minutes.'),
 ('NETSIM Network','tblNetSection','Section Data','A Group',0,'AvgTravelT','Average Travel Time','s/veh','Average travel time per vehicle in the section.'),
 ('NETSIM Network','tblNetSection','Section Data','A Group',0,'AvgSpeed','Average Speed','mph','Average speed of vehicles in the section.'),
 ('NETSIM Network','tblNetSection','Section Data','A Group',0,'AvgStops','Average Stops','stops/veh','Average number of stops per vehicle in the section.'),
 ('NETSIM Network','tblNetSection','Section Data','A Group',0,'AvgContent','Average Content','veh','Average number of vehicles present in the section.'),
 ('NETSIM Network','tblNetSection','Section Data','A Group',0,'DelayTimeMinPMile','Delay Time Min per Mile','min/veh-mi','Average delay in the section per vehicle mile traveled, in minutes.'),
 ('NETSIM Network','tblNetSection','Section Data','A Group',0,'TotalTimeMinPMile','Total Time Min per Mile','min/veh-mi','Average total travel time in the section per vehicle mile traveled, in minutes.');
INSERT INTO tblDataHead(DataGroup,"table",TableDes,DataPointGroup,Type,DataPoint,Name,NativeUnits,Defn) VALUES
 ('NETSIM Network','tblNetsimNetwork','Network Data','Volume & Speed',0,'VehMiles','Vehicle Miles','veh-mi','Total distance traveled by all vehicles in the network.'),
 ('NETSIM Network','tblNetsimNetwork','Network Data','Volume & Speed',0,'VehTrips','Vehicle Trips','veh','Number of vehicle trips in the network.'),
 ('NETSIM Network','tblNetsimNetwork','Network Data','Move Time',0,'MoveTimeVehHr','Move Time Veh-Hr','veh-hr','Sum of moving time over all vehicles in the network, in vehicle-hours.'),
 ('NETSIM Network','tblNetsimNetwork','Network Data','Total Time',0,'TotalTimeVehHr','Total Time Veh-Hr','veh-hr','Sum of total travel time over all vehicles in the network, in vehicle-hours.'),
 ('NETSIM Network','tblNetsimNetwork','Network Data','Total Time',0,'TotalTimeMinPMile','Total Time Min per Mile','min/veh-mi','Average total travel time in the network per vehicle mile traveled, in minutes.'),
 ('NETSIM Network','tblNetsimNetwork','Network Data','Total Time',0,'TotalTimeMinPVeh','Total Time Min per Vehicle','min/veh','Average total travel time per vehicle in the network, in minutes.'),
 ('NETSIM Network','tblNetsimNetwork','Network Data','Total Time',0,'TotalTimeSecPVeh','Total Time Sec per Vehicle','s/veh','Average total travel time per vehicle in the network, in seconds.'),
 ('NETSIM Network','tblNetsimNetwork','Network Data','Total Time',0,'TotalTimeVehMin','Total Time Veh-Min','veh-min','Sum of total travel time over all vehicles in the network, in vehicle-minutes.'),
 ('NETSIM Network','tblNetsimNetwork','Network Data','Delay',0,'DelayTimeVehHr','Delay Time Veh-Hr','veh-hr','Sum of delay over all vehicles in the network, in vehicle-hours.'),
 ('NETSIM Network','tblNetsimNetwork','Network Data','Delay',0,'DelayTimeMinPMile','Delay Time Min per Mile','min/veh-mi','Average delay in the network per vehicle mile traveled, in minutes.'),
 ('NETSIM Network','tblNetsimNetwork','Network Data','Delay',0,'DelayTimeMinPVeh','Delay Time Min per Vehicle','min/veh','Average delay per vehicle in the network, in minutes.'),
 ('NETSIM Network','tblNetsimNetwork','Network Data','Delay',0,'DelayTimeSecPVeh','Delay Time Sec per Vehicle','s/veh','Average delay per vehicle in the network, in seconds.'),
 ('NETSIM Network','tblNetsimNetwork','Network Data','Delay',0,'DelayTimeVehMin','Delay Time Veh-Min','veh-min','Sum of delay over all vehicles in the network, in vehicle-minutes.'),
 ('NETSIM Network','tblNetsimNetwork','Network Data','Control Delay',0,'ControlDelayMinPVeh','Control Delay Min per Vehicle','min/veh','Average control delay per vehicle in the network, in minutes.'),
 ('NETSIM Network','tblNetsimNetwork','Network Data','Control Delay',0,'ControlDelaySecPVeh','Control Delay Sec per Vehicle','s/veh','Average control delay per vehicle in the network, in seconds.'),
 ('NETSIM Network','tblNetsimNetwork','Network Data','Control Delay',0,'ControlDelayVehHr','Control Delay Veh-Hr','veh-hr','Sum of control delay over all vehicles in the network, in vehicle-hours.'),
 ('NETSIM Network','tblNetsimNetwork','Network Data','Control Delay',0,'ControlDelayVehMin','Control Delay Veh-Min','veh-min','Sum of control delay over all vehicles in the network, in vehicle-minutes.'),
 ('NETSIM Network','tblNetsimNetwork','Network Data','Queue Delay',0,'QueueDelayMinPVeh','Queue Delay Min per Vehicle','min/veh','Average queue delay per vehicle in the network, in minutes.'),
 ('NETSIM Network','tblNetsimNetwork','Network Data','Queue Delay',0,'QueueDelayVehMin','Queue Delay Veh-Min','veh-min','Sum of queue delay over all vehicles in the network, in vehicle-minutes.'),
 ('NETSIM Network','tblNetsimNetwork','Network Data','Queue Delay',0,'QueueDelayVehHr','Queue Delay Veh-Hr','veh-hr','Sum of queue delay over all vehicles in the network, in vehicle-hours.'),
 ('NETSIM Network','tblNetsimNetwork','Network Data','Queue Delay',0,'QueueDelaySecPVeh','Queue Delay Sec per Vehicle','s/veh','Average queue delay per vehicle in the network, in seconds.'),
 ('NETSIM Network','tblNetsimNetwork','Network Data','Volume & Speed',0,'Stopspct','Percent Stops','%','Percentage of vehicles that stopped in the network.'),
 ('NETSIM Network','tblNetsimNetwork','Network Data','Volume & Speed',0,'Speed','Average Speed','mph','Average speed of vehicles in the network.'),
 ('NETSIM Network','tblNetsimNetwork','Network Data','Move Time',0,'MoveTimeVehMin','Move Time Veh-Min','veh-min','Sum of moving time over all vehicles in the network, in vehicle-minutes.'),
 ('NETSIM Network','tblNetsimNetwork','Network Data','Queue Time',0,'QueueTimeVehMin','Queue Time Veh-Min','veh-min','Sum of time spent in queue over all vehicles in the network, in vehicle-minutes.'),
 ('NETSIM Network','tblNetsimNetwork','Network Data','Queue Time',0,'QueueTimeVehHr','Queue Time Veh-Hr','veh-hr','Sum of time spent in queue over all vehicles in the network, in vehicle-hours.'),
 ('NETSIM Network','tblNetsimNetwork','Network Data','Stop Time',0,'StopTimeVehMin','Stop Time Veh-Min','veh-min','Sum of stopped time over all vehicles in the network, in vehicle-minutes.'),
 ('NETSIM Network','tblNetsimNetwork','Network Data','Stop Time',0,'StopTimeVehHr','Stop Time Veh-Hr','veh-hr','Sum of stopped time over all vehicles in the network, in vehicle-hours.'),
 ('NETSIM Network','tblNetsimNetwork','Network Data','Occupancy & Storage',0,'AvgOccupancy','Average Occupancy','veh','Average number of vehicles present in the network.'),
 ('NETSIM Network','tblNetsimNetwork','Network Data','Occupancy & Storage',0,'Storage','Storage Used','%','Share of the available queue storage used in the network.'),
 ('NETSIM Network','tblNetsimNetwork','Network Data','Occupancy & Storage',0,'PhaseFailure','Phase Failures','count','Number of signal phases that ended with vehicles still queued in the network.'),
 ('NETSIM Network','tblNetsimNetwork','Network Data','Occupancy & Storage',0,'LaneChanges','Lane Changes','count','Number of lane changes made in the network.'),
 ('NETSIM Network','tblNetsimNetwork','Network Data','Move Time',0,'MoveTimeSecPVeh','Move Time Sec per Vehicle','s/veh','Average moving time per vehicle in the network, in seconds.'),
 ('NETSIM Network','tblNetsimNetwork','Network Data','Stop Time',0,'StopTimeMinPVeh','Stop Time Min per Vehicle','min/veh','Average stopped time per vehicle in the network, in minutes.'),
 ('NETSIM Network','tblNetsimNetwork','Network Data','Queue Time',0,'QueueTimeMinPVeh','Queue Time Min per Vehicle','min/veh','Average time spent in queue per vehicle in the network, in minutes.'),
 ('NETSIM Network','tblNetsimNetwork','Network Data','Move Time',0,'MoveTimeMinPMile','Move Time Min per Mile','min/veh-mi','Average moving time in the network per vehicle mile traveled, in minutes.'),
 ('NETSIM Network','tblNetsimNetwork','Network Data','Control Delay',0,'ControlDelayMinPMile','Control Delay Min per Mile','min/veh-mi','Average control delay in the network per vehicle mile traveled, in minutes.'),
 ('NETSIM Network','tblNetsimNetwork','Network Data','Queue Delay',0,'QueueDelayMinPMile','Queue Delay Min per Mile','min/veh-mi','Average queue delay in the network per vehicle mile traveled, in minutes.'),
 ('NETSIM Network','tblNetsimNetwork','Network Data','Stop Time',0,'StopTimeMinPMile','Stop Time Min per Mile','min/veh-mi','Average stopped time in the network per vehicle mile traveled, in minutes.'),
 ('NETSIM Network','tblNetsimNetwork','Network Data','Queue Time',0,'QueueTimeMinPMile','Queue Time Min per Mile','min/veh-mi','Average time spent in queue in the network per vehicle mile traveled, in minutes.'),
 ('NETSIM Network','tblNetsimNetwork','Network Data','Move Time',0,'MoveTimeMinPVeh','Move Time Min per Vehicle','min/veh','Average moving time per vehicle in the network, in minutes.'),
 ('NETSIM Network','tblNetsimNetwork','Network Data','Stop Time',0,'StopTimeSecPVeh','Stop Time Sec per Vehicle','s/veh','Average stopped time per vehicle in the network, in seconds.'),
 ('NETSIM Network','tblNetsimNetwork','Network Data','Queue Time',0,'QueueTimeSecPVeh','Queue Time Sec per Vehicle','s/veh','Average time spent in queue per vehicle in the network, in seconds.');
INSERT INTO tblDataHead(DataGroup,"table",TableDes,DataPointGroup,Type,DataPoint,Name,NativeUnits,Defn) VALUES
 ('FRESIM Network','tblFreLink','Link Data','Volume & Speed',0,'VehIn','Vehicles In','veh','Number of vehicles that entered the link.'),
 ('FRESIM Network','tblFreLink','Link Data','Volume & Speed',0,'VehOut','Vehicles Out','veh','Number of vehicles that left the link.'),
 ('FRESIM Network','tblFreLink','Link Data','Content',0,'LaneChange','Lane Changes','count','Number of lane changes made on the link.'),
 ('FRESIM Network','tblFreLink','Link Data','Content',0,'CurrCont','Current Content','veh','Number of vehicles present on the link at the end of the interval.'),
 ('FRESIM Network','tblFreLink','Link Data','Content',0,'AvgCont','Average Content','veh','Average number of vehicles present on the link.'),
 ('FRESIM Network','tblFreLink','Link Data','Volume & Speed',0,'VehMiles','Vehicle Miles','veh-mi','Total distance traveled by all vehicles on the link.'),
 ('FRESIM Network','tblFreLink','Link Data','Volume & Speed',0,'VehMin','Vehicle Minutes','veh-min','Total time spent by all vehicles on the link, in vehicle-minutes.'),
 ('FRESIM Network','tblFreLink','Link Data','Move Time',0,'MoveTimeSecPVeh','Move Time Sec per Vehicle','s/veh','Average moving time per vehicle on the link, in seconds.'),
 ('FRESIM Network','tblFreLink','Link Data','Move Time',0,'MoveTimeMinPVeh','Move Time Min per Vehicle','min/veh','Average moving time per vehicle on the link, in minutes.'),
 ('FRESIM Network','tblFreLink','Link Data','Delay',0,'DelayTimeSecPVeh','Delay Time Sec per Vehicle','s/veh','Average delay per vehicle on the link, in seconds.'),
 ('FRESIM Network','tblFreLink','Link Data','Delay',0,'DelayTimeMinPVeh','Delay Time Min per Vehicle','min/veh','Average delay per vehicle on the link, in minutes.'),
 ('FRESIM Network','tblFreLink','Link Data','Delay',0,'DelayTimeMinPMile','Delay Time Min per Mile','min/veh-mi','Average delay on the link per vehicle mile traveled, in minutes.'),
 ('FRESIM Network','tblFreLink','Link Data','Total Time',0,'TotalTimeMinPMile','Total Time Min per Mile','min/veh-mi','Average total travel time on the link per vehicle mile traveled, in minutes.'),
 ('FRESIM Network','tblFreLink','Link Data','Total Time',0,'TotalTimeSecPVeh','Total Time Sec per Vehicle','s/veh','Average total travel time per vehicle on the link, in seconds.'),
 ('FRESIM Network','tblFreLink','Link Data','Total Time',0,'TotalTimeMinPVeh','Total Time Min per Vehicle','min/veh','Average total travel time per vehicle on the link, in minutes.'),
 ('FRESIM Network','tblFreLink','Link Data','Volume & Speed',0,'Volume','Volume','veh/hr','Hourly flow rate of vehicles on the link.'),
 ('FRESIM Network','tblFreLink','Link Data','Volume & Speed',0,'Density','Density','veh/mi','Average number of vehicles per mile on the link.'),
 ('FRESIM Network','tblFreLink','Link Data','Volume & Speed',0,'Speed','Average Speed','mph','Average speed of vehicles on the link.');
INSERT INTO tblDataHead(DataGroup,"table",TableDes,DataPointGroup,Type,DataPoint,Name,NativeUnits,Defn) VALUES
 ('FRESIM Network','tblFreLane','Lane Data','Volume & Speed',0,'VehIn','Vehicles In','veh','Number of vehicles that entered the lane.'),
 ('FRESIM Network','tblFreLane','Lane Data','Volume & Speed',0,'VehOut','Vehicles Out','veh','Number of vehicles that left the lane.'),
 ('FRESIM Network','tblFreLane','Lane Data','Volume & Speed',0,'CurrCont','Current Content','veh','Number of vehicles present in the lane at the end of the interval.'),
 ('FRESIM Network','tblFreLane','Lane Data','Volume & Speed',0,'VolVehPerHr','Volume','veh/hr','Hourly flow rate of vehicles in the lane.'),
 ('FRESIM Network','tblFreLane','Lane Data','Volume & Speed',0,'VolViolators','Violator Volume','veh/hr','Hourly flow rate of vehicles not allowed to use the lane.'),
 ('FRESIM Network','tblFreLane','Lane Data','Move Time',0,'MoveTimeSecPVeh','Move Time Sec per Vehicle','s/veh','Average moving time per vehicle in the lane, in seconds.'),
 ('FRESIM Network','tblFreLane','Lane Data','Move Time',0,'MoveTimeMinPVeh','Move Time Min per Vehicle','min/veh','Average moving time per vehicle in the lane, in minutes.'),
 ('FRESIM Network','tblFreLane','Lane Data','Move Time',0,'MoveTimeSecPPerson','Move Time Sec per Person','s/person','Average moving time per person in the lane, in seconds.'),
 ('FRESIM Network','tblFreLane','Lane Data','Move Time',0,'MoveTimeMinPPerson','Move Time Min per Person','min/person','Average moving time per person in the lane, in minutes.'),
 ('FRESIM Network','tblFreLane','Lane Data','Delay',0,'DelayTimeSecPVeh','Delay Time Sec per Vehicle','s/veh','Average delay per vehicle in the lane, in seconds.'),
 ('FRESIM Network','tblFreLane','Lane Data','Delay',0,'DelayTimeMinPVeh','Delay Time Min per Vehicle','min/veh','Average delay per vehicle in the lane, in minutes.'),
 ('FRESIM Network','tblFreLane','Lane Data','Delay',0,'DelayTimeSecPPerson','Delay Time Sec per Person','s/person','Average delay per person in the lane, in seconds.'),
 ('FRESIM Network','tblFreLane','Lane Data','Delay',0,'DelayTimeMinPPerson','Delay Time Min per Person','min/person','Average delay per person in the lane, in minutes.'),
 ('FRESIM Network','tblFreLane','Lane Data','Total Time',0,'TotalTimeSecPVeh','Total Time Sec per Vehicle','s/veh','Average total travel time per vehicle in the lane, in seconds.'),
 ('FRESIM Network','tblFreLane','Lane Data','Total Time',0,'TotalTimeMinPVeh','Total Time Min per Vehicle','min/veh','Average total travel time per vehicle in the lane, in minutes.'),
 ('FRESIM Network','tblFreLane','Lane Data','Total Time',0,'TotalTimeSecPPerson','Total Time Sec per Person','s/person','Average total travel time per person in the lane, in seconds.'),
 ('FRESIM Network','tblFreLane','Lane Data','Total Time',0,'TotalTimeMinPPerson','Total Time Min per Person','min/person','Average total travel time per person in the lane, in minutes.'),
 ('FRESIM Network','tblFreLane','Lane Data','Volume & Speed',0,'Speed','Average Speed','mph','Average speed of vehicles in the lane.');
INSERT INTO tblDataHead(DataGroup,"table",TableDes,DataPointGroup,Type,DataPoint,Name,NativeUnits,Defn) VALUES
 ('FRESIM Network','tblFresimNetwork','Network Data','A Group',0,'VehMiles','Vehicle Miles','veh-mi','Total distance traveled by all vehicles in the network.'),
 ('FRESIM Network','tblFresimNetwork','Network Data','A Group',0,'VehMins','Vehicle Minutes','veh-min','Total time spent by all vehicles in the network, in vehicle-minutes.'),
 ('FRESIM Network','tblFresimNetwork','Network Data','A Group',0,'MovingPerTotalTripTime','Move to Total Time Ratio','ratio','Moving time divided by total trip time in the network.'),
 ('FRESIM Network','tblFresimNetwork','Network Data','A Group',0,'AvgContent','Average Content','veh','Average number of vehicles present in the network.'),
 ('FRESIM Network','tblFresimNetwork','Network Data','A Group',0,'CurrContent','Current Content','veh','Number of vehicles present in the network at the end of the interval.'),
 ('FRESIM Network','tblFresimNetwork','Network Data','A Group',0,'Speed','Average Speed','mph','Average speed of vehicles in the network.'),
 ('FRESIM Network','tblFresimNetwork','Network Data','A Group',0,'TotalDelay','Total Delay','veh-min','Total delay of all vehicles in the network, in vehicle-minutes.'),
 ('FRESIM Network','tblFresimNetwork','Network Data','A Group',0,'TravelTimePerVehMile','Travel Time per Mile','min/veh-mi','Average travel time in the network per vehicle mile traveled, in minutes.'),
 ('FRESIM Network','tblFresimNetwork','Network Data','A Group',0,'DelayTimePerVehMile','Delay Time per Mile','min/veh-mi','Average delay in the network per vehicle mile traveled, in minutes.');
INSERT INTO tblDataHead(DataGroup,"table",TableDes,DataPointGroup,Type,DataPoint,Name,NativeUnits,Defn) VALUES
 ('Overall Network','tblNetwork','Network-wide Data','Volume & Speed',0,'TotalVehMile','Vehicle Miles','veh-mi','Total distance traveled by all vehicles in the whole network.'),
 ('Overall Network','tblNetwork','Network-wide Data','Move Time',0,'MoveTimeVehHr','Move Time Veh-Hr','veh-hr','Sum of moving time over all vehicles in the whole network, in vehicle-hours.'),
 ('Overall Network','tblNetwork','Network-wide Data','Move Time',0,'MoveTimeVehMin','Move Time Veh-Min','veh-min','Sum of moving time over all vehicles in the whole network, in vehicle-minutes.'),
 ('Overall Network','tblNetwork','Network-wide Data','Delay',0,'DelayTimeVehHr','Delay Time Veh-Hr','veh-hr','Sum of delay over all vehicles in the whole network, in vehicle-hours.'),
 ('Overall Network','tblNetwork','Network-wide Data','Delay',0,'DelayTimeVehMin','Delay Time Veh-Min','veh-min','Sum of delay over all vehicles in the whole network, in vehicle-minutes.'),
 ('Overall Network','tblNetwork','Network-wide Data','Total Time',0,'TotalTimeVehHr','Total Time Veh-Hr','veh-hr','Sum of total travel time over all vehicles in the whole network, in vehicle-hours.'),
 ('Overall Network','tblNetwork','Network-wide Data','Total Time',0,'TotalTimeVehMin','Total Time Veh-Min','veh-min','Sum of total travel time over all vehicles in the whole network, in vehicle-minutes.'),
 ('Overall Network','tblNetwork','Network-wide Data','Volume & Speed',0,'AvgSpeed','Average Speed','mph','Average speed of vehicles in the whole network.'),
 ('Overall Network','tblNetwork','Network-wide Data','Volume & Speed',0,'MovePerTotal','Move to Total Time Ratio','ratio','Moving time divided by total travel time in the whole network.'),
 ('Overall Network','tblNetwork','Network-wide Data','Delay',0,'DelayTimeMinPMile','Delay Time Min per Mile','min/veh-mi','Average delay in the whole network per vehicle mile traveled, in minutes.'),
 ('Overall Network','tblNetwork','Network-wide Data','Total Time',0,'TotalTimeMinPMile','Total Time Min per Mile','min/veh-mi','Average total travel time in the whole network per vehicle mile traveled, in minutes.');
COMMIT;
