''' <summary>
''' Answers the boxes that the program opens while a test runs, so that no test waits for a person:
''' each message box is recorded as "caption: text" and closed, an input box gets Reply and OK, and
''' a file dialog gets FileName and Open, or Cancel when FileName is Nothing.
''' </summary>
Public Class Dialogs
    Implements IDisposable

    Public ReadOnly Seen As New List(Of String)
    Public Reply As String = ""
    Public FileName As String
    Private WithEvents Ticker As New Timer With {.Interval = 50, .Enabled = True}

    Private Sub Answer(ByVal sender As Object, ByVal e As EventArgs) Handles Ticker.Tick
        For Each box As Form In Application.OpenForms.Cast(Of Form).ToArray()
            If TypeOf box Is PFLDatabaseConverter.Form1 OrElse Not box.Visible Then Continue For
            Dim controls = AllControls(box)
            Dim message = box.GetType().GetField("msgbox_text", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)
            If message IsNot Nothing Then
                Seen.Add(box.Text & ": " & CStr(message.GetValue(box)))
                box.Close()
            ElseIf controls.OfType(Of TextBox).Any() Then
                Seen.Add(box.Text & ": " & controls.OfType(Of Label).First().Text)
                controls.OfType(Of TextBox).First().Text = Reply
                Press(controls, "OK")
            ElseIf FileName Is Nothing Then
                Press(controls, "Cancel")
            Else
                controls.First(Function(c) c.GetType() Is GetType(ComboBox) AndAlso c.Text = "").Text = FileName
                Press(controls, "Open")
            End If
        Next
    End Sub

    Private Shared Sub Press(ByVal controls As List(Of Control), ByVal caption As String)
        controls.OfType(Of Button).First(Function(b) b.Text = caption).PerformClick()
    End Sub

    Private Shared Function AllControls(ByVal parent As Control) As List(Of Control)
        Dim found As New List(Of Control)
        For Each child As Control In parent.Controls
            found.Add(child)
            found.AddRange(AllControls(child))
        Next
        Return found
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Ticker.Dispose()
    End Sub
End Class
