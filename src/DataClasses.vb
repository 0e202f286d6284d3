' Shared enumerations and small record classes for a flight logbook, with no database access of
' their own. Enums whose names end in DBInfo or DBinfo count up from zero in declaration order, so
' inserting or reordering a member shifts the number of every later one. Most classes are
' public-field holders whose ToString returns a name or tail number, so an instance shows as that
' text wherever it is converted to a string. AcftType is the one class with real behaviour:
' assigning its SeatConfig rebuilds its Seats collection of two-element code and label arrays.
Option Explicit On
Imports ADODB

Module DataClasses
    ''' <summary>
    ''' Members run from EventID = 0 to FltNum = 13, so Notes is 12 and Commander is 10.
    ''' </summary>
    Public Enum LogDBInfo
        EventID
        FltDate
        intFrom
        intTo
        Tail
        intType
        dOut
        dOff
        dOn
        dIn
        Commander
        Crew
        Notes
        FltNum
    End Enum

    ''' <summary>
    ''' Twenty members numbered 0 to 19; unlike LogDBInfo this layout has separate Block, Flight,
    ''' Night and IFR entries, so the same name can sit at a different number, for example Notes is
    ''' 16 here but 12 in LogDBInfo.
    ''' </summary>
    Public Enum LogDBinfoOld
        EventID
        dteDate
        intFrom
        intTo
        strTail
        intType
        dteOut
        dteOff
        dteOn
        dteIn
        Block
        Flight
        Night
        IFR
        booCommander
        memCrew
        Notes
        booDeadhead
        booSIC
        txtFlightNumber
    End Enum

    ''' <summary>
    ''' Numbered 0 to 23 with no gaps: Night is 6, Primary 16, Cargo 22 and CheckArray 23.
    ''' </summary>
    Public Enum AnnTotDBinfo
        AnnTotID
        Command
        TotalMinutes
        AcftID
        PICnotUsed
        SICnotUsed
        Night
        IFR
        Xcountry
        Solo
        DualR
        SimIFR
        Formation
        Sim
        Cust01
        Cust02
        Primary
        Sec
        Instruct
        Evaluator
        Other
        pax
        Cargo
        CheckArray
    End Enum

    Public Enum InitTimesDBInfo
        ID
        AcftType
        TimeType
        CommandType
        AddForTotal
        TimeValue
    End Enum

    ''' <summary>
    ''' Numbered from zero, so Night is 0 and Primary is 10, while NewAuxTime gives Night 6 and
    ''' Primary 1; converting between the two by number does not match names.
    ''' </summary>
    Public Enum tbtNames
        Night
        IFR
        XCountry
        Solo
        DualR
        SimIFR
        Formation
        Simulator
        Cust01
        Cust02
        Primary
        Secondary
        Instructor
        Evaluator
        Other
        GrandTotal
        Cargo
        Pax
    End Enum

    ''' <summary>
    ''' Shares its members and numbering with PICType.CmdType, but it is a separate type.
    ''' </summary>
    Public Enum CmdType
        None
        PIC
        SIC
        DeadHead
        Primary
        Lead
        Wing
    End Enum

    Public Enum dbTailInfo
        AcftTailID
        AcftTypeID
        TailNum
        NoseNum
        DateLastFlown
        DateMade
    End Enum

    Public Enum AcftdbInfoOld
        AcftTypeID
        AcftTypeName
        booHeavy
        booMultiEngine
        booTurbine
        booHighPerformance
        booTurboProp
        booRetractable
        booMilitary
        booFighter
        txtLongAcftName
        txtActMaker
        intSeatConfig
    End Enum

    Public Enum AcftdbInfo
        AcftTypeID
        Name
        Wing
        Propulsion
        EngineNum
        SeatConfig
        LongName
        AcftMaker
        Heavy
        HiPerf
        Military
        Fighter
        SeatPref
        Retractable
    End Enum

    Public Enum PropType
        None
        Reciprocating
        Turboprop
        Jet
        Rocket
    End Enum

    ''' <summary>
    ''' HHHmm is set to 3, so the value 2 has no name.
    ''' </summary>
    Public Enum MyTimeFormat
        ClockMode
        HoursTenths
        HHHmm = 3
    End Enum

    Public Enum recType
        NotNew
        NewRec
        FirstRec
    End Enum

    ''' <summary>
    ''' Numbers are explicit: the fifteen time categories take 1 to 15, and Pax and Cargo take
    ''' negative values outside that range.
    ''' </summary>
    Public Enum NewAuxTime
        Primary = 1
        Secondary = 2
        Instructor = 3
        Evaluator = 4
        Other = 5
        Night = 6
        IFR = 7
        DualR = 8
        XCountry = 9
        Solo = 10
        SimIFR = 11
        Formation = 12
        Simulator = 13
        Cust01 = 14
        Cust02 = 15
        Pax = -2
        Cargo = -3
    End Enum

    Public Enum rptType
        LogBook
        AircraftSummary
        AnnualSummary
        PaxCargo
        ATP
        United
        JetBlue
        SouthWest
        Delta
        American
        NorthWest
        Continental
    End Enum

    Public Class PICType
        Public id As CmdType
        Public ReadOnly Property Name() As String
            Get
                ' Every member has a case, so a value outside 0 to 6, such as an integer 7
                ' converted to CmdType, falls through and Name returns Nothing.
                Select Case id
                    Case CmdType.DeadHead
                        Return "Deadhead"
                    Case CmdType.Lead
                        Return "Lead"
                    Case CmdType.None
                        Return "--None--"
                    Case CmdType.PIC
                        Return "PIC"
                    Case CmdType.Primary
                        Return "Primary"
                    Case CmdType.SIC
                        Return "SIC"
                    Case CmdType.Wing
                        Return "Wing"
                End Select
            End Get
        End Property
        Public Overrides Function ToString() As String
            Return Name
        End Function

        ''' <summary>
        ''' Inside PICType the name CmdType resolves to this nested enum, so id and Name use it
        ''' rather than the module-level CmdType; moving values between the two depends on their
        ''' identical ordering.
        ''' </summary>
        Public Enum CmdType
            None
            PIC
            SIC
            DeadHead
            Primary
            Lead
            Wing
        End Enum
    End Class

    Public Class PeriodInfo
        Public Enum Pinfo
            Hour
            Day
            Month
            Quarter
            Half
            Year
        End Enum

        Public Num As Short
        Public Interval As Pinfo
        Public Max As Integer
        Public ZeroOnNew As Boolean
        Public bHHmm As Boolean
        Public IncludeCivil As Boolean
        Public IncludeDeadhead As Boolean
        Public IncludeMil As Boolean
        Public OnlyCivil As Boolean
        Public OnlyMil As Boolean
        Public OnlyDeadHead As Boolean

        ''' <summary>
        ''' The parameter, not the instance's Interval field, decides the result, and a value
        ''' outside the six members returns Nothing.
        ''' </summary>
        Public Function Intervalname(ByVal interval As Pinfo) As String
            Select Case interval
                Case Pinfo.Day : Return "Day"
                Case Pinfo.Hour : Return "Hour"
                Case Pinfo.Month : Return "Month"
                Case Pinfo.Quarter : Return "Quarter"
                Case Pinfo.Half : Return "Half"
                Case Pinfo.Year : Return "Year"
            End Select
        End Function

        ''' <summary>
        ''' Matching is exact against the six names that Intervalname produces, so each member
        ''' round-trips; any other string, such as "day" or "", matches no case and returns the
        ''' default Pinfo value 0, which is Hour.
        ''' </summary>
        Public Function IntervalValue(ByVal str As String) As Pinfo
            Select Case str
                Case "Day" : Return Pinfo.Day
                Case "Hour" : Return Pinfo.Hour
                Case "Month" : Return Pinfo.Month
                Case "Quarter" : Return Pinfo.Quarter
                Case "Half" : Return Pinfo.Half
                Case "Year" : Return Pinfo.Year
            End Select
        End Function
    End Class

    ''' <summary>
    ''' ToString gives TailNum, so an instance with no tail number set converts to Nothing rather
    ''' than an id.
    ''' </summary>
    Public Class Acft
        Public id As Integer
        Public AcftTypeID As Integer
        Public TailNum As String
        Public NoseNum As String
        Public DateLastFlown As Date
        Public YearMade As Date
        Public Overrides Function ToString() As String
            Return TailNum
        End Function

        Public Enum Sort
            DateLast
            Name
        End Enum
    End Class

    ''' <summary>
    ''' Propulsion, Wing and SeatPref use the enums nested in this class, not the module-level
    ''' PropType.
    ''' </summary>
    Public Class AcftType
        Public id As Integer
        Public Name, LongName, Maker As String
        Public Heavy As Boolean
        Public Weight As Integer
        Public HiPerf As Boolean
        Public EngineNum As Short
        Public Propulsion As PropType
        Public Military As Boolean
        Public FighterTrainer As Boolean
        Public Wing As WingType
        Public Retractable As Boolean
        Public SeatPref As StCfg
        ''' <summary>
        ''' Created with the instance, but stays empty until SeatConfig is assigned, because
        ''' m_SeatConfig starts at SingleSeat (0) without running the setter.
        ''' </summary>
        Private m_Seats As New Collection
        Private m_SeatConfig As StCfg
        Public bMultiEngine As Boolean
        Public bTurbine As Boolean
        Public bTurboProp As Boolean

        Public ReadOnly Property Seats() As Collection
            Get
                If m_Seats Is Nothing Then SeatConfig = StCfg.LeftRight
                Return m_Seats
            End Get
        End Property

        Public Property SeatConfig() As StCfg
            Get
                Return m_SeatConfig
            End Get
            Set(ByVal value As StCfg)
                ' The collection is cleared before refilling, so each assignment replaces the seat
                ' list rather than adding to it. Removal runs from Count down to 1 because
                ' Collection is 1-based and deleting from the end keeps the lower indexes valid.
                m_SeatConfig = value
                Dim i As Integer
                For i = m_Seats.Count To 1 Step -1
                    m_Seats.Remove(i)
                Next
                ' Each entry is a two-element array: a one-letter seat code at index 0 and a short
                ' label at index 1.
                Dim astr(1) As String
                Select Case m_SeatConfig
                    Case StCfg.CrewMember
                        astr(0) = "C" : astr(1) = "Crew"
                        m_Seats.Add(astr)
                    Case StCfg.FlightAttendant
                        astr(0) = "F" : astr(1) = "FltAtt"
                        m_Seats.Add(astr)
                    Case StCfg.FlightEngineer
                        astr(0) = "E" : astr(1) = "FltEng"
                        m_Seats.Add(astr)
                    Case StCfg.FrontBack
                        astr(0) = "F" : astr(1) = "Front" : m_Seats.Add(astr)
                        ' ReDim makes a new array before the second Add; the collection holds the
                        ' array already added, so refilling the same array would leave both
                        ' entries reading B and Back.
                        ReDim astr(1)
                        astr(0) = "B" : astr(1) = "Back" : m_Seats.Add(astr)
                    Case StCfg.LeftRight
                        astr(0) = "L" : astr(1) = "Left" : m_Seats.Add(astr)
                        ReDim astr(1)
                        astr(0) = "R" : astr(1) = "Rt" : m_Seats.Add(astr)
                    ' Builds three entries in this order: L/Left, R/Rt, E/FltEng. Codes are not
                    ' unique across configurations, since F means Front here but FltAtt under
                    ' FlightAttendant.
                    Case StCfg.LeftRightEngineer
                        astr(0) = "L" : astr(1) = "Left" : m_Seats.Add(astr)
                        ReDim astr(1)
                        astr(0) = "R" : astr(1) = "Rt" : m_Seats.Add(astr)
                        ReDim astr(1)
                        astr(0) = "E" : astr(1) = "FltEng" : m_Seats.Add(astr)
                    Case StCfg.LeftRightEngScanner
                        astr(0) = "L" : astr(1) = "Left" : m_Seats.Add(astr)
                        ReDim astr(1)
                        astr(0) = "R" : astr(1) = "Rt" : m_Seats.Add(astr)
                        ReDim astr(1)
                        astr(0) = "E" : astr(1) = "FltEng" : m_Seats.Add(astr)
                        ReDim astr(1)
                        astr(0) = "S" : astr(1) = "Scanr" : m_Seats.Add(astr)
                    Case StCfg.LoadMaster
                        astr(0) = "M" : astr(1) = "LdMstr"
                        m_Seats.Add(astr)
                    Case StCfg.SingleSeat
                        astr(0) = "1" : astr(1) = "Single" : m_Seats.Add(astr)
                    Case StCfg.EngineerScanner
                        astr(0) = "E" : astr(1) = "FltEng" : m_Seats.Add(astr)
                        ReDim astr(1)
                        astr(0) = "S" : astr(1) = "Scanr" : m_Seats.Add(astr)
                End Select
            End Set
        End Property

        Public Overrides Function ToString() As String
            Return Name
        End Function

        Public Enum WingType
            Fixed
            Rotor
            LighterThanAir
        End Enum

        ''' <summary>
        ''' Numbered 0 to 9 with SingleSeat as 0, which is also the value a new AcftType reports
        ''' before any assignment.
        ''' </summary>
        Public Enum StCfg
            SingleSeat
            LeftRight
            FrontBack
            FlightEngineer
            LoadMaster
            FlightAttendant
            CrewMember
            LeftRightEngineer
            LeftRightEngScanner
            EngineerScanner
        End Enum

        ''' <summary>
        ''' Same members and order as the module-level PropType, but a distinct type that Propulsion
        ''' refers to.
        ''' </summary>
        Public Enum PropType
            None
            Reciprocating
            Turboprop
            Jet
            Rocket
        End Enum

        ''' <summary>
        ''' Seat positions rather than configurations; its numbering does not follow StCfg, for
        ''' example Left is 1 here while LeftRight is 1 in StCfg.
        ''' </summary>
        Public Enum Seat
            SingleSeat
            Left
            Right
            Engineer
            Loadmaster
            FlightAttendant
            CrewMember
            Scanner
        End Enum

    End Class

    ''' <summary>
    ''' The report's filter on command type is a PICType object whose id selects the command type.
    ''' </summary>
    Public Class ReportInfo
        Public ReportType As rptType
        Public Aircraft As AcftType
        Public StartDate, EndDate As Date
        Public UseAllAcft, UseAllDates As Boolean
        Public CommandType As PICType
    End Class

    Public Class TimeDisplayPrefs
        Public Flight As MyTimeFormat
        Public Block As MyTimeFormat
        Public SubCat As MyTimeFormat
        Public InitTimes As MyTimeFormat
    End Class

    ''' <summary>
    ''' UTCSt and UTCDt are stored as Short values; ToString returns Name, not AirportName.
    ''' </summary>
    Public Class ICAOdata
        Public id As Integer
        Public Name As String
        Public DateLast As Date
        Public AirportName As String
        Public UTCSt, UTCDt As Short
        Public LatLong As String
        Public City As String
        Public State As String
        Public Country As String
        Public Overrides Function ToString() As String
            Return Name
        End Function
    End Class

    Public Class EventInfo
        Public id As Integer
        Public Name As String
        Public LongName As String
        Public EventType As EvntType
        Public Overrides Function ToString() As String
            Return Name
        End Function

        Public Enum EvntType
            TakeOff
            InFlight
            Approach
            Landing
        End Enum
    End Class

    ''' <summary>
    ''' ToString returns Name, so SortOrder and Concurrent play no part in the text an instance
    ''' shows.
    ''' </summary>
    Public Class AuxTimeType
        Public id As Integer
        Public Name As String
        Public SortOrder As Integer
        Public Concurrent As Boolean
        Public Overrides Function ToString() As String
            Return Name
        End Function
    End Class
End Module
