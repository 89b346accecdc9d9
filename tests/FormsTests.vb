<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class FormsTests
    <Fact>
    Public Sub StartShowsWelcomeAndRecordsRestorePoint()
        Dim app = Program.Application
        ' Invoking OnCreateMainForm by reflection makes the application framework choose its start
        ' form without running a message loop. MainForm is then read back the same way.
        app.GetType().GetMethod("OnCreateMainForm", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(app, Nothing)
        Dim main = CType(app.GetType().GetProperty("MainForm", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(app), Form)
        Assert.IsType(Of frmwelcome)(main)
        ' Showing the welcome form raises its Load handler, which writes one restore point file.
        ' Recorded returns that file's text.
        Dim point = Recorded(AddressOf main.Show)
        main.Hide()
        Assert.Contains("mtu:", point)
        Assert.Contains("receivewindow:", point)
        Assert.Contains("ttl:", point)
    End Sub

    <Fact>
    Public Sub OptimizeWithDslEndsInSuccess()
        Dim form = Program.Forms.frmmain
        form.Show()
        form.RadioButton2.Checked = True
        ' Answer closes the success box with OK so that PerformClick can return. RadioButton2
        ' selects the ApplyDSLSettings branch.
        Dim boxes = Answer(AddressOf form.Button1.PerformClick, DialogResult.OK)
        Assert.Equal({"Success: Your network settings have been successfully optimized."}, boxes)
    End Sub

    <Fact>
    Public Sub ExitClosesBothWindowsAndEndsTheProgram()
        Dim windows As New List(Of Form)
        Dim stillRunning = False
        Dim afterNext As Boolean() = {}
        Dim timer As New Timer With {.Interval = 100}
        ' The first tick runs inside the loop that Run starts. It clicks Next on the welcome
        ' window, notes which windows are visible, and then clicks Exit.
        AddHandler timer.Tick,
            Sub()
                ' A second tick finds the program still running: its loop is ended so that the test fails.
                If windows.Count > 0 Then stillRunning = True : Application.ExitThread() : Return
                windows.AddRange({Program.Forms.frmwelcome, Program.Forms.frmmain})
                Program.Forms.frmwelcome.Button1.PerformClick()
                afterNext = windows.Select(Function(window) window.Visible).ToArray()
                Program.Forms.frmmain.Button3.PerformClick()
            End Sub
        timer.Start()
        ' Run blocks until the program's loop ends. If Exit works, Run returns before a second
        ' tick.
        Program.Application.Run({})
        timer.Dispose()
        ' After Next, the welcome window is hidden and the main window is shown.
        Assert.Equal({False, True}, afterNext)
        Assert.False(stillRunning)
        Assert.True(windows.All(Function(window) window.IsDisposed))
    End Sub
End Class
