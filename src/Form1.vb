' Converts an older Access flight-log database into a new PFL2.0.mdb written beside it in the same
' folder. ConvertDB creates the new file, then sets up adapters for the old and new files. For
' each table it fills an empty destination table and an empty source table, then hands both to a
' converter. All this runs on the UI thread, so each status text is followed by Refresh to repaint
' the bar before the long step starts.
Option Strict On
Imports System.IO

Public Class Form1

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' Only the toolbar button captioned "Start" does anything; any other button click is ignored.
    ''' </summary>
    Private Sub ToolBar1_ButtonClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolBarButtonClickEventArgs) Handles ToolBar1.ButtonClick
        Select Case e.Button.Text
            Case "Start" : ConvertDB(txtPath.Text.Trim)
        End Select
    End Sub
    Public Sub ConvertDB(ByVal strPath As String)
        Dim odt As New DataTable, dt As New DataTable
        ' A missing source file ends the run before any new database is created.
        If Not IO.File.Exists(txtPath.Text.Trim) Then
            MsgBox("Unable to find database, please try again.", MsgBoxStyle.Critical, "File Not Found")
            Exit Sub
        End If
        ' The trailing separator lets the file name be appended: "C:\Logs\old.mdb" gives
        ' "C:\Logs\", so the output is "C:\Logs\PFL2.0.mdb".
        Dim strFolder As String = IO.Path.GetDirectoryName(txtPath.Text.Trim) & IO.Path.DirectorySeparatorChar

        StatusBar1.Text = "Creating New Database"
        StatusBar1.Refresh()
        ' If creation fails, the run stops here, so the adapters are never set up.
        If CreateNewDatabase.MakeNewDB(strFolder) Then
            StatusBar1.Text = "Created new database at " & strFolder & "PFL2.0.mdb"
        Else
            StatusBar1.Text = "Database creation failed..."
            Exit Sub
        End If
        StatusBar1.Refresh()
        ' Both adapter sets must be ready before any Fill call below uses them.
        CreateNewDatabase.SetupOldAdapters(txtPath.Text.Trim)
        CreateNewDatabase.SetupNewAdapters(strFolder & "PFL2.0.mdb")
        StatusBar1.Text = "Converting Flight Log Table"
        StatusBar1.Refresh()
        Dim OldRowCount As Integer
        Dim NewRowCount As Integer
        ' Each block fills the destination table first, then the source table, then converts.
        CreateNewDatabase.FillNewTable(dt, NewRowCount, "tblFlightLog")
        CreateNewDatabase.FillOldTable(odt, OldRowCount, "tblFlightLogPPC")
        ' Flight log conversion is the only step that is passed the status bar.
        CreateNewDatabase.ConverttblFlightLog(odt, dt, StatusBar1)
        StatusBar1.Text = "Converting Aircraft Table"
        StatusBar1.Refresh()
        ' Fresh tables keep the previous table's columns and rows out of the next conversion.
        dt = New DataTable
        odt = New DataTable
        CreateNewDatabase.FillNewTable(dt, NewRowCount, "tblAcftType")
        CreateNewDatabase.FillOldTable(odt, OldRowCount, "tblAcftType")
        CreateNewDatabase.ConverttblAcftType(odt, dt)
        StatusBar1.Text = "Converting Initial Times Table"
        StatusBar1.Refresh()
        dt = New DataTable
        odt = New DataTable
        CreateNewDatabase.FillNewTable(dt, NewRowCount, "tblInitialTimes")
        ' The source table name differs here: annual totals feed the new initial times table.
        CreateNewDatabase.FillOldTable(odt, OldRowCount, "tblAnnualTotals")
        CreateNewDatabase.ConvertInitialTimes(odt, dt)
        StatusBar1.Text = "Converting Events Table"
        StatusBar1.Refresh()
        dt = New DataTable
        odt = New DataTable
        CreateNewDatabase.FillNewTable(dt, NewRowCount, "tblEventAcc")
        CreateNewDatabase.FillOldTable(odt, OldRowCount, "tblEventAcc")
        CreateNewDatabase.ConvertEvents(odt, dt)
        StatusBar1.Text = "Converting Airports Table"
        StatusBar1.Refresh()
        dt = New DataTable
        odt = New DataTable
        CreateNewDatabase.FillNewTable(dt, NewRowCount, "tblICAO")
        CreateNewDatabase.FillOldTable(odt, OldRowCount, "tblICAO")
        CreateNewDatabase.ConvertICAO(odt, dt)
        StatusBar1.Text = "Converting Load Info Table"
        StatusBar1.Refresh()
        dt = New DataTable
        odt = New DataTable
        CreateNewDatabase.FillNewTable(dt, NewRowCount, "tblOPRData")
        CreateNewDatabase.FillOldTable(odt, OldRowCount, "tblOPRData")
        CreateNewDatabase.ConvertOPRData(odt, dt)
        StatusBar1.Text = "Converting Event Info Table"
        StatusBar1.Refresh()
        dt = New DataTable
        odt = New DataTable
        CreateNewDatabase.FillNewTable(dt, NewRowCount, "tblEventInfo")
        CreateNewDatabase.FillOldTable(odt, OldRowCount, "tblEventInfo")
        CreateNewDatabase.ConvertEventInfo(odt, dt)
        StatusBar1.Text = "Converting UserPreference Table"
        StatusBar1.Refresh()
        dt = New DataTable
        odt = New DataTable
        CreateNewDatabase.FillNewTable(dt, NewRowCount, "tblUserPref")
        CreateNewDatabase.FillOldTable(odt, OldRowCount, "tblUserPref")
        CreateNewDatabase.ConvertUserPref(odt, dt)
        StatusBar1.Text = "Converting TimeType Table"
        StatusBar1.Refresh()
        dt = New DataTable
        odt = New DataTable
        CreateNewDatabase.FillNewTable(dt, NewRowCount, "tblFlightTimeType")
        ' tblUserPref is read a second time, now as the source for the flight time type table.
        CreateNewDatabase.FillOldTable(odt, OldRowCount, "tblUserPref")
        CreateNewDatabase.copyCustomTimeType(odt, dt)
        StatusBar1.Text = "Conversion complete.  Please copy the output file (PFL2.0.mdb) to the \Data folder of PFL 2."
        StatusBar1.Refresh()
    End Sub

    ''' <summary>
    ''' With "C:\Logs\old.mdb" in the box, the dialog opens in "C:\Logs\". With no separator,
    ''' LastIndexOf gives -1, so the substring length is 0 and the directory is empty.
    ''' </summary>
    Private Sub btnOld_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOld.Click
        OpenFileDialog1.Filter = "MS Access | *.mdb"
        ' The dialog opens in the folder of the path in the box: all up to its last separator.
        OpenFileDialog1.InitialDirectory = txtPath.Text.Trim.Substring(0, txtPath.Text.Trim.LastIndexOf(IO.Path.DirectorySeparatorChar) + 1)
        ' Cancel leaves the box unchanged; OK replaces it with the chosen file's full path.
        Select Case OpenFileDialog1.ShowDialog
            Case DialogResult.Cancel
            Case DialogResult.OK
                txtPath.Text = OpenFileDialog1.FileName
        End Select
    End Sub

End Class
