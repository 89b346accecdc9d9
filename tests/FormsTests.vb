Imports System.IO
Imports System.Reflection
Imports Program = NETSpeedBoost65.My.MyProject

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class FormsTests
    <Fact>
    Public Sub StartShowsWelcomeAndRecordsRestorePoint()
        Dim before = Directory.GetFiles(Application.StartupPath, "net65log-*.txt")
        Dim app = Program.Application
        app.GetType().GetMethod("OnCreateMainForm", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(app, Nothing)
        Dim main = CType(app.GetType().GetProperty("MainForm", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(app), Form)
        Assert.IsType(Of frmwelcome)(main)
        main.Show()
        Dim added = Directory.GetFiles(Application.StartupPath, "net65log-*.txt").Except(before).ToList()
        main.Hide()
        Assert.Single(added)
        Dim point = File.ReadAllText(added(0))
        File.Delete(added(0))
        Assert.Contains("mtu:", point)
        Assert.Contains("receivewindow:", point)
        Assert.Contains("ttl:", point)
    End Sub

    <Fact>
    Public Sub OptimizeWithDslEndsInSuccess()
        Dim form = Program.Forms.frmmain
        form.Show()
        form.RadioButton2.Checked = True
        Dim boxes = Answer(AddressOf form.Button1.PerformClick, DialogResult.OK)
        Assert.Equal({"Success: Your network settings have been successfully optimized."}, boxes)
    End Sub

    <Fact>
    Public Sub ExitClosesBothWindows()
        Dim welcome = Program.Forms.frmwelcome
        Dim main = Program.Forms.frmmain
        welcome.Show()
        welcome.Button1.PerformClick()
        Assert.True(main.Visible)
        Assert.False(welcome.Visible)
        main.Button3.PerformClick()
        Assert.True(welcome.IsDisposed)
        Assert.True(main.IsDisposed)
    End Sub
End Class
