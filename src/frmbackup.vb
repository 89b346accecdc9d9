Imports System.IO
Public Class frmbackup

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Each matching file name must have eight dash-separated parts: month number, day, year, hour,
    ''' minute, second, then AM/PM followed by the extension. For example,
    ''' "net65log-3-14-2020-9-05-30-PM.txt" is listed as "March 14, 2020, 9:05:30 PM
    ''' (net65log-3-14-2020-9-05-30-PM.txt)".
    ''' </summary>
    Private Sub frmbackup_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim resultfile As FileInfo
        Dim dir As New DirectoryInfo(Application.StartupPath)
        Dim files() As FileInfo
        ' Restore points are looked up beside the program, where StartupRegCheck writes them.
        files = dir.GetFiles("net65log-*.txt")
        Dim mon As String = ""
        Dim dat As String = ""
        Dim yr As String = ""
        Dim datetext As String = ""
        Dim hr As String = ""
        Dim min As String = ""
        Dim sec As String = ""
        Dim ampm As String = ""
        Dim timetext As String = ""

        ListBox1.Items.Clear()
        ' With nothing to list, the placeholder line is shown and the restore button is disabled,
        ' so the button handler never parses the placeholder as a file name.
        If files.Length = 0 Then
            ListBox1.Items.Add("No restore point is found.")
            Button1.Enabled = False
            Exit Sub
        Else
            For Each resultfile In files
                mon = MonthName(resultfile.Name.Split("-")(1))
                dat = resultfile.Name.Split("-")(2)
                yr = resultfile.Name.Split("-")(3)
                datetext = mon & " " & dat & ", " & yr
                hr = resultfile.Name.Split("-")(4)
                min = resultfile.Name.Split("-")(5)
                sec = resultfile.Name.Split("-")(6)
                ampm = resultfile.Name.Split("-")(7).Split(".")(0)
                timetext = hr & ":" & min & ":" & sec & " " & ampm
                ' The file name goes last, in parentheses, because Button1_Click recovers it by
                ' splitting the selected line at "(".
                ListBox1.Items.Add(datetext & ", " & timetext & " (" & resultfile.Name & ")")
            Next
            Button1.Enabled = True
        End If

    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' Restoring is allowed only when the stored "optimize" setting holds a value other than
        ' "no". A missing setting reads as "no".
        If GetSetting("norvovan", "netspeedboost60", "optimize", "no") = "no" Then
            MsgBox("Sorry, this function is not available in trial mode.", MsgBoxStyle.Information, "Trial Mode")
            Exit Sub
        End If

        If Len(Trim(ListBox1.Text)) = 0 Then Exit Sub
        Dim filepath As String = ""
        Dim fullpath As String = ""
        ' Only the name in parentheses contains "(", so element 1 is the name plus ")", and the
        ' next line drops that last character.
        filepath = Split(ListBox1.Text, "(")(1)
        filepath = filepath.Substring(0, filepath.Length - 1)
        fullpath = Application.StartupPath & "\" & filepath
        Dim sr As New StreamReader(fullpath)
        Dim file As String = ""
        file = sr.ReadToEnd
        file = Trim(file)
        sr.Close()
        Dim defMTU, defwindow, defTTL As String
        defMTU = ""
        defwindow = ""
        defTTL = ""
        Dim ln1, ln2 As Integer
        ln1 = 0
        ln2 = 0
        ' InStr gives 1-based positions while Substring takes 0-based indexes. So ln1 + 4 starts
        ' one character past "mtu:", and the length ends just before "receivewindow:". The file
        ' must hold the keys in the order mtu, receivewindow, ttl.
        ln1 = InStr(file, "mtu:", CompareMethod.Text)
        ln2 = InStr(file, "receivewindow:", CompareMethod.Text)
        defMTU = file.Substring(ln1 + 4, ln2 - ln1 - 5)
        ln1 = InStr(file, "receivewindow:", CompareMethod.Text)
        ln2 = InStr(file, "ttl:", CompareMethod.Text)
        defwindow = file.Substring(ln1 + 14, ln2 - ln1 - 15)
        ' Here ln1 + 3 is the 0-based index right after "ttl:", so TTL runs to the end of the
        ' trimmed text with no separator skipped.
        ln1 = InStr(file, "ttl:", CompareMethod.Text)
        ln2 = file.Length
        defTTL = file.Substring(ln1 + 3, ln2 - ln1 - 3)
        ' Blank values become "0" so the numeric conversions below always receive a digit string.
        If Trim(defMTU).Length = 0 Then defMTU = "0"
        If Trim(defwindow).Length = 0 Then defwindow = "0"
        If Trim(defTTL).Length = 0 Then defTTL = "0"
        Dim result As Object = MsgBox("This will revert your network settings to " & ListBox1.Text & vbCrLf & _
            "MTU: " & defMTU & " Default Receive Window: " & defwindow & " Time to Alive: " & defTTL & vbCrLf & vbCrLf & _
            "Are you sure you want to continue?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "Confirmation")
        ' The conversions sit inside the Try, so a non-numeric value shows the error message
        ' rather than escaping.
        Try
            If result = MsgBoxResult.Yes Then
                ApplyOptimization(CInt(defMTU), CDbl(defwindow), CInt(defTTL), False)
                MsgBox("Your network settings have been successfully restored.", MsgBoxStyle.Information, "Success")
            End If
        Catch ex As Exception
            MsgBox("There was an error restoring your network settings." & vbNewLine & ex.Message, MsgBoxStyle.Information, "Error")
        End Try
    End Sub
End Class
