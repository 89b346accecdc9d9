' A stand-in for the Windows host that these machines lack, for the tests alone. While it is in
' use the running program sees the given Windows platform and version, and Mono's registry holds
' the keys where Windows's TCP/IP stack keeps its values for that platform; Dispose deletes the
' keys it created and puts the real identity back. Mono's Windows Forms cannot draw or open a
' message box while a Windows identity is set, so no window is to be shown while it is in use.

Friend Class WindowsHost
    Implements IDisposable

    Public Const Parameters As String = "System\CurrentControlSet\Services\Tcpip\Parameters"
    Public Const NetTrans As String = "System\CurrentControlSet\Services\Class\NetTrans\0001"
    Public Const MSTCP As String = "System\CurrentControlSet\Services\VxD\MSTCP"

    ' Mono keeps the identity that Environment.OSVersion returns in this field.
    Private Shared ReadOnly identity As FieldInfo = GetType(Environment).GetField("os", BindingFlags.NonPublic Or BindingFlags.Static)
    Private ReadOnly real As OperatingSystem = Environment.OSVersion
    Private ReadOnly created As New List(Of String)

    Public Sub New(ByVal platform As PlatformID, ByVal version As Version)
        Dim paths As String() = {}
        If platform = PlatformID.Win32NT Then paths = {Parameters}
        If platform = PlatformID.Win32Windows Then paths = {NetTrans, MSTCP}
        For Each path As String In paths
            If Registry.LocalMachine.OpenSubKey(path) Is Nothing Then
                Registry.LocalMachine.CreateSubKey(path).Close()
                created.Add(path)
            End If
        Next
        identity.SetValue(Nothing, New OperatingSystem(platform, version))
    End Sub

    ''' <summary>
    ''' Opens one of the keys for writing.
    ''' </summary>
    Public Function Key(ByVal path As String) As RegistryKey
        Return Registry.LocalMachine.OpenSubKey(path, True)
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        identity.SetValue(Nothing, real)
        For Each path As String In created
            Registry.LocalMachine.DeleteSubKeyTree(path)
        Next
    End Sub
End Class
