''' <summary>
''' Answers the message boxes that an action opens: a timer ticks inside each box's own message
''' loop, notes its caption and text and sets its DialogResult.
''' </summary>
Friend Module MessageBoxes
    Function Answer(ByVal action As Action, ByVal reply As DialogResult) As List(Of String)
        Dim seen As New List(Of String)
        Dim answered As New List(Of Form)
        Dim timer As New Timer With {.Interval = 100}
        AddHandler timer.Tick,
            Sub()
                For Each box As Form In Application.OpenForms.Cast(Of Form)().ToList()
                    If box.GetType().Name = "MessageBoxForm" AndAlso Not answered.Contains(box) Then
                        answered.Add(box)
                        seen.Add(box.Text & ": " & CStr(box.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(box)))
                        box.DialogResult = reply
                    End If
                Next
            End Sub
        timer.Start()
        Try
            action()
        Finally
            timer.Dispose()
        End Try
        Return seen
    End Function
End Module
