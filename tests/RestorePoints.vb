Friend Module RestorePoints
    ''' <summary>
    ''' Runs the action and returns the text of the one restore point it writes beside the program,
    ''' deleting the file.
    ''' </summary>
    Function Recorded(ByVal action As Action) As String
        Dim before = Directory.GetFiles(Application.StartupPath, "net65log-*.txt")
        action()
        Dim point = Directory.GetFiles(Application.StartupPath, "net65log-*.txt").Except(before).Single()
        Dim text = File.ReadAllText(point)
        File.Delete(point)
        Return text
    End Function
End Module
