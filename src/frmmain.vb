''' <summary>
''' Runs the optimization screen. Button1 chooses one Apply…Settings routine by which of six radio
''' buttons is checked, runs it, and then shows a success message box. Button2 opens frmbackup as a
''' modal dialog. Button3 and closing this window both end the program through CloseApp. The form
''' keeps no state of its own; the work is done by the routines it calls.
''' </summary>
Public Class frmmain

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        If RadioButton1.Checked Then
            ApplyCableSettings()
        ElseIf RadioButton2.Checked Then
            ApplyDSLSettings()
        ElseIf RadioButton3.Checked Then
            ApplySatelliteSettings()
        ElseIf RadioButton4.Checked Then
            ApplyDUNSettings()
        ElseIf RadioButton5.Checked Then
            ApplyLANSettings()
        ElseIf RadioButton6.Checked Then
            ApplyWirelessSettings()
        End If
        MsgBox("Your network settings have been successfully optimized.", MsgBoxStyle.Information, "Success")
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        frmbackup.ShowDialog()
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        CloseApp()
    End Sub

    Private Sub frmmain_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        ' The welcome window is only hidden, so closing this one must end the program.
        CloseApp()
    End Sub
End Class
