''' <summary>
''' Tests the frmbackup restore wizard against net65log-*.txt restore point files kept beside the
''' program. Each test starts and ends with no such files, and Dispose also removes the saved
''' registration. This lets each test write one known point through Wizard and check how it is
''' listed and restored. Restores are driven by clicking Button1, with Answer replying to the
''' message boxes that follow.
''' </summary>
Public Class RestoreTests
    Implements IDisposable

    ''' <summary>
    ''' The name holds month-day-year-hour-minute-second and AM/PM. The wizard lists it as Item: a
    ''' spelled-out date and time, followed by the name in parentheses.
    ''' </summary>
    Private Const Point As String = "net65log-12-15-2026-4-47-02-PM.txt"
    Private Const Item As String = "December 15, 2026, 4:47:02 PM (" & Point & ")"

    Public Sub New()
        ClearPoints()
    End Sub

    Private Sub ClearPoints()
        For Each found In Directory.GetFiles(Application.StartupPath, "net65log-*.txt")
            File.Delete(found)
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ClearPoints()
        Registry.CurrentUser.DeleteSubKeyTree("Software\VB and VBA Program Settings\norvovan", False)
    End Sub

    ''' <summary>
    ''' Writes the given text to the Point file before the form is created, so that it is among the
    ''' points the new form lists.
    ''' </summary>
    Private Function Wizard(Optional ByVal content As String = Nothing) As frmbackup
        If content IsNot Nothing Then File.WriteAllText(Path.Combine(Application.StartupPath, Point), content)
        Dim form As New frmbackup()
        form.Show()
        Return form
    End Function

    <Fact>
    Public Sub ListsTheRestorePointsBesideTheProgram()
        Using empty = Wizard()
            Assert.Equal({"No restore point is found."}, empty.ListBox1.Items.Cast(Of String)())
            Assert.False(empty.Button1.Enabled)
        End Using
        File.WriteAllText(Path.Combine(Application.StartupPath, "net65log-1-2-2027-10-05-07-AM.txt"), "")
        Using listed = Wizard("")
            ' Ordering by length puts the January item first, because its text is shorter than
            ' Item.
            Assert.Equal({"January 2, 2027, 10:05:07 AM (net65log-1-2-2027-10-05-07-AM.txt)", Item}, listed.ListBox1.Items.Cast(Of String)().OrderBy(Function(text) text.Length))
            Assert.True(listed.Button1.Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub ListsThePointTheStartRecordsUnderA24HourClock()
        Dim culture = Threading.Thread.CurrentThread.CurrentCulture
        ' Under en-GB times use a 24-hour clock, yet the pattern still expects AM/PM in both the
        ' listed time and the file name.
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("en-GB")
        Try
            StartupRegCheck()
            Using form = Wizard()
                Assert.Matches("^\w+ \d+, \d{4}, \d+:\d\d:\d\d [AP]M \(net65log-[\d-]+-[AP]M\.txt\)$", CStr(form.ListBox1.Items(0)))
            End Using
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = culture
        End Try
    End Sub

    <Fact>
    Public Sub RestoreInTrialModeSaysSoAndNothingMore()
        Using form = Wizard("mtu: 1500 receivewindow: 373360 ttl: 32")
            form.ListBox1.SelectedIndex = 0
            ' Without a saved registration, a restore click shows only the Trial Mode box.
            Assert.Equal({"Trial Mode: Sorry, this function is not available in trial mode."}, Answer(AddressOf form.Button1.PerformClick, DialogResult.Yes))
        End Using
    End Sub

    ' With no values expected, no point is chosen.
    <Theory>
    <InlineData("", "")>
    <InlineData("mtu: 1500 receivewindow: 373360 ttl: 32", "MTU:\s+1500\s+Default Receive Window:\s+373360\s+Time to Alive:\s+32\r\n")>
    <InlineData("mtu:  receivewindow:  ttl: ", "MTU:\s+0\s+Default Receive Window:\s+0\s+Time to Alive:\s+0\r\n")>
    Public Sub RestoreConfirmsTheChosenPointsValues(ByVal point As String, ByVal values As String)
        SaveSetting("norvovan", "netspeedboost60", "optimize", "yes")
        Using form = Wizard(point)
            ' In the third row, empty values in the point are shown as 0 in the confirmation.
            If values <> "" Then form.ListBox1.SelectedIndex = 0
            Dim boxes = Answer(AddressOf form.Button1.PerformClick, DialogResult.Yes)
            If values = "" Then
                Assert.Empty(boxes)
            Else
                ' The confirmation names the chosen point as Item and lists its values on the
                ' following line.
                Assert.StartsWith("Confirmation: This will revert your network settings to " & Item & vbCrLf, boxes(0))
                Assert.Matches(values, boxes(0))
                Assert.Equal("Success: Your network settings have been successfully restored.", boxes(1))
            End If
        End Using
    End Sub
End Class
