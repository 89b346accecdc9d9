Public Class frmwelcome

    Private Sub frmwelcome_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Each start records the values found as a restore point.
        StartupRegCheck()
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        frmmain.Show()
        Me.Hide()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        CloseApp()
    End Sub
End Class
