''' <summary>
''' A fresh folder holding the old-layout sample (stubs/old-layout-sample.sql) as logbook.mdb, with
''' any further SQL applied; Convert runs the program's Start on it, and Query reads the new database.
''' </summary>
Public Class Sample
    Public ReadOnly Folder As String = IO.Path.Combine(IO.Path.GetTempPath(), IO.Path.GetRandomFileName())
    Public ReadOnly OldPath As String = IO.Path.Combine(Folder, "logbook.mdb")
    Public ReadOnly NewPath As String = IO.Path.Combine(Folder, "PFL2.0.mdb")
    Public Boxes As Dialogs
    Public Status As String

    Public Sub New(Optional ByVal changes As String = "")
        IO.Directory.CreateDirectory(Folder)
        Using cn As New SqliteConnection("Data Source=" & OldPath), cmd As New SqliteCommand(IO.File.ReadAllText("old-layout-sample.sql") & changes, cn)
            cn.Open()
            cmd.ExecuteNonQuery()
        End Using
    End Sub

    ''' <summary>Types the path into the main window and presses Start on its toolbar.</summary>
    Public Function Convert(Optional ByVal path As String = Nothing) As Sample
        Boxes = New Dialogs With {.Reply = "2"}
        Using window As New PFLDatabaseConverter.Form1, answering As Dialogs = Boxes
            window.txtPath.Text = If(path, OldPath)
            GetType(ToolBar).GetMethod("OnButtonClick", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic) _
                .Invoke(window.ToolBar1, {New ToolBarButtonClickEventArgs(window.btnStart)})
            Status = window.StatusBar1.Text
        End Using
        Return Me
    End Function

    ''' <summary>The rows of a query on the new database, each as its values joined by "|".</summary>
    Public Function Query(ByVal sql As String) As String()
        Dim rows As New List(Of String)
        Using cn As New SqliteConnection("Data Source=" & NewPath & ";FailIfMissing=True"), cmd As New SqliteCommand(sql, cn)
            cn.Open()
            Using reader = cmd.ExecuteReader()
                While reader.Read()
                    rows.Add(String.Join("|", Enumerable.Range(0, reader.FieldCount).Select(Function(i) reader.GetValue(i).ToString())))
                End While
            End Using
        End Using
        Return rows.ToArray()
    End Function
End Class
