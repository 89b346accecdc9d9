' Reads and rewrites the TCP/IP tuning values MaxMTU, DefaultRcvWindow and DefaultTTL in the local
' machine registry. The registry key it uses depends on the Windows family that OS_Version
' reports. StartupRegCheck reads the current values, logs them to a timestamped file beside the
' executable through SaveTextToFile, and stores them as per-user settings: the first-seen values
' are kept once and the last-seen values are replaced on each run. Each ApplyXSettings preset
' passes fixed numbers to ApplyOptimization, which writes them to the same keys and, if a stored
' setting allows, adds further TCP options. GetHTML fetches a page as text, and CloseApp shuts the
' application down.
Option Explicit On

Imports Microsoft.Win32
Imports System.Math
Imports System.IO
Imports System.Net
Module Common
    ''' <summary>
    ''' Closes both forms first, then Application.Exit ends the message loop, so the application
    ''' stops even if other windows are still open.
    ''' </summary>
    Public Sub CloseApp()
        frmwelcome.Close()
        frmmain.Close()
        Application.Exit()
    End Sub
    ''' <summary>
    ''' Reads the whole response body into one string with a StreamReader, which assumes UTF-8
    ''' unless the stream starts with a byte order mark. Errors from a malformed URL, the network or
    ''' an HTTP error status are raised by Create or GetResponse and go to the caller uncaught.
    ''' </summary>
    Public Function GetHTML(ByVal sURL As String) As String
        ' Get the web page contents.
        Dim req As HttpWebRequest =
            DirectCast(WebRequest.Create(sURL), HttpWebRequest)
        Dim resp As WebResponse = req.GetResponse()
        Dim strm As Stream = resp.GetResponseStream()
        Dim html As String = (New StreamReader(strm)).ReadToEnd()

        ' The stream is closed before the response; closing the response frees the connection for
        ' reuse.
        strm.Close()
        resp.Close()

        Return html
    End Function
    ''' <summary>
    ''' The exact strings returned here are matched word for word in StartupRegCheck and
    ''' ApplyOptimization, so renaming one changes which registry branch those methods take. Any
    ''' version not listed stays "Unknown Windows Version", and both methods then skip every
    ''' registry read and write.
    ''' </summary>
    Public Function OS_Version() As String
        Dim sOS As String = "Unknown Windows Version"

        With Environment.OSVersion
            Select Case .Platform
                Case PlatformID.Win32Windows

                    ' The 9x family is split by minor version: 4.0 is 95, 4.10 is 98 and 4.90 is
                    ' Me; any other minor keeps the default text.
                    Select Case .Version.Minor
                        Case 0  ' Win95
                            sOS = "Windows 95"
                        Case 10  ' win98
                            If .Version.Revision.ToString = "2222A" Then
                                sOS = "Windows 98 Second Edition"
                            Else
                                sOS = "Windows 98"
                            End If
                        Case 90 ' winME
                            sOS = "Windows Me"
                    End Select

                Case PlatformID.Win32NT

                    ' NT-family versions are split by major version. Case 6 matches every 6.x
                    ' minor, so they all report "Windows Vista", and a major version above 6 keeps
                    ' the default text.
                    Select Case .Version.Major
                        Case 3
                            sOS = "Windows NT 3.51"
                        Case 4
                            sOS = "Windows NT 4.0"
                        Case 5  ' 2000 is 5.0, XP 5.1, Win2003 5.2
                            If .Version.Minor = 0 Then
                                sOS = "Windows 2000"
                            ElseIf .Version.Minor = 1 Then
                                sOS = "Windows XP"
                            ElseIf .Version.Minor = 2 Then
                                sOS = "Windows Server 2003"
                            Else
                                sOS = "Unknown Windows Version"
                            End If
                        Case 6
                            sOS = "Windows Vista"

                    End Select

            End Select
        End With

        Return sOS
    End Function
    ''' <summary>
    ''' Each value is read in its own Try. If OpenSubKey returns Nothing, GetValue raises an
    ''' exception that is caught: a message is shown, that value stays "", and the other reads still
    ''' run. A key that exists but lacks the value also yields "", through GetValue's default, and
    ''' shows no message.
    ''' </summary>
    Sub StartupRegCheck()
        ' look for highest setting
        Dim mtu As String = ""
        Dim receivewindow As String = ""
        Dim ttl As String = ""
        Dim regkeys As RegistryKey = Nothing
        ' OS_Version is evaluated again for each comparison; all calls return the same text, so
        ' only the order of tests matters.
        If OS_Version() = "Windows 95" Or OS_Version() = "Windows 98 Second Edition" Or OS_Version() = "Windows 98" Or OS_Version() = "Windows Me" Then
            regkeys = Registry.LocalMachine.OpenSubKey("System\CurrentControlSet\Services\Class\NetTrans\0001", False)
            Try
                mtu = CStr(regkeys.GetValue("MaxMTU", ""))
            Catch ex As Exception
                MsgBox("There was an error opening one of the required registry keys." & vbNewLine & "Please ensure your account has administrative right and try again.", MsgBoxStyle.Information, "Error")
            End Try

            ' The same MSTCP key is opened again for each value instead of reusing the earlier
            ' handle.
            regkeys = Registry.LocalMachine.OpenSubKey("System\CurrentControlSet\Services\VxD\MSTCP", False)
            Try
                receivewindow = CStr(regkeys.GetValue("DefaultRcvWindow", ""))
            Catch ex As Exception
                MsgBox("There was an error opening one of the required registry keys." & vbNewLine & "Please ensure your account has administrative right and try again.", MsgBoxStyle.Information, "Error")
            End Try

            regkeys = Registry.LocalMachine.OpenSubKey("System\CurrentControlSet\Services\VxD\MSTCP", False)
            Try
                ttl = CStr(regkeys.GetValue("DefaultTTL", ""))
            Catch ex As Exception
                MsgBox("There was an error opening one of the required registry keys." & vbNewLine & "Please ensure your account has administrative right and try again.", MsgBoxStyle.Information, "Error")
            End Try
        ElseIf OS_Version() = "Windows NT 3.51" Or OS_Version() = "Windows NT 4.0" Or OS_Version() = "Windows 2000" Or OS_Version() = "Windows XP" Or OS_Version() = "Windows Server 2003" Or OS_Version() = "Windows Vista" Then
            regkeys = Registry.LocalMachine.OpenSubKey("System\CurrentControlSet\Services\Tcpip\Parameters", False)
            Try
                mtu = CStr(regkeys.GetValue("MaxMTU", ""))
            Catch ex As Exception
                MsgBox("There was an error opening one of the required registry keys." & vbNewLine & "Please ensure your account has administrative right and try again.", MsgBoxStyle.Information, "Error")
            End Try

            regkeys = Registry.LocalMachine.OpenSubKey("System\CurrentControlSet\Services\Tcpip\Parameters", False)
            Try
                receivewindow = CStr(regkeys.GetValue("DefaultRcvWindow", ""))
            Catch ex As Exception
                MsgBox("There was an error opening one of the required registry keys." & vbNewLine & "Please ensure your account has administrative right and try again.", MsgBoxStyle.Information, "Error")
            End Try

            regkeys = Registry.LocalMachine.OpenSubKey("System\CurrentControlSet\Services\Tcpip\Parameters", False)
            Try
                ttl = CStr(regkeys.GetValue("DefaultTTL", ""))
            Catch ex As Exception
                MsgBox("There was an error opening one of the required registry keys." & vbNewLine & "Please ensure your account has administrative right and try again.", MsgBoxStyle.Information, "Error")
            End Try

        End If
        If regkeys IsNot Nothing Then regkeys.Close()
        Dim timeis As Date = Now
        ' InvariantCulture fixes the separators as "/" and ":" whatever the user's locale, so the
        ' three Replace calls always work. Slashes, colons and spaces each become hyphens, giving
        ' a name of the form net65log-M-d-yyyy-h-mm-ss-AM.txt. Two runs within the same second
        ' write to the same file.
        Dim logging As String = Application.StartupPath & "\net65log-" & Replace(Replace(Replace(timeis.ToString("M/d/yyyy h:mm:ss tt", Globalization.CultureInfo.InvariantCulture), "/", "-"), ":", "-"), " ", "-") & ".txt"
        ' The Boolean result is ignored, so a failed log write does not stop the settings below
        ' from being saved.
        SaveTextToFile("mtu: " & mtu & " receivewindow: " & receivewindow & " ttl: " & ttl, logging, "")
        ' GetSetting and SaveSetting use the current user's VB program-settings area. The stored
        ' flag text is compared with the number 0, so "0" matches and "1" does not. The first-run
        ' values are therefore saved only once, and the flag written last locks them in.
        If GetSetting("norvovan.com", ".netspeedboost", "firsttime", "0") = 0 Then
            SaveSetting("norvovan.com", ".netspeedboost", "firstmtu", mtu)
            SaveSetting("norvovan.com", ".netspeedboost", "firstreceivewindow", receivewindow)
            SaveSetting("norvovan.com", ".netspeedboost", "firstttl", ttl)
            SaveSetting("norvovan.com", ".netspeedboost", "firsttime", "1")
        End If
        ' The last-seen values are replaced on every start, so they show the state at the latest
        ' launch, while the first-run values above keep the state from the first launch.
        SaveSetting("norvovan.com", ".netspeedboost", "lastmtu", mtu)
        SaveSetting("norvovan.com", ".netspeedboost", "lastreceivewindow", receivewindow)
        SaveSetting("norvovan.com", ".netspeedboost", "lastttl", ttl)
    End Sub
    ''' <summary>
    ''' The StreamWriter constructor creates the file, or overwrites it if it exists, and writes
    ''' UTF-8. The result is True only after the write and the close both succeed; any exception is
    ''' caught and gives False.
    ''' </summary>
    Function SaveTextToFile(ByVal strData As String,
 ByVal FullPath As String,
   Optional ByVal ErrInfo As String = "") As Boolean
        Dim bAns As Boolean = False
        Dim objReader As StreamWriter
        Try
            objReader = New StreamWriter(FullPath)
            objReader.Write(strData)
            objReader.Close()
            bAns = True
        Catch Ex As Exception
            ErrInfo = Ex.Message

        End Try
        Return bAns
    End Function
    ''' <summary>
    ''' The presets differ only in MTU, receive window and TTL; for example, cable passes 1500,
    ''' 373360 and 32. Each passes True for the extra options, but ApplyOptimization can turn that
    ''' off.
    ''' </summary>
    Public Sub ApplyCableSettings()
        ApplyOptimization(1500, 373360, 32, True)
    End Sub
    Public Sub ApplyDSLSettings()
        ApplyOptimization(1500, 63888, 48, True)
    End Sub
    Public Sub ApplySatelliteSettings()
        ApplyOptimization(1466, 372300, 64, True)
    End Sub
    ''' <summary>
    ''' This preset passes the smallest values of all: MTU 576 and receive window 6096.
    ''' </summary>
    Public Sub ApplyDUNSettings()
        ApplyOptimization(576, 6096, 64, True)
    End Sub
    Public Sub ApplyLANSettings()
        ApplyOptimization(1500, 8192, 32, True)
    End Sub
    Public Sub ApplyWirelessSettings()
        ApplyOptimization(1460, 373360, 48, True)
    End Sub
    ''' <summary>
    ''' The three main values are converted with CStr and stored as String-kind values, so MaxMTU is
    ''' stored as the text "1500" rather than as a number.
    ''' </summary>
    Public Sub ApplyOptimization(ByVal maxmtu As Integer, ByVal defaultrcvwindow As Double, ByVal ttl As Integer, ByVal extraOptimization As Boolean)
        ' The extra options are turned off unless a per-user "optimize" setting exists and is not
        ' "no". This setting uses different application and section names from those in
        ' StartupRegCheck, and with its default of "no" the extras stay off until something saves
        ' it.
        If GetSetting("norvovan", "netspeedboost60", "optimize", "no") = "no" Then extraOptimization = False
        Dim regkeys As RegistryKey = Nothing
        ' Each write has its own Try. A missing key, or one that cannot be opened for writing
        ' without administrative rights, shows a message and the next write is still attempted. A
        ' run without rights can therefore show several messages in a row.
        If OS_Version() = "Windows 95" Or OS_Version() = "Windows 98 Second Edition" Or OS_Version() = "Windows 98" Or OS_Version() = "Windows Me" Then
            Try
                regkeys = Registry.LocalMachine.OpenSubKey("System\CurrentControlSet\Services\Class\NetTrans\0001", True)
                regkeys.SetValue("MaxMTU", CStr(maxmtu), RegistryValueKind.String)
            Catch ex As Exception
                MsgBox("There was an error writing to the Windows registry." & vbNewLine & "Please ensure your account has administrative right and try again.", MsgBoxStyle.Information, "Error")
            End Try

            Try
                regkeys = Registry.LocalMachine.OpenSubKey("System\CurrentControlSet\Services\VxD\MSTCP", True)
                ' The Double is passed as its text, which the String kind stores as it is.
                regkeys.SetValue("DefaultRcvWindow", CStr(defaultrcvwindow), RegistryValueKind.String)
            Catch ex As Exception
                MsgBox("There was an error writing to the Windows registry." & vbNewLine & "Please ensure your account has administrative right and try again.", MsgBoxStyle.Information, "Error")
            End Try

            Try
                regkeys = Registry.LocalMachine.OpenSubKey("System\CurrentControlSet\Services\VxD\MSTCP", True)
                regkeys.SetValue("DefaultTTL", CStr(ttl), RegistryValueKind.String)
            Catch ex As Exception
                MsgBox("There was an error writing to the Windows registry." & vbNewLine & "Please ensure your account has administrative right and try again.", MsgBoxStyle.Information, "Error")
            End Try

            ' On the 9x branch the only extra option is PMTUBlackHoleDetect, written as the text
            ' "0".
            If extraOptimization = True Then
                Try
                    regkeys = Registry.LocalMachine.OpenSubKey("System\CurrentControlSet\Services\VxD\MSTCP", True)
                    regkeys.SetValue("PMTUBlackHoleDetect", "0", RegistryValueKind.String)
                Catch ex As Exception
                    MsgBox("There was an error writing to the Windows registry." & vbNewLine & "Please ensure your account has administrative right and try again.", MsgBoxStyle.Information, "Error")
                End Try
            End If
        ElseIf OS_Version() = "Windows NT 3.51" Or OS_Version() = "Windows NT 4.0" Or OS_Version() = "Windows 2000" Or OS_Version() = "Windows XP" Or OS_Version() = "Windows Server 2003" Or OS_Version() = "Windows Vista" Then
            Try
                regkeys = Registry.LocalMachine.OpenSubKey("System\CurrentControlSet\Services\Tcpip\Parameters", True)
                regkeys.SetValue("MaxMTU", CStr(maxmtu), RegistryValueKind.String)
            Catch ex As Exception
                MsgBox("There was an error writing to the Windows registry." & vbNewLine & "Please ensure your account has administrative right and try again.", MsgBoxStyle.Information, "Error")
            End Try

            Try
                regkeys = Registry.LocalMachine.OpenSubKey("System\CurrentControlSet\Services\Tcpip\Parameters", True)
                regkeys.SetValue("DefaultRcvWindow", CStr(defaultrcvwindow), RegistryValueKind.String)
            Catch ex As Exception
                MsgBox("There was an error writing to the Windows registry." & vbNewLine & "Please ensure your account has administrative right and try again.", MsgBoxStyle.Information, "Error")
            End Try

            Try
                regkeys = Registry.LocalMachine.OpenSubKey("System\CurrentControlSet\Services\Tcpip\Parameters", True)
                regkeys.SetValue("DefaultTTL", CStr(ttl), RegistryValueKind.String)
            Catch ex As Exception
                MsgBox("There was an error writing to the Windows registry." & vbNewLine & "Please ensure your account has administrative right and try again.", MsgBoxStyle.Information, "Error")
            End Try

            If extraOptimization = True Then
                Try
                    regkeys = Registry.LocalMachine.OpenSubKey("System\CurrentControlSet\Services\Tcpip\Parameters", True)
                    ' With the DWord kind, SetValue converts the string "1" to a 32-bit integer
                    ' before storing it, so these options end up as numbers, unlike the String
                    ' values written above.
                    regkeys.SetValue("Tcp1323Opts", "1", RegistryValueKind.DWord)
                Catch ex As Exception
                    MsgBox("There was an error writing to the Windows registry." & vbNewLine & "Please ensure your account has administrative right and try again.", MsgBoxStyle.Information, "Error")
                End Try
                Try
                    regkeys = Registry.LocalMachine.OpenSubKey("System\CurrentControlSet\Services\Tcpip\Parameters", True)
                    regkeys.SetValue("EnablePMTUDiscovery", "1", RegistryValueKind.DWord)
                Catch ex As Exception
                    MsgBox("There was an error writing to the Windows registry." & vbNewLine & "Please ensure your account has administrative right and try again.", MsgBoxStyle.Information, "Error")
                End Try

                Try
                    regkeys = Registry.LocalMachine.OpenSubKey("System\CurrentControlSet\Services\Tcpip\Parameters", True)
                    regkeys.SetValue("SackOpts", "1", RegistryValueKind.DWord)
                Catch ex As Exception
                    MsgBox("There was an error writing to the Windows registry." & vbNewLine & "Please ensure your account has administrative right and try again.", MsgBoxStyle.Information, "Error")
                End Try
                Try
                    regkeys = Registry.LocalMachine.OpenSubKey("System\CurrentControlSet\Services\Tcpip\Parameters", True)
                    regkeys.SetValue("TcpMaxDupAcks", "2", RegistryValueKind.DWord)
                Catch ex As Exception
                    MsgBox("There was an error writing to the Windows registry." & vbNewLine & "Please ensure your account has administrative right and try again.", MsgBoxStyle.Information, "Error")
                End Try
                Try
                    regkeys = Registry.LocalMachine.OpenSubKey("System\CurrentControlSet\Services\Tcpip\Parameters", True)
                    ' EnablePMTUBHDetect is written as String-kind text, unlike the DWord options
                    ' just before it.
                    regkeys.SetValue("EnablePMTUBHDetect", "0", RegistryValueKind.String)
                Catch ex As Exception
                    MsgBox("There was an error writing to the Windows registry." & vbNewLine & "Please ensure your account has administrative right and try again.", MsgBoxStyle.Information, "Error")
                End Try
            End If

            ' On the NT branch this value is written on every call, outside the extraOptimization
            ' test. On the 9x branch it is written only inside that test.
            Try
                regkeys = Registry.LocalMachine.OpenSubKey("System\CurrentControlSet\Services\Tcpip\Parameters", True) 'PMTU Blackholing detection with satellite/cable can cause problems
                regkeys.SetValue("PMTUBlackHoleDetect", "0", RegistryValueKind.String)
            Catch ex As Exception
                MsgBox("There was an error writing to the Windows registry." & vbNewLine & "Please ensure your account has administrative right and try again.", MsgBoxStyle.Information, "Error")
            End Try
        End If
        If regkeys IsNot Nothing Then regkeys.Close()
    End Sub
End Module
