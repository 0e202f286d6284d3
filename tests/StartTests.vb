''' <summary>
''' Checks how Start and MakeNewDB fail or recover, each test on its own fresh Sample folder: a path
''' to no file, a new database path that cannot be created, an old table that is missing, and an
''' existing read-only file replaced by a new empty database holding only the preset rows. Failures
''' are read from the boxes that Dialogs recorded and from the status text.
''' </summary>
Public Class StartTests
    <Fact>
    Public Sub APathToNoFileShowsTheMessageAndCreatesNothing()
        Dim sample As New Sample
        sample.Convert(IO.Path.Combine(sample.Folder, "nothere.mdb"))
        Assert.Equal({"File Not Found: Unable to find database, please try again."}, sample.Boxes.Seen)
        Assert.Equal("Ready...", sample.Status)
        ' Only logbook.mdb remains, so no new database was made.
        Assert.Equal({sample.OldPath}, IO.Directory.GetFiles(sample.Folder))
    End Sub

    <Fact>
    Public Sub WhenTheNewDatabaseCannotBeMadeNothingIsConverted()
        Dim sample As New Sample
        ' A directory already at NewPath keeps the new database file from being created.
        IO.Directory.CreateDirectory(sample.NewPath)
        sample.Convert()
        Assert.StartsWith("Database Create Error: ", Assert.Single(sample.Boxes.Seen))
        Assert.Equal("Database creation failed...", sample.Status)
    End Sub

    <Fact>
    Public Sub AMissingOldTableIsReportedAndTheRestConverted()
        Dim sample = New Sample("DROP TABLE tblOPRData;").Convert()
        ' The engine-count input box is also recorded, so boxes starting with "Enter" are left
        ' out, and exactly one box must remain: the fill error for the dropped table.
        Assert.StartsWith("tblOPRDataFill Error: ", Assert.Single(sample.Boxes.Seen, Function(box) Not box.StartsWith("Enter")))
        Assert.StartsWith("Conversion complete.", sample.Status)
        Assert.Empty(sample.Query("SELECT * FROM tblOPRData"))
        Assert.Equal({"2"}, sample.Query("SELECT COUNT(*) FROM tblEventInfo"))
    End Sub

    <Fact>
    Public Sub MakeNewDBReplacesAFileWithTheTablesAndPresetRows()
        Dim sample As New Sample
        IO.File.WriteAllText(sample.NewPath, "old")
        ' The read-only attribute shows that MakeNewDB replaces the old file anyway.
        IO.File.SetAttributes(sample.NewPath, IO.FileAttributes.ReadOnly)
        Assert.True(PFLDatabaseConverter.CreateNewDatabase.MakeNewDB(sample.Folder & IO.Path.DirectorySeparatorChar))
        Assert.Equal({"tblAcftTails", "tblAcftType", "tblAuxFlightTime", "tblAuxPresets", "tblAuxToPreset", "tblEventAcc", "tblEventInfo", "tblFLightLog", "tblFlightTimeType", "tblICAO", "tblInitialTimes", "tblOPRData", "tblUserPref"},
                     sample.Query("SELECT name FROM sqlite_master WHERE type = 'table' ORDER BY name"))
        Assert.Equal({"1|Mil IFR", "2|NVG"}, sample.Query("SELECT ID, Name FROM tblAuxPresets"))
        ' Each preset's mapping rows have SortOrder equal to AuxID: 7 rows for preset 1 and 8 for
        ' preset 2.
        Assert.Equal({"1|7", "2|8"}, sample.Query("SELECT PresetID, COUNT(*) FROM tblAuxToPreset WHERE SortOrder = AuxID GROUP BY PresetID"))
        ' Here 5 plus 8 gives the 13 preset time types, each with SortOrder equal to its ID.
        Assert.Equal({"False|5", "True|8"}, sample.Query("SELECT Concurrent, COUNT(*) FROM tblFlightTimeType WHERE SortOrder = ID GROUP BY Concurrent"))
        Assert.Equal({"Dual Recvd"}, sample.Query("SELECT Name FROM tblFlightTimeType WHERE ID = 8"))
        For Each table In {"tblFLightLog", "tblAcftType", "tblAcftTails", "tblAuxFlightTime", "tblEventAcc", "tblEventInfo", "tblICAO", "tblUserPref", "tblInitialTimes", "tblOPRData"}
            ' Every data table starts empty, so only the presets hold rows.
            Assert.Equal({"0"}, sample.Query("SELECT COUNT(*) FROM " & table))
        Next
    End Sub
End Class
