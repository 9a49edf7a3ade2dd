Imports System.Runtime.InteropServices
Imports System.Security.AccessControl
Imports System.Security.Principal

Public Class InfomationUserrMachine


    Public Sub New()
    End Sub

End Class

Public Module InfomartionUserMachine


    ''' <summary>
    ''' Only the one value used here is declared; 5 is WTSUserName in the Windows WTS_INFO_CLASS
    ''' enumeration.
    ''' </summary>
    Private Enum WTS_INFO_CLASS
        WTSUserName = 5
    End Enum

    <DllImport("Wtsapi32.dll")>
    Private Function WTSQuerySessionInformation(ByVal hServer As System.IntPtr, <MarshalAs(UnmanagedType.U4)> ByVal sessionId As Integer, <MarshalAs(UnmanagedType.I4)> ByVal wtsInfoClass As WTS_INFO_CLASS, ByRef ppBuffer As System.IntPtr, <MarshalAs(UnmanagedType.U4)> ByRef pBytesReturned As Integer) As Boolean
    End Function

    <DllImport("Wtsapi32.dll")>
    Private Sub WTSFreeMemory(ByVal pointer As System.IntPtr)
    End Sub

    <DllImport("Kernel32.dll")>
    Private Function WTSGetActiveConsoleSessionId() As Integer
    End Function

    Public Function GetMachine() As String
        Return System.Environment.MachineName
    End Function
    Public Function GetUserMachine() As String
        Return WindowsIdentity.GetCurrent().Name
    End Function
    ''' <summary>
    ''' Returns the user signed in at the physical console session, which can differ from the
    ''' process identity that GetUserMachine reports, for example under a service account.
    ''' </summary>
    Public Function GetActiveUser() As String
        Dim sessionid As Integer = WTSGetActiveConsoleSessionId()
        Dim activeUser As System.IntPtr = System.IntPtr.Zero
        Dim activeUserLength As Integer = 0

        ' IntPtr.Zero selects the local server; the name is copied into a managed string before
        ' WTSFreeMemory releases the native buffer.
        If WTSQuerySessionInformation(System.IntPtr.Zero, sessionid, WTS_INFO_CLASS.WTSUserName, activeUser, activeUserLength) Then
            Dim user_name = Marshal.PtrToStringAnsi(activeUser)
            WTSFreeMemory(activeUser)
            ' The byte count includes the terminating null, so an empty name returns 1 and falls
            ' through to the fallback text.
            If activeUserLength > 1 Then Return user_name
        End If

        Return "No Active User Found"

    End Function

End Module
