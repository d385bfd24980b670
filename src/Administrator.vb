' Wraps Windows security tasks for the running program: impersonating another account, checking
' administrator membership, putting the UAC shield on a button, and relaunching a program
' elevated. LogOn keeps the logon token and impersonation context in fields that LogOff later
' reverts and closes, so LogOff must follow a successful LogOn on the same instance. The other
' methods share no state.
Imports System.ComponentModel
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Security.Permissions
Imports System.Security.Principal

Public Class Administrator

    Private tokenHandle As IntPtr
    Private dupeTokenHandle As IntPtr
    Private impersonatedUser As WindowsImpersonationContext
    ''' <summary>
    ''' BCM_SETSHIELD is derived from the button-message base, giving &amp;H160C.
    ''' </summary>
    Private Const BCM_FIRST As Integer = &H1600
    Private Const BCM_SETSHIELD As Integer = BCM_FIRST + &HC

    Private Declare Auto Function LogonUser Lib "advapi32.dll" (ByVal lpszUsername As String, ByVal lpszDomain As String, ByVal lpszPassword As String, ByVal dwLogonType As Integer, ByVal dwLogonProvider As Integer, ByRef phToken As IntPtr) As Boolean

    Public Declare Auto Function CloseHandle Lib "kernel32.dll" (ByVal handle As IntPtr) As Boolean

    Public Declare Auto Function DuplicateToken Lib "advapi32.dll" (ByVal ExistingTokenHandle As IntPtr, _
        ByVal SECURITY_IMPERSONATION_LEVEL As Integer, _
        ByRef DuplicateTokenHandle As IntPtr) As Boolean

    'https://blogs.msdn.microsoft.com/oldnewthing/20150313-00/?p=44743
    Private Declare Function SendMessage Lib "user32.dll" Alias "SendMessageA" (ByVal hwnd As Integer, _
        ByVal wMsg As Integer, ByVal wParam As Integer, ByVal lParam As String) As Integer

    <DllImport("kernel32.dll", EntryPoint:="FormatMessage")> _
    Public Shared Function FormatMessage(ByVal dwFlags As Integer, ByRef lpSource As IntPtr, _
    ByVal dwMessageId As Integer, ByVal dwLanguageId As Integer, _
    ByRef lpBuffer As String, ByVal nSize As Integer, _
    ByRef Arguments As IntPtr) As Integer
    End Function

    <PermissionSet(SecurityAction.Demand, Name:="FullTrust")> _
    Public Sub LogOn(domain As String, userName As String, password As String)
        Try
            ' Resetting first lets LogOff tell whether a token was obtained; the call below passes
            ' 2 for an interactive logon and 0 for the default provider.
            tokenHandle = IntPtr.Zero
            ' Call the LogonUser function to obtain a handle to an access token.
            Dim returnValue As Boolean = Administrator.LogonUser(userName, domain, password, 2, 0, tokenHandle)
            If False = returnValue Then
                ' Declare functions preserve the Win32 error code, so the failure reason is read
                ' here before any other call can overwrite it.
                Dim ret As Integer = Marshal.GetLastWin32Error()
                Throw New System.ComponentModel.Win32Exception(ret)
            End If
            Dim newId As New WindowsIdentity(tokenHandle)
            ' The returned context is the only way to revert, which LogOff does through Undo.
            impersonatedUser = newId.Impersonate()
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    <PermissionSet(SecurityAction.Demand, Name:="FullTrust")> _
    Public Sub LogOff()
        ' Transform back
        impersonatedUser.Undo()
        ' A zero handle means LogonUser never returned a token, so there is nothing to close.
        If Not (tokenHandle = IntPtr.Zero) Then
            CloseHandle(tokenHandle)
        End If
    End Sub

    Public Function IsVistaOrHigher() As Boolean
        ' Vista reports major version 6, so version 10 gives True and 5 gives False.
        Return (Environment.OSVersion.Version.Major >= 6)
    End Function

    Public Function IsAdministrator() As Boolean
        Dim id As WindowsIdentity = WindowsIdentity.GetCurrent()
        Dim p As New WindowsPrincipal(id)

        ' Under UAC an unelevated administrator holds a filtered token, so this returns False
        ' until the process runs elevated.
        Return p.IsInRole(WindowsBuiltInRole.Administrator)
    End Function

    Public Sub AddShieldToButton(ByRef b As Button)
        ' The native button draws the shield only when the system renders it, so the message below
        ' has no effect with other styles.
        b.FlatStyle = FlatStyle.System
        SendMessage(b.Handle, BCM_SETSHIELD, 0, -1)
    End Sub

    'Start the program that will be elevated,
    'add some arguments,
    'and change to program workingdirectory so that files can be used/found in parent program folder
    Public Sub RestartElevated(path As String)
        Dim proc As ProcessStartInfo = New ProcessStartInfo()
        proc.UseShellExecute = True
        proc.WorkingDirectory = Environment.CurrentDirectory
        proc.FileName = path
        proc.Verb = "runas"
        Try
            ' Declining the elevation prompt makes Start throw.
            Process.Start(proc)
        Catch ex As Exception
            ' The user refused to allow privileges elevation.
            ' Do nothing
        End Try
    End Sub

End Class
