' Builds an empty Jet database in the new logbook schema and copies an older logbook's data into
' it, one table at a time. MakeNewDB creates the file, its tables and its seed rows.
' SetupNewAdapters and SetupOldAdapters then point the shared module-level adapters at the new and
' old files. FillNewTable and FillOldTable load DataTables through those adapters, so this order
' of calls must come before any Convert function runs. The flight log copies its airport and
' aircraft type IDs unchanged, so the flight log, aircraft type and airport conversions insert
' marked filler rows to make new identity keys equal the old keys, then refill each table and
' delete the fillers.
Imports ADODB
Imports ADOX
Imports System.Data.OleDb
Imports PFLDatabaseConverter.DataClasses
Imports System.Math

Module CreateNewDatabase
    ''' <summary>
    ''' Holds only the most recently created command builder. Each builder attaches itself to the
    ''' adapter passed to it and generates that adapter's INSERT, UPDATE and DELETE commands from
    ''' its SELECT, so reassigning cb in the setup routines leaves earlier adapters configured.
    ''' </summary>
    Public cb As OleDbCommandBuilder

    ''' <summary>
    ''' Thirteen adapters for the new-format file. SetupNewAdapters gives each one its SELECT and
    ''' builder, and FillNewTable picks one by table name. The column order of each SELECT is what
    ''' the positional indexes and object arrays in the Convert functions rely on.
    ''' </summary>
    Public daAcftType As New OleDbDataAdapter
    Public daUserPref As New OleDbDataAdapter
    Public daICAO As New OleDbDataAdapter
    Public daFlightLog As New OleDbDataAdapter
    Public daAuxTime As New OleDbDataAdapter
    Public daFTimeType As New OleDbDataAdapter
    Public daAuxPresets As New OleDbDataAdapter
    Public daAuxToPreset As New OleDbDataAdapter
    Public daEventAcc As New OleDbDataAdapter
    Public daAcftTails As New OleDbDataAdapter
    Public daEventInfo As New OleDbDataAdapter
    Public daOPR As New OleDbDataAdapter
    Public daInitialTimes As New OleDbDataAdapter

    ''' <summary>
    ''' Adapters for the old-format file, set up by SetupOldAdapters and chosen by FillOldTable. The
    ''' conversion code reads through them and never calls Update on them.
    ''' </summary>
    Public daOldAcftType As New OleDbDataAdapter
    Public daOldAnnualTotals As New OleDbDataAdapter
    Public daOldUserPref As New OleDbDataAdapter
    Public daOldICAO As New OleDbDataAdapter
    Public daOldFlightLog As New OleDbDataAdapter
    Public daOldAuxTime As New OleDbDataAdapter
    Public daOldEventAcc As New OleDbDataAdapter
    Public daOldEventInfo As New OleDbDataAdapter
    Public daOldOPR As New OleDbDataAdapter
    Public daOldInitialTimes As New OleDbDataAdapter

    ''' <summary>
    ''' Creates PFL2.0.mdb in the given directory and builds the new schema in it. Returns True on
    ''' success, or False after a message box at the first failure. The file name is appended to
    ''' sDatabasePath as it stands, so the argument needs a trailing separator: "D:\Data\" gives
    ''' "D:\Data\PFL2.0.mdb", while "D:\Data" gives "D:\DataPFL2.0.mdb".
    ''' </summary>
    Function MakeNewDB(ByVal sDatabasePath As String) As Boolean
        Dim Cat As ADOX.Catalog = New ADOX.Catalog
        Dim Cmd As ADODB.Command
        Dim Cnx As ADODB.Connection
        Dim strCmd As String
        ' Set before each CREATE TABLE so the error message can name the table whose statement or
        ' seed row failed.
        Dim strTableName As String

        sDatabasePath += "PFL2.0.mdb"

        Try
            'Make sure this database doesn't already exist...delete if it does.

            If IO.File.Exists(sDatabasePath) Then
                ' A read-only attribute would make File.Delete throw, so attributes are reset
                ' first. An existing file is replaced, not reused.
                IO.File.SetAttributes(sDatabasePath, IO.FileAttributes.Normal)
                IO.File.Delete(sDatabasePath)
            End If

            Dim strDirectoryName As String = IO.Path.GetDirectoryName(sDatabasePath)

            ' DirectoryInfo.Create also makes any missing parent folders.
            Dim di As New IO.DirectoryInfo(strDirectoryName)
            If Not di.Exists Then di.Create()


            ' Engine Type 5 asks the Jet 4.0 provider for a database file in Jet 4 format.
            Dim strCreateSql = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & sDatabasePath & ";" & "Jet OLEDB:Engine Type=5"


            ' ADOX Catalog.Create writes an empty database file. The tables are added afterwards
            ' through a separate ADODB connection.
            Cat.Create(strCreateSql)

            Console.WriteLine("Database Created Successfully")

        Catch ex As Exception
            ' A failure at this stage returns before any table exists.
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Database Create Error")
            Return False
        Finally
            Cat = Nothing
        End Try


        Cmd = New ADODB.Command
        Cnx = New ADODB.Connection

        Try
            ' Opens the file just created. The path is wrapped in double quotes inside the
            ' connection string.
            Cnx.Open("Provider=""Microsoft.Jet.OLEDB.4.0"";Data Source=" & Chr(34) & sDatabasePath & Chr(34))

            Cmd.ActiveConnection = Cnx

            strTableName = "tblAcftType"
            ' The identity column starts at 1 and steps by 1, so in this fresh table the Nth
            ' inserted row gets ID N. The padding in ConverttblAcftType depends on that.
            strCmd = "CREATE TABLE tblAcftType (AcftTypeID int IDENTITY(1, 1)Primary " _
                       & "Key NOT NULL,Name nvarchar(10) NOT NULL,Wing smallint NOT NULL,Propulsion smallint NOT NULL,EngineNum smallint NOT NULL,SeatConfig smallint NOT NULL,LongName nvarchar(40) NULL,AcftMaker nvarchar(25) NULL,Heavy bit NULL,HiPerf bit NULL,Military bit NULL,Fighter bit NULL,SeatPref smallint NULL,Retractable bit NOT NULL)"
            Cmd.CommandText = strCmd
            Cmd.Execute()

            strTableName = "tblAcftTails"
            strCmd = "CREATE TABLE tblAcftTails (AcftTailID int IDENTITY(1, 1)Primary " _
                       & "Key NOT NULL,AcftTypeID int NOT NULL,TailNum nvarchar(12) NOT NULL,NoseNum nvarchar(12) NULL,DateLastFlown datetime NULL,DateMade datetime NULL)"
            Cmd.CommandText = strCmd
            Cmd.Execute()

            strTableName = "tblFlightLog"
            ' Spelled tblFLightLog here. Jet table names are not case-sensitive, so the adapters'
            ' tblFlightLog reaches the same table. The EventID identity starting at 1 is what lets
            ' ConverttblFlightLog reproduce the old EventIDs.
            strCmd = "CREATE TABLE tblFLightLog (EventID int IDENTITY(1, 1)Primary " _
                       & "Key NOT NULL,FltDate datetime NULL, intFrom int NULL, intTo int NULL, Tail " _
                       & "int NULL, intType int NULL, dOut datetime NULL, dOff datetime NULL, dOn datetime NULL," _
                       & " dIn datetime NULL, Commander " _
                       & "tinyint NULL, Crew ntext NULL, Notes ntext NULL, FltNum nvarchar(30) NULL)"
            Cmd.CommandText = strCmd
            Cmd.Execute()

            strTableName = "tblAuxPresets"
            strCmd = "CREATE TABLE tblAuxPresets (ID int IDENTITY(1, 1)Primary Key NOT NULL,Name nvarchar(25) NOT NULL, Notes ntext NULL)"
            Cmd.CommandText = strCmd
            Cmd.Execute()
            ' The seed rows give explicit IDs, which Jet accepts when inserting into an identity
            ' column.
            strCmd = "INSERT INTO tblAuxPresets (ID, Name, Notes) VALUES (1, 'Mil IFR', 'Standard military flight')"
            Cmd.CommandText = strCmd
            Cmd.Execute()
            strCmd = "INSERT INTO tblAuxPresets (ID, Name, Notes) VALUES (2, 'NVG', 'NVG flight')"
            Cmd.CommandText = strCmd
            Cmd.Execute()

            strTableName = "tblAuxToPreset"
            strCmd = "CREATE TABLE tblAuxToPreset (ID int IDENTITY(1, 1)Primary Key NOT NULL,PresetID int NOT NULL, SortOrder int NOT NULL, AuxID int NOT NULL)"
            Cmd.CommandText = strCmd
            Cmd.Execute()
            ' Preset 1 gets AuxIDs 1 to 7 at SortOrder 1 to 7. Rows 8 to 15 give preset 2 AuxIDs 1
            ' to 8 at SortOrder 1 to 8.
            strCmd = "INSERT INTO tblAuxToPreset (ID, PresetID, SortOrder, AuxID) VALUES (1, 1, 1, 1)"
            Cmd.CommandText = strCmd
            Cmd.Execute()
            strCmd = "INSERT INTO tblAuxToPreset (ID, PresetID, SortOrder, AuxID) VALUES (2, 1, 2, 2)"
            Cmd.CommandText = strCmd
            Cmd.Execute()
            strCmd = "INSERT INTO tblAuxToPreset (ID, PresetID, SortOrder, AuxID) VALUES (3, 1, 3, 3)"
            Cmd.CommandText = strCmd
            Cmd.Execute()
            strCmd = "INSERT INTO tblAuxToPreset (ID, PresetID, SortOrder, AuxID) VALUES (4, 1, 4, 4)"
            Cmd.CommandText = strCmd
            Cmd.Execute()
            strCmd = "INSERT INTO tblAuxToPreset (ID, PresetID, SortOrder, AuxID) VALUES (5, 1, 5, 5)"
            Cmd.CommandText = strCmd
            Cmd.Execute()
            strCmd = "INSERT INTO tblAuxToPreset (ID, PresetID, SortOrder, AuxID) VALUES (6, 1, 6, 6)"
            Cmd.CommandText = strCmd
            Cmd.Execute()
            strCmd = "INSERT INTO tblAuxToPreset (ID, PresetID, SortOrder, AuxID) VALUES (7, 1, 7, 7)"
            Cmd.CommandText = strCmd
            Cmd.Execute()
            strCmd = "INSERT INTO tblAuxToPreset (ID, PresetID, SortOrder, AuxID) VALUES (8, 2, 1, 1)"
            Cmd.CommandText = strCmd
            Cmd.Execute()
            strCmd = "INSERT INTO tblAuxToPreset (ID, PresetID, SortOrder, AuxID) VALUES (9, 2, 2, 2)"
            Cmd.CommandText = strCmd
            Cmd.Execute()
            strCmd = "INSERT INTO tblAuxToPreset (ID, PresetID, SortOrder, AuxID) VALUES (10, 2, 3, 3)"
            Cmd.CommandText = strCmd
            Cmd.Execute()
            strCmd = "INSERT INTO tblAuxToPreset (ID, PresetID, SortOrder, AuxID) VALUES (11, 2, 4, 4)"
            Cmd.CommandText = strCmd
            Cmd.Execute()
            strCmd = "INSERT INTO tblAuxToPreset (ID, PresetID, SortOrder, AuxID) VALUES (12, 2, 5, 5)"
            Cmd.CommandText = strCmd
            Cmd.Execute()
            strCmd = "INSERT INTO tblAuxToPreset (ID, PresetID, SortOrder, AuxID) VALUES (13, 2, 6, 6)"
            Cmd.CommandText = strCmd
            Cmd.Execute()
            strCmd = "INSERT INTO tblAuxToPreset (ID, PresetID, SortOrder, AuxID) VALUES (14, 2, 7, 7)"
            Cmd.CommandText = strCmd
            Cmd.Execute()
            strCmd = "INSERT INTO tblAuxToPreset (ID, PresetID, SortOrder, AuxID) VALUES (15, 2, 8, 8)"
            Cmd.CommandText = strCmd
            Cmd.Execute()

            strTableName = "tblAuxFlightTime"
            ' Holds one row per event and time type with an amount. ConverttblFlightLog fills it
            ' through AddUpdateAux.
            strCmd = "CREATE TABLE tblAuxFlightTime (ID int IDENTITY(1, 1)Primary Key NOT NULL," _
                      & "EventID int NOT NULL,TimeTypeID int NOT NULL,FlightTime int NOT NULL)"
            Cmd.CommandText = strCmd
            Cmd.Execute()

            strTableName = "tblFlightTimeType"
            strCmd = "CREATE TABLE tblFlightTimeType (ID int IDENTITY(1, 1)Primary Key NOT NULL,Name nvarchar(25) NOT NULL, SortOrder int NOT NULL, Concurrent bit NOT NULL)"
            Cmd.CommandText = strCmd
            Cmd.Execute()
            ' Seeds thirteen time types. IDs 1 to 5 get Concurrent 0 and IDs 6 to 13 get
            ' Concurrent 1, and SortOrder equals the ID. The quoted literals are converted by Jet
            ' to the bit and int columns. copyCustomTimeType later adds SortOrder 14 and 15.
            strCmd = "INSERT INTO tblFlightTimeType(ID, Name, Concurrent, SortOrder) VALUES (1, 'Primary', '0', '1')"
            Cmd.CommandText = strCmd
            Cmd.Execute()
            strCmd = "INSERT INTO tblFlightTimeType(ID, Name, Concurrent, SortOrder) VALUES (2, 'Secondary', '0', '2')"
            Cmd.CommandText = strCmd
            Cmd.Execute()
            strCmd = "INSERT INTO tblFlightTimeType(ID, Name, Concurrent, SortOrder) VALUES (3, 'Instructor', '0', '3')"
            Cmd.CommandText = strCmd
            Cmd.Execute()
            strCmd = "INSERT INTO tblFlightTimeType(ID, Name, Concurrent, SortOrder) VALUES (4, 'Evaluator', '0', '4')"
            Cmd.CommandText = strCmd
            Cmd.Execute()
            strCmd = "INSERT INTO tblFlightTimeType(ID, Name, Concurrent, SortOrder) VALUES (5, 'Other', '0', '5')"
            Cmd.CommandText = strCmd
            Cmd.Execute()
            strCmd = "INSERT INTO tblFlightTimeType(ID, Name, Concurrent, SortOrder) VALUES (6, 'Night', '1', '6')"
            Cmd.CommandText = strCmd
            Cmd.Execute()
            strCmd = "INSERT INTO tblFlightTimeType(ID, Name, Concurrent, SortOrder) VALUES (7, 'IFR', '1', '7')"
            Cmd.CommandText = strCmd
            Cmd.Execute()
            strCmd = "INSERT INTO tblFlightTimeType(ID, Name, Concurrent, SortOrder) VALUES (8, 'Dual Recvd', '1', '8')"
            Cmd.CommandText = strCmd
            Cmd.Execute()
            strCmd = "INSERT INTO tblFlightTimeType(ID, Name, Concurrent, SortOrder) VALUES (9, 'X Country', '1', '9')"
            Cmd.CommandText = strCmd
            Cmd.Execute()
            strCmd = "INSERT INTO tblFlightTimeType(ID, Name, Concurrent, SortOrder) VALUES (10, 'Solo', '1', '10')"
            Cmd.CommandText = strCmd
            Cmd.Execute()
            strCmd = "INSERT INTO tblFlightTimeType(ID, Name, Concurrent, SortOrder) VALUES (11, 'SimIFR', '1', '11')"
            Cmd.CommandText = strCmd
            Cmd.Execute()
            strCmd = "INSERT INTO tblFlightTimeType(ID, Name, Concurrent, SortOrder) VALUES (12, 'Formation', '1', '12')"
            Cmd.CommandText = strCmd
            Cmd.Execute()
            strCmd = "INSERT INTO tblFlightTimeType(ID, Name, Concurrent, SortOrder) VALUES (13, 'Simulator', '1', '13')"
            Cmd.CommandText = strCmd
            Cmd.Execute()

            strTableName = "tblEventAcc"
            strCmd = "CREATE TABLE tblEventAcc (EventAccID int IDENTITY(1, 1)Primary " _
                       & "Key NOT NULL,EventID int NOT NULL, EventInfoID int NOT NULL, NumAcc smallint NOT NULL, DayOrNt bit NOT NULL, Seat smallint NOT NULL)"
            Cmd.CommandText = strCmd
            Cmd.Execute()

            strTableName = "tblEventInfo"
            ' ConvertEventInfo copies old keys directly into EventInfoID.
            strCmd = "CREATE TABLE tblEventInfo (EventInfoID int IDENTITY(1, 1)Primary " _
                       & "Key NOT NULL,EventName nvarchar(20) NOT NULL, EventLongName nvarchar(50) NULL, EventTypeID int NOT NULL)"
            Cmd.CommandText = strCmd
            Cmd.Execute()

            strTableName = "tblICAO"
            ' ICAO is UNIQUE, so ConvertICAO gives each filler row a distinct numbered code.
            strCmd = "CREATE TABLE tblICAO (ICAOID int IDENTITY(1, 1)Primary Key NOT NULL,ICAO varchar(20) NOT NULL UNIQUE, DateLast datetime NULL, AirportName varchar(30) NULL, UTCSt smallint NULL, UTCDt smallint NULL, Lat varchar(25) NULL, Longitude varchar(25) NULL, City varchar(25) NULL, State varchar(25) NULL, Country varchar(25) NULL)"
            Cmd.CommandText = strCmd
            Cmd.Execute()

            strTableName = "tblUserPref"
            ' PrefName has no NOT NULL, so it can stay empty, as ConvertUserPref leaves it.
            strCmd = "CREATE TABLE tblUserPref (ID int IDENTITY(1, 1)Primary Key NOT NULL,PrefName nvarchar(35), PrefValue nvarchar(35) NOT NULL)"
            Cmd.CommandText = strCmd
            Cmd.Execute()

            strTableName = "tblInitialTimes"
            strCmd = "CREATE TABLE tblInitialTimes (ID int IDENTITY(1, 1)Primary " _
                       & "Key NOT NULL,AcftTypeID int NOT NULL, TimeTypeID int NOT NULL, CommandID int NOT NULL, AddForTotal bit NOT NULL, FlightTime int NOT NULL)"
            Cmd.CommandText = strCmd
            Cmd.Execute()

            strTableName = "tblOPRData"
            strCmd = "CREATE TABLE tblOPRData (ID int IDENTITY(1, 1)Primary " _
                       & "Key NOT NULL,EventID int NOT NULL, PAX int NOT NULL, Cargo int NOT NULL)"
            Cmd.CommandText = strCmd
            Cmd.Execute()

        Catch ex As Exception
            ' strTableName holds the last table started, so a failing seed INSERT is reported
            ' under the table it seeds.
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Initialize New Database Error in Table " & strTableName)
            Return False
        Finally
            ' Runs on both the success and failure paths, releasing the command and closing the
            ' ADODB connection before the OleDb adapters use the file.
            Cmd = Nothing

            Cat = Nothing

            ' close the connection
            Cnx.Close()

            ' set the connection to nothing
            Cnx = Nothing
        End Try
        ' Reached only when both stages succeed, since each catch returns False.
        Return True
    End Function


    ''' <summary>
    ''' Points each new-format adapter at sDatabasePath, which here is the full file path rather
    ''' than MakeNewDB's directory. Building commands and builders does not contact the database.
    ''' The shared connection stays closed until an adapter's Fill or Update opens it and closes it
    ''' again.
    ''' </summary>
    Public Sub SetupNewAdapters(ByVal sDatabasePath As String)

        ' One connection object is shared by all thirteen adapters set below.
        Dim Connector As OleDbConnection = New OleDbConnection
        Connector.ConnectionString =
               "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & sDatabasePath _
                & ";Jet OLEDB:Engine Type=5"

        Dim SQLCmd As New OleDbCommand
        Dim strTableName As String

        Try

            strTableName = "Aircaft"
            ' Column 0, AcftTypeID, becomes the autoincrement key in FillNewTable. The remaining
            ' order is the one ConverttblAcftType's object array follows.
            Dim mySQL = "SELECT AcftTypeID, Name, Wing, Propulsion, EngineNum, SeatConfig, LongName, AcftMaker, Heavy, HiPerf, Military, Fighter, SeatPref, Retractable " _
                 & " FROM tblAcftType "
            SQLCmd = New OleDbCommand(mySQL, Connector)
            daAcftType.SelectCommand = SQLCmd
            ' The builder derives its commands from this SELECT. Its UPDATE and DELETE need the
            ' primary key among the selected columns, which is the first column here.
            cb = New OleDbCommandBuilder(daAcftType)

            strTableName = "Flight Log"
            ' The ORDER BY only sets the order in which rows are read. Rows are matched by
            ' EventID, not by position.
            mySQL = "SELECT EventID, FltDate, intFrom, intTo, Tail, intType, dOut, dOff, dOn, dIn, Commander, Crew, Notes, FltNum" _
                 & " FROM tblFlightLog" _
                 & " ORDER BY FltDate, dOut ASC"
            SQLCmd = New OleDbCommand(mySQL, Connector)
            daFlightLog.SelectCommand = SQLCmd
            cb = New OleDbCommandBuilder(daFlightLog)

            strTableName = "User Pref"
            mySQL = "SELECT ID, PrefName, PrefValue" _
                 & " FROM tblUserPref "
            ' ConvertUserPref refills this adapter and then picks rows by ID.
            SQLCmd = New OleDbCommand(mySQL, Connector)
            daUserPref.SelectCommand = SQLCmd
            cb = New OleDbCommandBuilder(daUserPref)

            strTableName = "Time Type"
            mySQL = "SELECT ID, Name, SortOrder, Concurrent" _
                & " FROM tblFlightTimeType "
            SQLCmd = New OleDbCommand(mySQL, Connector)
            daFTimeType.SelectCommand = SQLCmd
            cb = New OleDbCommandBuilder(daFTimeType)

            strTableName = "Aux Presets"
            mySQL = "SELECT ID, Name, Notes" _
                & " FROM tblAuxPresets "
            SQLCmd = New OleDbCommand(mySQL, Connector)
            daAuxPresets.SelectCommand = SQLCmd
            cb = New OleDbCommandBuilder(daAuxPresets)

            strTableName = "Aux To Preset"
            mySQL = "SELECT ID, PresetID, SortOrder, AuxID" _
                  & " FROM tblAuxToPreset"
            SQLCmd = New OleDbCommand(mySQL, Connector)
            daAuxToPreset.SelectCommand = SQLCmd
            cb = New OleDbCommandBuilder(daAuxToPreset)

            strTableName = "Aux Time"
            ' daAuxTime is also the adapter SaveAuxFlightTime updates after every aux row is
            ' added.
            mySQL = "SELECT ID, EventID, TimeTypeID, FlightTime" _
                & " FROM tblAuxFlightTime "
            SQLCmd = New OleDbCommand(mySQL, Connector)
            daAuxTime.SelectCommand = SQLCmd
            cb = New OleDbCommandBuilder(daAuxTime)

            strTableName = "Events Accomplished"
            mySQL = "SELECT EventAccID, EventID, EventInfoID, NumAcc, DayOrNt, Seat" _
            & " FROM tblEventAcc "
            SQLCmd = New OleDbCommand(mySQL, Connector)
            daEventAcc.SelectCommand = SQLCmd
            cb = New OleDbCommandBuilder(daEventAcc)

            strTableName = "Event Info"
            mySQL = "SELECT EventInfoID, EventName, EventLongName, EventTypeID" _
             & " FROM tblEventInfo "
            SQLCmd = New OleDbCommand(mySQL, Connector)
            daEventInfo.SelectCommand = SQLCmd
            cb = New OleDbCommandBuilder(daEventInfo)

            strTableName = "OPR Info"
            mySQL = "SELECT ID, EventID, PAX , Cargo" _
             & " FROM tblOPRData "
            SQLCmd = New OleDbCommand(mySQL, Connector)
            daOPR.SelectCommand = SQLCmd
            cb = New OleDbCommandBuilder(daOPR)

            strTableName = "Aircraft Tails"

            ' ConverttblFlightLog searches this table by AcftTypeID and TailNum, and AddUpdateTail
            ' adds to it.
            mySQL = "SELECT AcftTailID, AcftTypeID, TailNum, NoseNum, DateLastFlown, DateMade " _
            & "FROM tblAcftTails "
            SQLCmd = New OleDbCommand(mySQL, Connector)
            daAcftTails.SelectCommand = SQLCmd
            cb = New OleDbCommandBuilder(daAcftTails)

            strTableName = "ICAO"
            ' The first four columns are the ones ConvertICAO sets. The rest stay unset for
            ' converted rows.
            mySQL = "SELECT ICAOID, ICAO, DateLast, AirportName, UTCSt, UTCDt, Lat, Longitude, City, State, Country" _
            & " FROM tblICAO "
            SQLCmd = New OleDbCommand(mySQL, Connector)
            daICAO.SelectCommand = SQLCmd
            cb = New OleDbCommandBuilder(daICAO)

            strTableName = "Initial Times"
            mySQL = "SELECT ID, AcftTypeID, TimeTypeID, CommandID, AddForTotal, FlightTime" _
            & " FROM tblInitialTimes "
            SQLCmd = New OleDbCommand(mySQL, Connector)
            daInitialTimes.SelectCommand = SQLCmd
            cb = New OleDbCommandBuilder(daInitialTimes)

        Catch ex As OleDbException
            ' Only OleDbException is caught. strTableName tells which adapter was being configured
            ' when it arose.
            MsgBox(ex.Message, MsgBoxStyle.Critical, strTableName + " DataAdapter Config Error")


        End Try

    End Sub


    ''' <summary>
    ''' Configures the old-format adapters the same way. Each column list fixes the positions from
    ''' which the Convert functions read old values.
    ''' </summary>
    Public Sub SetupOldAdapters(ByVal sDatabasePath As String)
        Dim Connector As OleDbConnection = New OleDbConnection
        Connector.ConnectionString =
              "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & sDatabasePath _
               & ";Jet OLEDB:Engine Type=5"
        Dim SQLCmd As New OleDbCommand

        Dim strTableName As String

        Try


            strTableName = "Aircaft"
            ' The old type keeps separate flags for multi-engine, turbine and turboprop, which
            ' ConverttblAcftType turns into EngineNum and Propulsion.
            Dim mySQL = "SELECT AcftTypeID, AcftTypeName, booHeavy, booMultiEngine, booTurbine, booHighPerformance, booTurboProp, booRetractable, booMilitary, booFighter, txtLongAcftName, txtActMaker, intSeatConfig " _
            & " FROM tblAcftType "
            SQLCmd = New OleDbCommand(mySQL, Connector)
            daOldAcftType.SelectCommand = SQLCmd
            cb = New OleDbCommandBuilder(daOldAcftType)

            ' The ORDER BY EventID in the query below hands rows to ConverttblFlightLog in
            ' ascending key order, which its gap padding requires.
            strTableName = "Flight Log"
            ' Night is selected twice, in Flight's place and in its own, so 11 and 12 are both
            ' Night and every other column sits at its LogDBinfoOld position. The reads in
            ' ConverttblFlightLog depend on this exact list.
            mySQL = "SELECT EventID, dteDate, intFrom, intTo, strTail, intType, dteOut, dteOff, dteOn, dteIn, Block, Night, Night, IFR, booCommander, memCrew, Notes, booDeadhead, booSIC, txtFlightNumber, Sim, Training" _
            & " FROM tblFlightLogPPC " _
            & "ORDER BY EventID"
            SQLCmd = New OleDbCommand(mySQL, Connector)
            daOldFlightLog.SelectCommand = SQLCmd
            cb = New OleDbCommandBuilder(daOldFlightLog)

            strTableName = "User Pref"
            ' ConvertUserPref splits these rows into ranges by numeric PrefID.
            mySQL = "SELECT PrefID, PrefText" _
                 & " FROM tblUserPref "
            SQLCmd = New OleDbCommand(mySQL, Connector)
            daOldUserPref.SelectCommand = SQLCmd
            cb = New OleDbCommandBuilder(daOldUserPref)

            strTableName = "Aux Time"
            ' Each old row holds one column per time type. ConverttblFlightLog reads indexes 2 to
            ' 14 of this list, from dblXCountry to dblCustom02, and turns each positive value into
            ' its own tblAuxFlightTime row.
            mySQL = "SELECT AuxFlightTimeID, EventID, dblXCountry, dblSolo, dblFormation, dblEvaluatorTime, dblIPTime, " _
                & " dblPrimaryTime, dblSecondaryTime, dblSimIFR, dblDualReceived, " _
                & " dblSimular, dblOtherTime, dblCustom01, dblCustom02" _
            & " FROM tblAuxFLightTime "
            SQLCmd = New OleDbCommand(mySQL, Connector)
            daOldAuxTime.SelectCommand = SQLCmd
            cb = New OleDbCommandBuilder(daOldAuxTime)

            strTableName = "Events Accomplished"
            ' ConvertEvents copies these first five columns into the new table by position, so
            ' EvenAccID lands in EventAccID and LogEventID in EventID.
            mySQL = "SELECT EvenAccID, LogEventID, EventInfoID, NumAcc, DayOrNt, Seat " _
             & "FROM tblEventAcc "
            SQLCmd = New OleDbCommand(mySQL, Connector)
            daOldEventAcc.SelectCommand = SQLCmd
            cb = New OleDbCommandBuilder(daOldEventAcc)

            strTableName = "Event Info"
            mySQL = "SELECT EventInfoID, EventName, LongName, EventType " _
             & "FROM tblEventInfo "
            SQLCmd = New OleDbCommand(mySQL, Connector)
            daOldEventInfo.SelectCommand = SQLCmd
            cb = New OleDbCommandBuilder(daOldEventInfo)

            strTableName = "OPR Info"
            ' ConvertOPRData copies these four columns by position into ID, EventID, PAX and
            ' Cargo.
            mySQL = "SELECT OPRInfoID, EventID, dblPAX , dblCargo" _
             & " FROM tblOPRData "
            SQLCmd = New OleDbCommand(mySQL, Connector)
            daOldOPR.SelectCommand = SQLCmd
            cb = New OleDbCommandBuilder(daOldOPR)

            strTableName = "ICAO"
            ' LatLong is selected, but ConvertICAO copies only the first four columns.
            mySQL = "SELECT ICAOID, ICAO, DateLast, AirportName, LatLong" _
             & " FROM tblICAO "
            SQLCmd = New OleDbCommand(mySQL, Connector)
            daOldICAO.SelectCommand = SQLCmd
            cb = New OleDbCommandBuilder(daOldICAO)

            strTableName = "Initial Times"
            ' Columns 3 to 22 are SubCat1 to SubCat20 and 23 is CheckArray, and
            ' ConvertInitialTimes reads them by their AnnTotDBinfo positions.
            mySQL = "SELECT AnnTotalID, intYear, dblYTDTotals, SubCat1, SubCat2, SubCat3, SubCat4, SubCat5, SubCat6, SubCat7, SubCat8, SubCat9, SubCat10, SubCat11, SubCat12, SubCat13, SubCat14, SubCat15, SubCat16, SubCat17, SubCat18, SubCat19, SubCat20, CheckArray " _
             & " FROM tblAnnualTotals "
            SQLCmd = New OleDbCommand(mySQL, Connector)
            ' Stored in daOldAnnualTotals, which FillOldTable serves under the name
            ' tblAnnualTotals.
            daOldAnnualTotals.SelectCommand = SQLCmd
            cb = New OleDbCommandBuilder(daOldAnnualTotals)

        Catch ex As OleDbException
            MsgBox(ex.Message, MsgBoxStyle.Critical, strTableName + " DataAdapter Config Error")

        End Try
    End Sub


    ''' <summary>
    ''' Fills dt from the new file through the adapter chosen by sTableName and gives dt that name.
    ''' FillSchema brings column types, constraints and the key from the source. Column 0 is then
    ''' made the primary key and autoincrements with seed 1 and step 1, so in an empty table rows
    ''' loaded with Nothing there get local keys 1, 2, 3 and so on, the same sequence as a fresh Jet
    ''' identity column.
    ''' </summary>
    Public Sub FillNewTable(ByRef dt As DataTable, ByVal intRetVal As Integer, ByVal sTableName As String)
        Dim da As OleDbDataAdapter
        Dim PriKey(0) As DataColumn
        Select Case sTableName
            Case "tblFlightLog"
                da = daFlightLog
                dt.TableName = sTableName
            Case "tblAcftType"
                da = daAcftType
                dt.TableName = sTableName
            Case "tblUserPref"
                da = daUserPref
                dt.TableName = sTableName
            Case "tblAuxFlightTime"
                da = daAuxTime
                dt.TableName = sTableName
            Case "tblFlightTimeType"
                da = daFTimeType
                dt.TableName = sTableName
            Case "tblAuxPresets"
                da = daAuxPresets
                dt.TableName = sTableName
            Case "tblAuxToPreset"
                da = daAuxToPreset
                dt.TableName = sTableName
            Case "tblEventAcc"
                da = daEventAcc
                dt.TableName = sTableName
            Case "tblICAO"
                da = daICAO
                dt.TableName = sTableName
            Case "tblAcftTails"
                da = daAcftTails
                dt.TableName = sTableName
            Case "tblEventInfo"
                da = daEventInfo
                dt.TableName = sTableName
            Case "tblOPRData"
                da = daOPR
                dt.TableName = sTableName
            Case "tblInitialTimes"
                da = daInitialTimes
                dt.TableName = sTableName
        End Select


        Try

            ' Filled rows arrive Unchanged, so a later Update sends only the rows the conversion
            ' adds, changes or deletes.
            da.AcceptChangesDuringFill = True
            da.FillSchema(dt, SchemaType.Source)

            ' Treats the first column as the key, which holds for every SELECT in
            ' SetupNewAdapters.
            PriKey(0) = dt.Columns(0)

            PriKey(0).AutoIncrement = True


            PriKey(0).AutoIncrementSeed = 1
            PriKey(0).AutoIncrementStep = 1

            ' The primary key also lets LoadDataRow find an existing row when the key slot of its
            ' array is filled.
            dt.PrimaryKey = PriKey

            intRetVal = da.Fill(dt)

        Catch ex As OleDbException
            MsgBox(ex.Message, MsgBoxStyle.Critical, dt.TableName + "Fill Error")
        End Try
    End Sub


    ''' <summary>
    ''' Fills dt from the old file through the adapter for sTableName. Unlike FillNewTable, it makes
    ''' no key or autoincrement changes. The old aux time case is spelled tblAuxFLightTime, and
    ''' callers must pass that exact text.
    ''' </summary>
    Public Sub FillOldTable(ByRef dt As DataTable, ByVal intRetVal As Integer, ByVal sTableName As String)

        Dim da As OleDbDataAdapter

        Select Case sTableName
            Case "tblAcftType"
                da = daOldAcftType
                dt.TableName = sTableName
            Case "tblAnnualTotals"
                da = daOldAnnualTotals
                dt.TableName = sTableName
            Case "tblAuxFLightTime"
                da = daOldAuxTime
                dt.TableName = sTableName
            Case "tblEventAcc"
                da = daOldEventAcc
                dt.TableName = sTableName
            Case "tblEventInfo"
                da = daOldEventInfo
                dt.TableName = sTableName
            Case "tblFlightLogPPC"
                da = daOldFlightLog
                dt.TableName = sTableName
            Case "tblICAO"
                da = daOldICAO
                dt.TableName = sTableName
            Case "tblOPRData"
                da = daOldOPR
                dt.TableName = sTableName
            Case "tblUserPref"
                da = daOldUserPref
                dt.TableName = sTableName
        End Select

        Try

            da.AcceptChangesDuringFill = True
            da.FillSchema(dt, SchemaType.Source)



            intRetVal = da.Fill(dt)

        Catch ex As OleDbException

            MsgBox(ex.Message, MsgBoxStyle.Critical, dt.TableName + "Fill Error")

        End Try

    End Sub


    ''' <summary>
    ''' Turns a field value into an Integer, giving 0 for DBNull and for blank or whitespace-only
    ''' text. Otherwise CType rounds the way VB does: 3.6 becomes 4, 2.5 becomes 2, and the string
    ''' "42" becomes 42.
    ''' </summary>
    Public Function MakeInt(ByVal varVariant As Object) As Integer
        'Purpose: Null safe conversion to integer

        If IsDBNull(varVariant) Then
            Return 0
        ElseIf Trim(varVariant) = "" Then
            Return 0
        End If
        Try
            Return CType(varVariant, Integer)
        Catch ex As Exception
            Return 2
        End Try
    End Function


    ''' <summary>
    ''' Copies old flight rows into dtNew, reproducing each old EventID as the new key, resolving
    ''' tail text to tblAcftTails keys, and moving Night, IFR and the old per-column aux times into
    ''' tblAuxFlightTime rows. Tails and aux rows are saved as they are created. Flights are saved
    ''' once at the end, after which the filler rows are deleted. Returns False after a message box
    ''' if conversion or the first save fails. Errors while removing fillers produce no message, and
    ''' True is still returned.
    ''' </summary>
    Public Function ConverttblFlightLog(ByVal dtOld As DataTable, ByVal dtNew As DataTable, ByRef sb As StatusBar) As Boolean

        Dim intRetVal As Integer
        ' objRow follows the new flight log column order and is reused from row to row. No slot is
        ' ever set for EventID, so LoadDataRow lets the autoincrement key supply it.
        Dim objRow(13) As Object
        Dim RowC As DataRow

        'set up other tables
        Dim dtAcftTails As New DataTable
        Dim dtAuxTime As New DataTable
        Dim dtOldAuxTime As New DataTable
        ' These tables are filled from both files here, so both setup routines must already have
        ' run.
        FillNewTable(dtAcftTails, intRetVal, "tblAcftTails")

        FillNewTable(dtAuxTime, intRetVal, "tblAuxFlightTime")
        FillOldTable(dtOldAuxTime, intRetVal, "tblAuxFLightTime")

        ' The key the next loaded row will receive. It starts at 1 to match FillNewTable's seed
        ' when dtNew starts empty.
        Dim ctr As Integer = 1

        ' BeginLoadData suspends notifications, index upkeep and constraints while rows load.
        ' AcceptChanges first marks any earlier rows Unchanged so Update will not send them again.
        dtNew.BeginLoadData()
        dtNew.AcceptChanges()

        Try
            Dim cnt As Integer = 1
            Dim cnt1 As Integer = dtOld.Rows.Count

            For Each RowO As DataRow In dtOld.Rows

                ' Gap padding: for old IDs 1, 2 and 5, rows 1 and 2 load normally, then two
                ' fillers take keys 3 and 4, and the real row takes key 5. Fillers carry the
                ' marker in Crew; their other columns keep whatever the array still holds from the
                ' previous flight.
                If ctr < RowO(LogDBinfoOld.EventID) Then
                    For tempCtr As Integer = ctr To RowO(LogDBinfoOld.EventID) - 1
                        objRow(LogDBInfo.Crew) = "DELETEMETSE"
                        RowC = dtNew.LoadDataRow(objRow, False)
                        ctr += 1
                    Next
                End If
                ' From, To and aircraft type IDs are copied unchanged. They stay valid because the
                ' airport and aircraft type conversions keep the old keys.
                objRow(LogDBInfo.FltDate) = RowO(LogDBinfoOld.dteDate)
                objRow(LogDBInfo.intFrom) = RowO(LogDBinfoOld.intFrom)
                objRow(LogDBInfo.intTo) = RowO(LogDBinfoOld.intTo)
                objRow(LogDBInfo.intType) = RowO(LogDBinfoOld.intType)

                'PROBLEM WHICH OTHERS CAUSED...MOVED FOR AIRCRAFT TAILS

                Dim FlightAcftType As New AcftType
                FlightAcftType.id = CInt(objRow(LogDBInfo.intType))

                ' The view keeps only tails of this aircraft type and sorts them by TailNum, so
                ' Find can search on tail text. The same tail text under another type counts as a
                ' different tail. The view is rebuilt for each flight, so tails added by earlier
                ' flights are found.
                Dim rowView As DataView = _
                    New DataView(dtAcftTails, "AcftTypeID = " & CStr(FlightAcftType.id), _
                    "TailNum", DataViewRowState.CurrentRows)
                Dim iFind As Integer = rowView.Find(RowO(LogDBinfoOld.strTail))
                Dim myAc As New Acft
                ' When the tail is not found, AddUpdateTail adds it with this flight's date as its
                ' last-flown date, saves it at once and returns it with its key. An id of -1 lets
                ' that key be generated.
                If iFind = -1 Then
                    myAc.TailNum = CStr(RowO(LogDBinfoOld.strTail))
                    myAc.AcftTypeID = FlightAcftType.id
                    myAc.id = -1
                    myAc = AddUpdateTail(myAc, dtAcftTails, CDate(objRow(LogDBInfo.FltDate)))
                Else
                    ' iFind is a position in the view, so the key is read from the underlying row.
                    myAc.id = CInt(rowView(iFind).Row(dbTailInfo.AcftTailID))
                End If

                objRow(LogDBInfo.Tail) = myAc.id

                'END PROBLEM

                objRow(LogDBInfo.dOut) = RowO(LogDBinfoOld.dteOut)
                objRow(LogDBInfo.dOff) = RowO(LogDBinfoOld.dteOff)
                objRow(LogDBInfo.dOn) = RowO(LogDBinfoOld.dteOn)
                objRow(LogDBInfo.dIn) = RowO(LogDBinfoOld.dteIn)
                objRow(LogDBInfo.Crew) = RowO(LogDBinfoOld.memCrew)
                objRow(LogDBInfo.Notes) = RowO(LogDBinfoOld.Notes)
                ' The arguments are commander, SIC and deadhead, in the order of cmdConvert's
                ' precedence.
                objRow(LogDBInfo.Commander) = cmdConvert(RowO(LogDBinfoOld.booCommander), RowO(LogDBinfoOld.booSIC), RowO(LogDBinfoOld.booDeadhead))
                objRow(LogDBInfo.FltNum) = RowO(LogDBinfoOld.txtFlightNumber)

                ' With no key supplied and fAcceptChanges False, the row is added in the Added
                ' state so Update will insert it. RowC returns the row with its generated EventID.
                RowC = dtNew.LoadDataRow(objRow, False)
                ctr += 1

                'PROBLEM WHICH OTHERS CAUSED...MOVED FOR AUX FLIGHT TIME


                Dim NewEventID As Integer = MakeInt(RowC(LogDBInfo.EventID))
                ' NewEventID equals the old EventID because of the padding, which is why it can
                ' also be used below to select this flight's rows in the old aux table.
                Dim rowViewAux As DataView = _
                    New DataView(dtAuxTime, "EventID = " & CStr(NewEventID), _
                    "TimeTypeID", DataViewRowState.CurrentRows)
                ' Night and IFR come from the old flight row itself, not from the old aux table.
                ' They map to tblFlightTimeType IDs 6 and 7.
                Dim intFind As Integer = rowViewAux.Find(NewAuxTime.Night)
                ' att is reused for every time type. AddUpdateAux reads only att.id, so Name and
                ' Concurrent keep their Night or IFR values without effect.
                Dim att As New AuxTimeType
                att.id = NewAuxTime.Night
                att.Concurrent = True
                att.Name = "Night"
                ' A row is added only when the value is above zero after MakeInt. A Night value of
                ' 1.5 rounds to 2 and is stored as 2.
                If MakeInt(RowO(LogDBinfoOld.Night)) > 0 Then AddUpdateAux(intFind, NewEventID, att, RowO(LogDBinfoOld.Night), dtAuxTime)
                intFind = rowViewAux.Find(NewAuxTime.IFR)
                att.id = NewAuxTime.IFR
                att.Name = "IFR"
                If MakeInt(RowO(LogDBinfoOld.IFR)) > 0 Then AddUpdateAux(intFind, NewEventID, att, RowO(LogDBinfoOld.IFR), dtAuxTime)
                ' cnt counts the old rows converted so far; cnt1 is their total.
                sb.Text = "Converting record " & CStr(cnt) & " of " & CStr(cnt1) & " from Flight Log Table."
                cnt += 1

                ' Selects the old aux rows whose EventID matches. This relies on the key equality
                ' the padding produces.
                Dim rowView2 As DataView = New DataView(dtOldAuxTime, _
                    "EventID = " & CStr(NewEventID), "AuxFlightTimeID", DataViewRowState.CurrentRows)

                ' Runs once per matching old aux row, from the last to the first. Several old rows
                ' for one event would each add their own set of rows.
                For ctr1 As Integer = rowView2.Count - 1 To 0 Step -1

                    ' Setting intFind to -1 makes each value below a new row, even when the event
                    ' already has a row of that time type.
                    intFind = -1
                    att.id = NewAuxTime.XCountry ' dblXCountry

                    ' Index 2 is dblXCountry in SetupOldAdapters' list, and indexes 3 to 14 follow
                    ' that list in order, as the trailing notes name them.
                    If MakeInt(rowView2(ctr1).Row(2)) > 0 Then _
                        AddUpdateAux(intFind, NewEventID, att, rowView2(ctr1).Row(2), dtAuxTime)

                    att.id = NewAuxTime.Solo ' dblSolo

                    If MakeInt(rowView2(ctr1).Row(3)) > 0 Then _
                        AddUpdateAux(intFind, NewEventID, att, rowView2(ctr1).Row(3), dtAuxTime)


                    att.id = NewAuxTime.Formation ' dblFormation

                    If MakeInt(rowView2(ctr1).Row(4)) > 0 Then _
                        AddUpdateAux(intFind, NewEventID, att, rowView2(ctr1).Row(4), dtAuxTime)


                    att.id = NewAuxTime.Evaluator ' dblEvaluatorTime

                    If MakeInt(rowView2(ctr1).Row(5)) > 0 Then _
                        AddUpdateAux(intFind, NewEventID, att, rowView2(ctr1).Row(5), dtAuxTime)


                    att.id = NewAuxTime.Instructor ' dblIPTime

                    If MakeInt(rowView2(ctr1).Row(6)) > 0 Then _
                        AddUpdateAux(intFind, NewEventID, att, rowView2(ctr1).Row(6), dtAuxTime)


                    att.id = NewAuxTime.Primary ' dblPrimaryTime

                    If MakeInt(rowView2(ctr1).Row(7)) > 0 Then _
                        AddUpdateAux(intFind, NewEventID, att, rowView2(ctr1).Row(7), dtAuxTime)


                    att.id = NewAuxTime.Secondary ' dblSecondaryTime

                    If MakeInt(rowView2(ctr1).Row(8)) > 0 Then _
                        AddUpdateAux(intFind, NewEventID, att, rowView2(ctr1).Row(8), dtAuxTime)


                    att.id = NewAuxTime.SimIFR ' dblSimIFR

                    If MakeInt(rowView2(ctr1).Row(9)) > 0 Then _
                    AddUpdateAux(intFind, NewEventID, att, rowView2(ctr1).Row(9), dtAuxTime)


                    att.id = NewAuxTime.DualR ' dblDualReceived

                    If MakeInt(rowView2(ctr1).Row(10)) > 0 Then _
                        AddUpdateAux(intFind, NewEventID, att, rowView2(ctr1).Row(10), dtAuxTime)


                    att.id = NewAuxTime.Simulator ' dblSimular

                    If MakeInt(rowView2(ctr1).Row(11)) > 0 Then _
                        AddUpdateAux(intFind, NewEventID, att, rowView2(ctr1).Row(11), dtAuxTime)


                    att.id = NewAuxTime.Other ' dblOtherTime

                    If MakeInt(rowView2(ctr1).Row(12)) > 0 Then _
                        AddUpdateAux(intFind, NewEventID, att, rowView2(ctr1).Row(12), dtAuxTime)


                    att.id = NewAuxTime.Cust01 ' dblCustom01

                    If MakeInt(rowView2(ctr1).Row(13)) > 0 Then _
                        AddUpdateAux(intFind, NewEventID, att, rowView2(ctr1).Row(13), dtAuxTime)


                    att.id = NewAuxTime.Cust02 ' dblCustom02

                    If MakeInt(rowView2(ctr1).Row(14)) > 0 Then _
                        AddUpdateAux(intFind, NewEventID, att, rowView2(ctr1).Row(14), dtAuxTime)

                Next

            Next

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Convert FlightLog row Error")
            Return False
        End Try

        ' Flights reach the file in one Update. The builder issues one INSERT per added row,
        ' fillers included.
        dtNew.EndLoadData()

        Try
            daFlightLog.Update(dtNew)
        Catch ex As OleDbException
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Save FlightLog table Error")
            Return False
        End Try

        Try
            ' Clearing and refilling leaves rows with the keys stored in the file, all Unchanged,
            ' so the deletes below become DELETE commands for the fillers alone.
            dtNew.Rows.Clear()
            daFlightLog.Fill(dtNew)
            Dim view As DataView = New DataView(dtNew)
            view.Sort = "Crew"
            Dim rowFilter As String = "(Crew = 'DELETEMETSE')"
            view.RowFilter = rowFilter
            ' Deleting from the last match down keeps the lower view indexes valid as deleted rows
            ' leave the filtered view.
            For i As Integer = view.Count - 1 To 0 Step -1

                view.Delete(i)

            Next
            view.Dispose()
            dtNew.EndLoadData()

            ' Sends the DELETE commands for the marked rows.
            daFlightLog.Update(dtNew)

        Catch ex As Exception
        End Try

        Return True

    End Function

    ''' <summary>
    ''' Copies old aircraft types with key padding, turning the old flags into engine count,
    ''' propulsion and seat configuration, and asking the user for the engine count of each
    ''' multi-engine type. Saves, refills and deletes the fillers by their LongName marker. Returns
    ''' False after a message box at any stage that fails.
    ''' </summary>
    Public Function ConverttblAcftType(ByVal dtOld As DataTable, ByVal dtNew As DataTable) As Boolean

        Dim InptBox As String
        Dim intSeatConfig As Integer
        Dim objRow(13) As Object
        Dim RowC As DataRow


        dtNew.BeginLoadData()
        dtNew.AcceptChanges()

        Try

            ' Tracks the key the next loaded row gets, as in ConverttblFlightLog.
            Dim ctr As Integer = 1
            For Each RowO As DataRow In dtOld.Rows

                ' This is the same key-preserving padding as in the flight log. Filler rows must
                ' satisfy every NOT NULL column, so each gets the made-up Name "DTSE" plus its
                ' number and carries the marker in LongName, which the cleanup below deletes by.
                If ctr < RowO(AcftdbInfoOld.AcftTypeID) Then
                    For tempctr As Integer = ctr To RowO(AcftdbInfoOld.AcftTypeID) - 1
                        objRow(AcftdbInfo.AcftMaker) = "DELETEMETSE"
                        objRow(AcftdbInfo.EngineNum) = 1
                        objRow(AcftdbInfo.Fighter) = True
                        objRow(AcftdbInfo.Heavy) = True
                        objRow(AcftdbInfo.HiPerf) = True
                        objRow(AcftdbInfo.LongName) = "DELETEMETSE"
                        objRow(AcftdbInfo.Military) = True
                        objRow(AcftdbInfo.Name) = "DTSE" & CStr(ctr)
                        objRow(AcftdbInfo.Propulsion) = PropType.Jet
                        objRow(AcftdbInfo.Retractable) = True
                        objRow(AcftdbInfo.SeatPref) = 1
                        objRow(AcftdbInfo.SeatConfig) = 1
                        objRow(AcftdbInfo.Wing) = AcftType.WingType.Fixed
                        RowC = dtNew.LoadDataRow(objRow, False)
                        ctr += 1
                    Next
                End If

                objRow(AcftdbInfo.AcftMaker) = RowO(AcftdbInfoOld.txtActMaker)
                ' A multi-engine type prompts with a default of 2. An empty reply, which Cancel
                ' also gives, becomes 0 engines through MakeInt.
                If RowO(AcftdbInfoOld.booMultiEngine) Then
                    InptBox = InputBox("How many engines does " & RowO(AcftdbInfoOld.AcftTypeName) & " have?", _
                                       "Enter Number of Engines", "2")
                    objRow(AcftdbInfo.EngineNum) = MakeInt(InptBox)
                Else
                    objRow(AcftdbInfo.EngineNum) = 1
                End If
                objRow(AcftdbInfo.Fighter) = RowO(AcftdbInfoOld.booFighter)
                objRow(AcftdbInfo.Heavy) = RowO(AcftdbInfoOld.booHeavy)
                objRow(AcftdbInfo.HiPerf) = RowO(AcftdbInfoOld.booHighPerformance)
                objRow(AcftdbInfo.LongName) = RowO(AcftdbInfoOld.txtLongAcftName)
                objRow(AcftdbInfo.Military) = RowO(AcftdbInfoOld.booMilitary)
                objRow(AcftdbInfo.Name) = RowO(AcftdbInfoOld.AcftTypeName)
                ' Propulsion starts as Reciprocating. The turboprop test runs last, so a type
                ' flagged as both turbine and turboprop ends as Turboprop.
                objRow(AcftdbInfo.Propulsion) = PropType.Reciprocating
                If RowO(AcftdbInfoOld.booTurbine) Then
                    objRow(AcftdbInfo.Propulsion) = PropType.Jet
                End If
                If RowO(AcftdbInfoOld.booTurboProp) Then
                    objRow(AcftdbInfo.Propulsion) = PropType.Turboprop
                End If
                objRow(AcftdbInfo.Retractable) = RowO(AcftdbInfoOld.booRetractable)

                intSeatConfig = MakeInt(RowO(AcftdbInfoOld.intSeatConfig))

                ' Seat codes are remapped: old 0 becomes 1, 1 becomes 2, 2 becomes 0, and other
                ' values become 1. A null reaches case 0 through MakeInt and also ends as 1.
                Select Case intSeatConfig

                    Case 0

                        intSeatConfig = 1

                    Case 1

                        intSeatConfig = 2

                    Case 2

                        intSeatConfig = 0

                    Case Else

                        intSeatConfig = 1

                End Select
                objRow(AcftdbInfo.SeatConfig) = intSeatConfig


                ' Wing is always written as Fixed.
                objRow(AcftdbInfo.Wing) = AcftType.WingType.Fixed
                RowC = dtNew.LoadDataRow(objRow, False)
                ctr += 1

            Next

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Convert Aircraft row Error")
            Return False
        End Try

        dtNew.EndLoadData()

        Try
            ' Inserts both fillers and real types. Their keys line up with the old AcftTypeIDs
            ' that flights and tails refer to.
            daAcftType.Update(dtNew)
        Catch ex As OleDbException
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Save Aircraft table Error")
            Return False
        End Try

        Try
            dtNew.Rows.Clear()
            daAcftType.Fill(dtNew)
            Dim view As DataView = New DataView(dtNew)
            ' Fillers are found through their LongName marker. Sorting by LongName is not needed
            ' for the filter to work.
            view.Sort = "LongName"
            Dim rowFilter As String = "(LongName = 'DELETEMETSE')"
            view.RowFilter = rowFilter
            ' Deleting backwards keeps the remaining view positions valid.
            For i As Integer = view.Count - 1 To 0 Step -1

                view.Delete(i)

            Next
            view.Dispose()
            dtNew.EndLoadData()
            daAcftType.Update(dtNew)
        Catch ex As OleDbException
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Update Aircraft table Error")
            Return False
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Save Updated Aircraft table Error")
            Return False

        End Try

        Return True
    End Function


    ''' <summary>
    ''' Spreads each old annual-total row into up to seventeen tblInitialTimes rows, one for each
    ''' counter value from 3 to 19, keeping only time types whose value is above zero. The same
    ''' counter picks the CheckArray character for AddForTotal and the case that names the time type
    ''' and source column. The rows get new keys and are saved in one Update.
    ''' </summary>
    Public Function ConvertInitialTimes(ByVal dtOld As DataTable, ByVal dtNew As DataTable) As Boolean

        Dim RowC As DataRow

        Dim objRow(5) As Object
        Dim InitCT As CmdType


        dtNew.BeginLoadData()
        dtNew.AcceptChanges()

        Try

            For Each RowO As DataRow In dtOld.Rows

                ' Worked case: with CheckArray "0011", counters 3 and 4 read "1", so the Night and
                ' IFR rows get AddForTotal True, and counter 5 reads past the end and gives False.
                For tempCtr As Int16 = 3 To 19


                    ' MakeBoolean turns "1" into True and "0" or a blank into False. Positions
                    ' past the end of CheckArray give an empty string and so False.
                    'PROBLEM
                    objRow(InitTimesDBInfo.AddForTotal) = MakeBoolean(Mid(RowO(AnnTotDBinfo.CheckArray), tempCtr, 1))

                    ' Counter 3 maps to Night and 4 to IFR, and so on through 19 to Cargo. Every
                    ' counter in the loop has a case, so TimeType and TimeValue are set fresh on
                    ' each pass.
                    Select Case tempCtr
                        Case 3
                            objRow(InitTimesDBInfo.TimeType) = NewAuxTime.Night
                            objRow(InitTimesDBInfo.TimeValue) = MakeInt(RowO(AnnTotDBinfo.Night))

                        Case 4
                            objRow(InitTimesDBInfo.TimeType) = NewAuxTime.IFR
                            objRow(InitTimesDBInfo.TimeValue) = MakeInt(RowO(AnnTotDBinfo.IFR))

                        Case 5
                            objRow(InitTimesDBInfo.TimeType) = NewAuxTime.XCountry
                            objRow(InitTimesDBInfo.TimeValue) = MakeInt(RowO(AnnTotDBinfo.Xcountry))

                        Case 6
                            objRow(InitTimesDBInfo.TimeType) = NewAuxTime.Solo
                            objRow(InitTimesDBInfo.TimeValue) = MakeInt(RowO(AnnTotDBinfo.Solo))

                        Case 7
                            objRow(InitTimesDBInfo.TimeType) = NewAuxTime.DualR
                            objRow(InitTimesDBInfo.TimeValue) = MakeInt(RowO(AnnTotDBinfo.DualR))

                        Case 8
                            objRow(InitTimesDBInfo.TimeType) = NewAuxTime.SimIFR
                            objRow(InitTimesDBInfo.TimeValue) = MakeInt(RowO(AnnTotDBinfo.SimIFR))

                        Case 9
                            objRow(InitTimesDBInfo.TimeType) = NewAuxTime.Formation
                            objRow(InitTimesDBInfo.TimeValue) = MakeInt(RowO(AnnTotDBinfo.Formation))

                        Case 10
                            objRow(InitTimesDBInfo.TimeType) = NewAuxTime.Simulator
                            objRow(InitTimesDBInfo.TimeValue) = MakeInt(RowO(AnnTotDBinfo.Sim))

                        Case 11
                            objRow(InitTimesDBInfo.TimeType) = NewAuxTime.Cust01
                            objRow(InitTimesDBInfo.TimeValue) = MakeInt(RowO(AnnTotDBinfo.Cust01))

                        Case 12
                            objRow(InitTimesDBInfo.TimeType) = NewAuxTime.Cust02
                            objRow(InitTimesDBInfo.TimeValue) = MakeInt(RowO(AnnTotDBinfo.Cust02))

                        Case 13
                            objRow(InitTimesDBInfo.TimeType) = NewAuxTime.Primary
                            objRow(InitTimesDBInfo.TimeValue) = MakeInt(RowO(AnnTotDBinfo.Primary))

                        Case 14
                            objRow(InitTimesDBInfo.TimeType) = NewAuxTime.Secondary
                            objRow(InitTimesDBInfo.TimeValue) = MakeInt(RowO(AnnTotDBinfo.Sec))

                        Case 15
                            objRow(InitTimesDBInfo.TimeType) = NewAuxTime.Instructor
                            objRow(InitTimesDBInfo.TimeValue) = MakeInt(RowO(AnnTotDBinfo.Instruct))

                        Case 16
                            objRow(InitTimesDBInfo.TimeType) = NewAuxTime.Evaluator
                            objRow(InitTimesDBInfo.TimeValue) = MakeInt(RowO(AnnTotDBinfo.Evaluator))

                        Case 17
                            objRow(InitTimesDBInfo.TimeType) = NewAuxTime.Other
                            objRow(InitTimesDBInfo.TimeValue) = MakeInt(RowO(AnnTotDBinfo.Other))

                        Case 18
                            objRow(InitTimesDBInfo.TimeType) = NewAuxTime.Pax
                            objRow(InitTimesDBInfo.TimeValue) = MakeInt(RowO(AnnTotDBinfo.pax))

                        Case 19
                            objRow(InitTimesDBInfo.TimeType) = NewAuxTime.Cargo
                            objRow(InitTimesDBInfo.TimeValue) = MakeInt(RowO(AnnTotDBinfo.Cargo))

                    End Select

                    ' A Command value of 1, 2 or 0 selects PIC, SIC or None. Any other value
                    ' keeps the command type from the previous pass.
                    Select Case RowO(AnnTotDBinfo.Command)
                        Case 1
                            InitCT = CmdType.PIC
                        Case 2
                            InitCT = CmdType.SIC
                        Case 0
                            InitCT = CmdType.None

                    End Select
                    ' The aircraft type comes from the old row and is copied as stored.
                    objRow(InitTimesDBInfo.AcftType) = RowO(AnnTotDBinfo.AcftID)
                    objRow(InitTimesDBInfo.CommandType) = InitCT
                    ' The key is left Nothing, so it comes from the table's autoincrement.
                    objRow(InitTimesDBInfo.ID) = Nothing
                    ' A zero, blank or null value loads no row. The command type chosen above
                    ' still carries into later passes and later old rows.
                    If MakeInt(objRow(InitTimesDBInfo.TimeValue)) > 0 Then
                        RowC = dtNew.LoadDataRow(objRow, False)
                    End If
                Next

            Next

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Convert Initial Times row Error")
            Return False
        End Try

        dtNew.EndLoadData()

        Try
            ' One Update inserts every row loaded above.
            daInitialTimes.Update(dtNew)
        Catch ex As OleDbException
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Save Initial Times table Error")
            Return False
        End Try
        Return True

    End Function


    ''' <summary>
    ''' Copies events accomplished with their old keys and a remapped seat code. Because the key is
    ''' supplied in the array, no padding is needed.
    ''' </summary>
    Public Function ConvertEvents(ByVal dtOld As DataTable, ByVal dtNew As DataTable) As Boolean

        Dim intOldSeat As Int16 = 1
        Dim RowC As DataRow
        Dim objRow(5) As Object


        dtNew.BeginLoadData()
        dtNew.AcceptChanges()

        Try

            For Each RowO As DataRow In dtOld.Rows
                ' Columns 0 to 4 map across by position, as the old SELECT's comment describes.
                objRow(0) = RowO(0)
                objRow(1) = RowO(1)
                objRow(2) = RowO(2)
                objRow(3) = RowO(3)
                objRow(4) = RowO(4)
                Dim newSeat As Int16 = 1
                intOldSeat = MakeInt(RowO(5))

                ' Seat remap: 0 becomes 1, 1 becomes 2, 2 becomes 0, and other values become 2.
                ' The aircraft remap sends other values to 1 instead.
                Select Case intOldSeat
                    Case 0
                        newSeat = 1
                    Case 1
                        newSeat = 2
                    Case 2
                        newSeat = 0
                    Case Else
                        newSeat = 2

                End Select

                objRow(5) = newSeat
                RowC = dtNew.LoadDataRow(objRow, False)
            Next

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Convert Events row Error")
            Return False

        End Try

        dtNew.EndLoadData()
        Try
            ' Saves the events in one Update.
            daEventAcc.Update(dtNew)
        Catch ex As OleDbException
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Save Events table Error")
            Return False
        End Try

        Return True

    End Function


    ''' <summary>
    ''' Copies airports with key padding, setting four slots: the key is left to autoincrement, then
    ''' the code, the last date and the name. Later columns in the new table stay unset.
    ''' </summary>
    Public Function ConvertICAO(ByVal dtOld As DataTable, ByVal dtNew As DataTable) As Boolean
        Dim RowC As DataRow
        Dim objRow(3) As Object


        dtNew.BeginLoadData()
        dtNew.AcceptChanges()

        Try

            Dim ctr As Integer = 1

            For Each RowO As DataRow In dtOld.Rows
                ' Fillers need a distinct ICAO because that column is UNIQUE, so they use the
                ' marker plus the key they take. Old IDs 1 and 4 give fillers DELETEMETSE2 and
                ' DELETEMETSE3 before real row 4. Their DateLast is borrowed from the next real
                ' row, and their AirportName carries the marker the cleanup deletes by.
                If ctr < RowO(0) Then
                    For tempCtr As Integer = ctr To RowO(0) - 1
                        objRow(1) = "DELETEMETSE" & CStr(ctr)
                        objRow(2) = RowO(2)
                        objRow(3) = "DELETEMETSE"
                        RowC = dtNew.LoadDataRow(objRow, False)
                        ctr += 1
                    Next
                End If
                objRow(1) = RowO(1)
                objRow(2) = RowO(2)
                objRow(3) = RowO(3)
                RowC = dtNew.LoadDataRow(objRow, False)
                ctr += 1
            Next

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Convert Airport row Error")
            Return False

        End Try

        dtNew.EndLoadData()

        Try
            daICAO.Update(dtNew)
        Catch ex As OleDbException
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Save Airport table Error")
            Return False
        End Try
        Try
            ' Refills so the rows carry the stored keys and are Unchanged before the fillers are
            ' deleted.
            dtNew.Rows.Clear()
            daICAO.Fill(dtNew)
            Dim view As DataView = New DataView(dtNew)
            view.Sort = "AirportName"
            Dim rowFilter As String = "(AirportName = 'DELETEMETSE')"
            view.RowFilter = rowFilter
            ' Deleting backwards keeps the remaining view positions valid.
            For i As Integer = view.Count - 1 To 0 Step -1

                view.Delete(i)

            Next
            view.Dispose()
            dtNew.EndLoadData()
            daICAO.Update(dtNew)
        Catch ex As Exception
            ' Cleanup errors are shown, but the function still returns True.
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Update Airport table Error")


        End Try

        Return True
    End Function


    ''' <summary>
    ''' Copies ID, EventID, passengers and cargo by position, keeping the old keys. EventID stays
    ''' valid because the flight log conversion reproduces the old EventIDs.
    ''' </summary>
    Public Function ConvertOPRData(ByVal dtOld As DataTable, ByVal dtNew As DataTable) As Boolean

        Dim RowC As DataRow
        Dim objRow(3) As Object

        dtNew.BeginLoadData()
        dtNew.AcceptChanges()

        Try

            For Each RowO As DataRow In dtOld.Rows
                objRow(0) = RowO(0)
                objRow(1) = RowO(1)
                objRow(2) = RowO(2)
                objRow(3) = RowO(3)
                RowC = dtNew.LoadDataRow(objRow, False)
            Next

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Convert Load Info Error")
            Return False

        End Try

        dtNew.EndLoadData()
        Try
            daOPR.Update(dtNew)
        Catch ex As OleDbException
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Save Load Info Error")
            Return False
        End Try

        Return True
    End Function


    ''' <summary>
    ''' Copies by position: the old EventInfoID, EventName, LongName and EventType go to the new
    ''' key, EventName, EventLongName and EventTypeID.
    ''' </summary>
    Public Function ConvertEventInfo(ByVal dtOld As DataTable, ByVal dtNew As DataTable) As Boolean

        Dim RowC As DataRow
        Dim objRow(3) As Object

        dtNew.BeginLoadData()
        dtNew.AcceptChanges()

        Try

            For Each RowO As DataRow In dtOld.Rows
                objRow(0) = RowO(0)
                objRow(1) = RowO(1)
                objRow(2) = RowO(2)
                objRow(3) = RowO(3)

                RowC = dtNew.LoadDataRow(objRow, False)
            Next

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Convert Event Info Error")
            Return False

        End Try

        dtNew.EndLoadData()
        Try
            daEventInfo.Update(dtNew)
        Catch ex As OleDbException
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Save Event Info Error")
            Return False
        End Try

        Return True
    End Function

    ''' <summary>
    ''' Rebuilds the preference table in three passes. It first copies old text values with new
    ''' keys. It then adjusts the text of a second ID range, appends four fixed entries and saves.
    ''' Finally it refills the table and swaps values among keys 10 to 17. PrefName is never set,
    ''' and keys come from autoincrement, so which text ends up at which key depends on load order.
    ''' </summary>
    Public Function ConvertUserPref(ByVal dtOld As DataTable, ByVal dtNew As DataTable) As Boolean

        Dim RowC As DataRow
        ' Slot 0 stays Nothing until the swap pass, so every load before that creates a new row.
        Dim objRow(2) As Object 'A REFERENCE TO THE NEW COLUMNT STRUCTURE
        dtNew.BeginLoadData()
        dtNew.AcceptChanges()
        'First get any AuxTime preferences...a straight transfer

        Try
            For Each RowO As DataRow In dtOld.Rows
                ' Old preferences with PrefID below 10 are copied text for text.
                If RowO(0) < 10 Then

                    objRow(2) = RowO(1)
                    RowC = dtNew.LoadDataRow(objRow, False)

                End If

            Next

            'Now add the change for the Annual Total.  Changing from an array to members using "Custom Annual Total.

            Dim strAnnTotals As String

            For Each RowO As DataRow In dtOld.Rows

                ' Preferences with PrefID 9 to 20 have their text adjusted before they are loaded.
                If RowO(0) > 8 And RowO(0) < 21 Then

                    strAnnTotals = RowO(1)

                    ' Acts on the first "?" only, then Exit For. Worked case: "x0?5" becomes
                    ' "x15?". The digit before the mark turns from 0 to 1 (any other digit becomes
                    ' 3), the mark's place takes the next original character, and the mark moves
                    ' one place right.
                    For ctr As Int16 = 1 To Len(strAnnTotals)

                        If Mid(strAnnTotals, ctr, 1) = "?" Then

                            If Mid(strAnnTotals, ctr - 1, 1) = 0 Then
                                Mid(strAnnTotals, ctr - 1, 1) = 1
                            Else
                                Mid(strAnnTotals, ctr - 1, 1) = 3
                            End If
                            Mid(strAnnTotals, ctr, 1) = Mid(RowO(1), ctr + 1, 1)
                            Mid(strAnnTotals, ctr + 1, 1) = "?"

                            Exit For

                        End If
                    Next

                    ' Also writes the adjusted text back into the old table's row in memory.
                    RowO(1) = strAnnTotals

                    objRow(2) = RowO(1)
                    RowC = dtNew.LoadDataRow(objRow, False)

                End If

            Next

            ' Four fixed preference strings are appended after the converted ones.
            objRow(2) = "24-Hour>8+031"

            RowC = dtNew.LoadDataRow(objRow, False)

            objRow(2) = "7-Day>30+031"

            RowC = dtNew.LoadDataRow(objRow, False)

            objRow(2) = "30-Day>100+031"

            RowC = dtNew.LoadDataRow(objRow, False)

            objRow(2) = "365-Day>1000+031"

            RowC = dtNew.LoadDataRow(objRow, False)


        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Convert User Preference row Error")

            Return False

        End Try

        dtNew.EndLoadData()

        Try
            ' The first save must finish before the refill below, because the swap selects rows by
            ' the keys Jet stored.
            daUserPref.Update(dtNew)
        Catch ex As OleDbException
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Save User Preference Error")

            Return False

        End Try

        'Now certain old preferences are classified as time preferences and the values need to be 
        'changed based upon the name

        Dim tempText1 As String
        Dim tempText2 As String
        Dim tempText3 As String
        Dim tempText4 As String
        Dim tempText5 As String
        Dim tempText6 As String
        Dim tempText7 As String
        Dim tempText8 As String

        ' Refilling loads the keys stored in the file, which the swap below selects by.
        dtNew.Rows.Clear()
        daUserPref.Fill(dtNew)

        Try
            ' Records the text at keys 10 to 17 before any of it changes, so the swap reads the
            ' original values.
            For Each RowC In dtNew.Rows

                Select Case RowC(0)

                    Case 10
                        tempText1 = RowC(2)
                    Case 11
                        tempText2 = RowC(2)
                    Case 12
                        tempText3 = RowC(2)
                    Case 13
                        tempText4 = RowC(2)
                    Case 14
                        tempText5 = RowC(2)
                    Case 15
                        tempText6 = RowC(2)
                    Case 16
                        tempText7 = RowC(2)
                    Case 17
                        tempText8 = RowC(2)

                End Select

            Next


            dtNew.BeginLoadData()
            dtNew.AcceptChanges()

            ' When dtNew has a primary key, LoadDataRow with slot 0 filled finds the existing row
            ' and overwrites it, marking it Modified. Keys 10 to 13 take the text of 14 to 17 and
            ' the reverse, so if key 10 held "A" and key 14 held "E", they end as "E" and "A".
            For Each RowC In dtNew.Rows

                Select Case RowC(0)
                    Case 10
                        objRow(0) = RowC(0)
                        objRow(2) = tempText5
                        RowC = dtNew.LoadDataRow(objRow, False)
                    Case 11
                        objRow(0) = RowC(0)
                        objRow(2) = tempText6
                        RowC = dtNew.LoadDataRow(objRow, False)
                    Case 12
                        objRow(0) = RowC(0)
                        objRow(2) = tempText7
                        RowC = dtNew.LoadDataRow(objRow, False)
                    Case 13
                        objRow(0) = RowC(0)
                        objRow(2) = tempText8
                        RowC = dtNew.LoadDataRow(objRow, False)
                    Case 14
                        objRow(0) = RowC(0)
                        objRow(2) = tempText1
                        RowC = dtNew.LoadDataRow(objRow, False)
                    Case 15
                        objRow(0) = RowC(0)
                        objRow(2) = tempText2
                        RowC = dtNew.LoadDataRow(objRow, False)
                    Case 16
                        objRow(0) = RowC(0)
                        objRow(2) = tempText3
                        RowC = dtNew.LoadDataRow(objRow, False)
                    Case 17
                        objRow(0) = RowC(0)
                        objRow(2) = tempText4
                        RowC = dtNew.LoadDataRow(objRow, False)

                End Select

            Next

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Adjust User Preference Error")

            Return False

        End Try

        Try
            ' Sends the swapped values as UPDATE commands.
            daUserPref.Update(dtNew)
        Catch ex As OleDbException
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Save User Preference Error")
            Return False

        End Try


        Return True

    End Function

    ''' <summary>
    ''' Adds two custom time types with fixed IDs. Their names come from column 1 of dtOld's seventh
    ''' and eighth rows, their SortOrder values 14 and 15 follow the thirteen seeded types, and
    ''' Concurrent -1 is VB's True. A dtOld with fewer than eight rows raises an index error, which
    ''' is shown before False is returned.
    ''' </summary>
    Public Function copyCustomTimeType(ByVal dtOld As DataTable, ByVal dtNew As DataTable) As Boolean
        Dim RowC As DataRow
        Dim objRow(3) As Object
        dtNew.BeginLoadData()
        dtNew.AcceptChanges()
        Try

            objRow(0) = NewAuxTime.Cust01
            objRow(1) = dtOld.Rows(6)(1)
            objRow(2) = 14
            objRow(3) = -1

            RowC = dtNew.LoadDataRow(objRow, False)

            objRow(0) = NewAuxTime.Cust02
            objRow(1) = dtOld.Rows(7)(1)
            objRow(2) = 15
            objRow(3) = -1

            RowC = dtNew.LoadDataRow(objRow, False)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Convert TimeUser Preference row Error")

            Return False

        End Try

        dtNew.EndLoadData()

        Try
            daFTimeType.Update(dtNew)
        Catch ex As OleDbException
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Save Time User Preference Error")

            Return False

        End Try

        Return True

    End Function


    ''' <summary>
    ''' Adds or updates one tail row and saves the tail table straight away, returning ac with id
    ''' taken from the row's key. An id of -1 leaves the key to autoincrement; any other id is put
    ''' in the key slot so LoadDataRow can match an existing row. A DateLastFlown still at the
    ''' default Date is replaced by dlf, and a default YearMade by the current UTC time.
    ''' </summary>
    Public Function AddUpdateTail(ByVal ac As Acft, ByVal dtAcftTails As DataTable, ByVal dlf As Date) As Acft

        Dim RowC As DataRow
        Dim objRow(5) As Object

        If ac.id = -1 Then objRow(dbTailInfo.AcftTailID) = Nothing Else objRow(dbTailInfo.AcftTailID) = ac.id
        objRow(dbTailInfo.AcftTypeID) = ac.AcftTypeID
        objRow(dbTailInfo.TailNum) = ac.TailNum
        objRow(dbTailInfo.NoseNum) = ac.NoseNum
        If ac.DateLastFlown = Nothing Then ac.DateLastFlown = dlf
        objRow(dbTailInfo.DateLastFlown) = ac.DateLastFlown
        If ac.YearMade = Nothing Then ac.YearMade = Date.UtcNow
        objRow(dbTailInfo.DateMade) = ac.YearMade

        Try
            dtAcftTails.BeginLoadData()
            ' Load mode is opened and closed around this single row, so constraints apply again
            ' before the save.
            RowC = dtAcftTails.LoadDataRow(objRow, False)
            dtAcftTails.EndLoadData()

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, "Tail Convert Error")

        End Try

        Try

            ' Saving on each call writes every new tail as it is created, separately from the
            ' flights.
            daAcftTails.Update(dtAcftTails)

        Catch ex As OleDbException
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, "Add/Edit AcftTail Error")
        End Try

        ' RowC is the row LoadDataRow returned, so this is the key generated or supplied when it
        ' was loaded.
        ac.id = RowC(dbTailInfo.AcftTailID)


        Return ac

    End Function

    ''' <summary>
    ''' The first true flag wins: PIC, then SIC, then DeadHead, and None when no flag is true. If
    ''' both PIC and SIC are set, the result is PIC. Each argument is converted to Boolean by late
    ''' binding.
    ''' </summary>
    Public Function cmdConvert(ByVal bPIC As Object, ByVal bSIC As Object, ByVal bDead As Object) As PICType.CmdType

        If bPIC Then

            Return PICType.CmdType.PIC

        ElseIf bSIC Then

            Return PICType.CmdType.SIC

        ElseIf bDead Then

            Return PICType.CmdType.DeadHead

        Else

            Return PICType.CmdType.None

        End If

    End Function
    ''' <summary>
    ''' Loads one aux row (key, EventID, time type ID, amount) and saves the whole aux table,
    ''' returning the row's key, or -1. With auxID -1 the key is left to autoincrement, and an
    ''' amount below 1 is skipped with -1. Any other auxID goes into the key slot, so LoadDataRow
    ''' overwrites the row with that key or adds one carrying it.
    ''' </summary>
    Public Function AddUpdateAux(ByVal auxID As Integer, ByVal EventID As Integer, ByVal att As AuxTimeType, ByVal intMinutes As Integer, ByVal dtAuxTime As DataTable) As Integer

        Dim RowC As DataRow

        Try
            Dim objRow(3) As Object
            If auxID = -1 Then
                objRow(0) = Nothing
                If intMinutes < 1 Then Return -1
            Else
                objRow(0) = auxID
            End If

            objRow(1) = EventID
            objRow(2) = att.id
            objRow(3) = intMinutes

            dtAuxTime.BeginLoadData()


            RowC = dtAuxTime.LoadDataRow(objRow, False)

            dtAuxTime.EndLoadData()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Save to Aux Table Error")
            Return -1
        End Try

        Try
            ' Each call saves immediately, so one flight can cause several round trips to the
            ' file.
            SaveAuxFlightTime(dtAuxTime)
        Catch ex As OleDbException
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Update AuxTime Error")
        End Try

        ' Returns the key of the loaded row.
        Return RowC(0)

    End Function

    ''' <summary>
    ''' Ends load mode and sends the table's pending inserts and updates through daAuxTime. Errors
    ''' are shown and caught here, so callers see no exception.
    ''' </summary>
    Public Sub SaveAuxFlightTime(ByRef dt As DataTable)

        Try
            dt.EndLoadData()
            daAuxTime.Update(dt)


        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Update Aux Time Error")

        End Try

    End Sub


    ''' <summary>
    ''' DBNull and blank text give False. Other values go through CType, so "True" gives True and
    ''' "0" gives False.
    ''' </summary>
    Public Function MakeBoolean(ByVal varVariant As Object) As Boolean
        'Purpose: Null safe conversion to boolean
        If Not IsDBNull(varVariant) Then
            If varVariant.GetType.Equals(GetType(String)) Then
                If Trim(varVariant) = "" Then
                    Return False
                End If
            End If

            Return CType(varVariant, Boolean)
        Else
            Return False
        End If
    End Function

End Module
