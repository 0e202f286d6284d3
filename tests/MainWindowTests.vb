''' <summary>
''' Builds the main form the way startup does, by invoking MyApplication's non-public
''' OnCreateMainForm through reflection and reading the non-public MainForm property, and checks its
''' title, status text, default path and single Start button with its 16-pixel icon. The Browse
''' tests show the form while a Dialogs instance answers the file dialog, either with a chosen file
''' or with Cancel, and then check what the path box holds.
''' </summary>
Public Class MainWindowTests
    <Fact>
    Public Sub TheProgramOpensTheConversionWindow()
        Dim app As New PFLDatabaseConverter.My.MyApplication
        Dim flags = Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic
        GetType(PFLDatabaseConverter.My.MyApplication).GetMethod("OnCreateMainForm", flags).Invoke(app, Nothing)
        Using window = Assert.IsType(Of PFLDatabaseConverter.Form1)(GetType(ApplicationServices.WindowsFormsApplicationBase).GetProperty("MainForm", flags).GetValue(app))
            Assert.Equal("PFL Database Conversion Tool", window.Text)
            Assert.Equal("Ready...", window.StatusBar1.Text)
            Assert.Equal("C:\Program Files\Pocket Flight Log\Data\PFL2.mdb", window.txtPath.Text)
            Dim start = Assert.Single(window.ToolBar1.Buttons.Cast(Of ToolBarButton))
            Assert.Equal("Start", start.Text)
            Assert.Equal(New Drawing.Size(16, 16), window.ToolBar1.ImageList.Images(start.ImageIndex).Size)
        End Using
    End Sub

    <Fact>
    Public Sub BrowseFillsThePathWithTheChosenFile()
        Dim chosen As String = New Sample().OldPath
        ' The Dialogs timer must already be running before the click, because the open dialog
        ' blocks PerformClick until the timer answers it.
        Using window As New PFLDatabaseConverter.Form1, boxes As New Dialogs With {.FileName = chosen}
            window.Show()
            window.btnOld.PerformClick()
            Assert.Equal("MS Access | *.mdb", window.OpenFileDialog1.Filter)
            Assert.Equal(chosen, window.txtPath.Text)
        End Using
    End Sub

    <Fact>
    Public Sub CancelInBrowseLeavesThePath()
        ' With FileName left as Nothing, Dialogs presses Cancel, and the default path must
        ' survive.
        Using window As New PFLDatabaseConverter.Form1, boxes As New Dialogs
            window.Show()
            window.btnOld.PerformClick()
            Assert.Equal("C:\Program Files\Pocket Flight Log\Data\PFL2.mdb", window.txtPath.Text)
        End Using
    End Sub
End Class
