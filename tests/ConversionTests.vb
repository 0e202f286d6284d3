<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>The sample converted once, as Start does it, for the tests that read its result.</summary>
Public Class ConvertedSample
    ''' <summary>
    ''' xUnit builds one ConvertedSample for the ConversionTests class and passes it to each test,
    ''' so Start runs and its dialogs are answered once. The tests only query the result and never
    ''' change it. Test parallelization is turned off for the assembly because each Dialogs timer
    ''' answers every visible form in Application.OpenForms, and a parallel test could answer
    ''' another test's boxes.
    ''' </summary>
    Public ReadOnly Result As Sample = New Sample().Convert()
End Class

Public Class ConversionTests
    Implements IClassFixture(Of ConvertedSample)

    Private ReadOnly Sample As Sample

    ''' <summary>
    ''' The fixture arrives already converted, so building it costs nothing per test.
    ''' </summary>
    Public Sub New(ByVal converted As ConvertedSample)
        Sample = converted.Result
    End Sub

    <Fact>
    Public Sub StartConvertsEveryTableOfTheSample()
        ' StartsWith allows more status text after the fixed opening.
        Assert.StartsWith("Conversion complete.", Sample.Status)
        ' Query joins each row's values with "|". Here that means Tail 2, intType 3, Commander 3,
        ' then Notes and FltNum, for the flight with EventID 5.
        Assert.Equal({"2|3|3|Ride along|AB512"}, Sample.Query("SELECT Tail, intType, Commander, Notes, FltNum FROM tblFlightLog WHERE EventID = 5"))
        Assert.Equal({"N737X"}, Sample.Query("SELECT TailNum FROM tblAcftTails WHERE AcftTypeID = 3"))
        Assert.Equal({"5|9|90"}, Sample.Query("SELECT EventID, TimeTypeID, FlightTime FROM tblAuxFlightTime WHERE EventID = 5"))
        Assert.Equal({"B737|Boeing 737-800|Boeing"}, Sample.Query("SELECT Name, LongName, AcftMaker FROM tblAcftType WHERE AcftTypeID = 3"))
        Assert.Equal({"1|1|2500"}, Sample.Query("SELECT AcftTypeID, CommandID, FlightTime FROM tblInitialTimes WHERE TimeTypeID = 1"))
        Assert.Equal({"2|2|1|True"}, Sample.Query("SELECT EventID, EventInfoID, NumAcc, DayOrNt FROM tblEventAcc WHERE EventAccID = 2"))
        Assert.Equal({"Boise"}, Sample.Query("SELECT AirportName FROM tblICAO WHERE ICAO = 'KBOI'"))
        Assert.Equal({"5|142|1200"}, Sample.Query("SELECT EventID, PAX, Cargo FROM tblOPRData"))
        Assert.Equal({"ILS|ILS Approach|2"}, Sample.Query("SELECT EventName, EventLongName, EventTypeID FROM tblEventInfo WHERE EventInfoID = 2"))
        Assert.Equal({"KSEA"}, Sample.Query("SELECT PrefValue FROM tblUserPref WHERE ID = 5"))
        ' The 13 preset time types that MakeNewDB writes (5 not concurrent, 8 concurrent) plus
        ' types 14 and 15, named from preferences, give 15.
        Assert.Equal({"15"}, Sample.Query("SELECT COUNT(*) FROM tblFlightTimeType"))
    End Sub

    <Fact>
    Public Sub NewDatabaseIsMadeInTheChosenFilesFolder()
        ' Ordinal order compares code units, so uppercase "PFL2.0.mdb" sorts before lowercase
        ' "logbook.mdb". Only the old file and the new one may be in the folder.
        Assert.Equal({"PFL2.0.mdb", "logbook.mdb"}, IO.Directory.GetFiles(Sample.Folder).Select(AddressOf IO.Path.GetFileName).OrderBy(Function(n) n, StringComparer.Ordinal))
    End Sub

    <Fact>
    Public Sub GapPlaceholdersAreRemovedAndOldKeysKept()
        ' Flights 3 and 4 are absent while 5 keeps its number, so removed rows leave gaps rather
        ' than causing renumbering.
        Assert.Equal({"1", "2", "5"}, Sample.Query("SELECT EventID FROM tblFlightLog ORDER BY EventID"))
        Assert.Equal({"1|C172", "3|B737"}, Sample.Query("SELECT AcftTypeID, Name FROM tblAcftType ORDER BY AcftTypeID"))
        Assert.Equal({"1|KSEA", "2|KPDX", "4|KBOI"}, Sample.Query("SELECT ICAOID, ICAO FROM tblICAO ORDER BY ICAOID"))
    End Sub

    <Fact>
    Public Sub ATailIsReusedForTheSameType()
        ' Two flights of type 1 share tail N123AB, which is stored once, so both point to
        ' AcftTailID 1.
        Assert.Equal({"1|1|N123AB", "2|3|N737X"}, Sample.Query("SELECT AcftTailID, AcftTypeID, TailNum FROM tblAcftTails ORDER BY AcftTailID"))
        Assert.Equal({"1", "1", "2"}, Sample.Query("SELECT Tail FROM tblFlightLog ORDER BY EventID"))
    End Sub

    <Fact>
    Public Sub CommanderComesFromPicSicAndDeadhead()
        ' Ordered by EventID, the three flights get Commander codes 1, 2 and 3, one for each kind
        ' of old flight row.
        Assert.Equal({"1", "2", "3"}, Sample.Query("SELECT Commander FROM tblFlightLog ORDER BY EventID"))
    End Sub

    <Fact>
    Public Sub NightAndIfrOfTheFlightRowBecomeTimeTypes6And7()
        ' The flight row's night (45) and IFR (20) values become separate aux rows with time types
        ' 6 and 7.
        Assert.Equal({"1|6|45", "1|7|20"}, Sample.Query("SELECT EventID, TimeTypeID, FlightTime FROM tblAuxFlightTime WHERE TimeTypeID IN (6, 7) ORDER BY EventID, TimeTypeID"))
    End Sub

    <Fact>
    Public Sub EachOldAuxRowIsMappedOnceToItsTimeTypes()
        ' Leaving out types 6 and 7 isolates rows from the old aux table, and each remaining time
        ' type appears once for flight 1.
        Assert.Equal({"1|80", "9|80", "10|25", "14|30"}, Sample.Query("SELECT TimeTypeID, FlightTime FROM tblAuxFlightTime WHERE EventID = 1 AND TimeTypeID NOT IN (6, 7) ORDER BY TimeTypeID"))
    End Sub

    <Fact>
    Public Sub SeatConfigAndSeatCodesAreRemapped()
        Assert.Equal({"1", "2"}, Sample.Query("SELECT SeatConfig FROM tblAcftType ORDER BY AcftTypeID"))
        ' The third seat code has no counterpart and becomes 0.
        Assert.Equal({"1", "2", "0"}, Sample.Query("SELECT Seat FROM tblEventAcc ORDER BY EventAccID"))
    End Sub

    <Fact>
    Public Sub CheckArraySetsAddForTotalOfEachInitialTime()
        ' Types 1 and 6 count toward the total and type 7 does not, even though all three have
        ' time.
        Assert.Equal({"1|True|2500", "6|True|300", "7|False|200"}, Sample.Query("SELECT TimeTypeID, AddForTotal, FlightTime FROM tblInitialTimes ORDER BY TimeTypeID"))
    End Sub

    <Fact>
    Public Sub UserPreferencesAreRewrittenSwappedAndGivenTheFourLimits()
        Dim prefs = Sample.Query("SELECT ID || '=' || PrefValue FROM tblUserPref ORDER BY ID")
        ' Index 8 is the ninth row by ID, and the "9=" prefix confirms it.
        Assert.Equal("9=Night0?1", prefs(8))
        ' Rows ten through eighteen are checked here and the last four after that, so the rows
        ' between them go unchecked.
        Assert.Equal({"10=DualR11?", "11=SimIFR30?", "12=Form11?", "13=Sim11?", "14=Night11?", "15=IFR30?", "16=XC11?", "17=Solo11?", "18=Cust111?"}, prefs.Skip(9).Take(9))
        Assert.Equal({"22=24-Hour>8+031", "23=7-Day>30+031", "24=30-Day>100+031", "25=365-Day>1000+031"}, prefs.Skip(21))
    End Sub

    <Fact>
    Public Sub TimeTypes14And15AreNamedFromPreferences7And8()
        ' Types 14 and 15 are named NVG and Mountain, with SortOrder equal to ID and marked
        ' concurrent.
        Assert.Equal({"14|NVG|14|True", "15|Mountain|15|True"}, Sample.Query("SELECT * FROM tblFlightTimeType WHERE ID > 13"))
    End Sub

    <Fact>
    Public Sub OnlyAMultiEngineTypeIsAskedItsEngineCount()
        ' Only one input box appears, so C172 is not asked. B737 takes Reply "2" from Convert as
        ' its engine count, and C172 keeps 1.
        Assert.Equal({"Enter Number of Engines: How many engines does B737 have?"}, Sample.Boxes.Seen)
        Assert.Equal({"C172|1", "B737|2"}, Sample.Query("SELECT Name, EngineNum FROM tblAcftType ORDER BY AcftTypeID"))
    End Sub

    <Fact>
    Public Sub PropulsionIsPistonJetOrTurboprop()
        ' Propulsion codes are 1 for C172 and 3 for B737.
        Assert.Equal({"C172|1", "B737|3"}, Sample.Query("SELECT Name, Propulsion FROM tblAcftType ORDER BY AcftTypeID"))
    End Sub
End Class
