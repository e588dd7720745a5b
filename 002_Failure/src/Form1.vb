' Reports a service failure to the interactive console user with a message box sent through the
' Terminal Services API. Main reads the OS caption over WMI to choose the target session and takes
' the service name and failure count from the command line. It stamps the message with the date
' and the console session's domain and user from GetSessionInformation, then plays a sound and
' sends the box. Every failure along the way is swallowed, so the program always falls through to
' the send step.
Imports System.Runtime.InteropServices
Imports System.Management

Public Class Form1
End Class

''' <summary>
''' Members take the values 0 to 15 in declaration order, and that number is passed to
''' WTSQuerySessionInformation, so reordering or inserting members changes which information is
''' returned.
''' </summary>
Public Enum WTS_INFO_CLASS
    WTSInitialProgram
    WTSApplicationName
    WTSWorkingDirectory
    WTSOEMId
    WTSSessionId
    WTSUserName
    WTSWinStationName
    WTSDomainName
    WTSConnectState
    WTSClientBuildNumber
    WTSClientName
    WTSClientDirectory
    WTSClientProductId
    WTSClientAddress
    WTSClientDisplay
    WTSClientProtocolType
End Enum

Module Module1

    Private iconType As UInt32 = 48
    ''' <summary>
    ''' Passed unchanged as the timeout argument of WTSSendMessage.
    ''' </summary>
    Private timeout As UInt32 = 10

    <DllImport("wtsapi32.dll", SetLastError:=True)>
    Public Function WTSSendMessage(
        ByVal hServer As IntPtr,
        ByVal SessionId As Integer,
        ByVal title As String,
        ByVal titleLength As UInt32,
        ByVal message As String,
        ByVal messageLength As UInt32,
        ByVal style As UInt32,
        ByVal timeout As UInt32,
        ByRef pResponse As UInt32,
        ByVal bWait As Boolean) As Boolean
    End Function

    <DllImport("Kernel32.dll")> Public Function WTSGetActiveConsoleSessionId() As Integer
    End Function

    <DllImport("Wtsapi32.dll")>
    Public Function WTSQuerySessionInformation(ByVal hServer As IntPtr, ByVal sessionId As Integer,
                                               ByVal wtsInfoClass As WTS_INFO_CLASS,
                                               ByRef ppBuffer As IntPtr,
                                               ByRef pBytesReturned As UInt32) As Boolean
    End Function

    <DllImport("wtsapi32.dll")>
    Public Sub WTSFreeMemory(ByVal memory As IntPtr)
    End Sub

    Private pResp As UInt32
    Private Declare Function GetCurrentProcessId Lib "kernel32" () As Long

    ''' <summary>
    ''' If the WMI query fails, this default still contains "XP ", so Main sends to session 0.
    ''' </summary>
    Private opName As String = " XP "

    Sub Main()

        Try
            Dim q As New SelectQuery("Win32_OperatingSystem")
            Dim s As New ManagementObjectSearcher(q)
            For Each oj As ManagementObject In s.Get
                opName = oj("Caption").ToString
            Next
        Catch ex As Exception
        End Try

        Dim vCmdArgs() As String = Environment.GetCommandLineArgs
        Dim sServiceName As String = "BATTERY"
        Dim sCount As String = "0"
        Dim vString As String = ""
        vString = "Computer: " & GetSessionInformation(WTS_INFO_CLASS.WTSDomainName)
        vString += "   User: " & GetSessionInformation(WTS_INFO_CLASS.WTSUserName)
        Dim vFailTime As String = Format(Now, "dd/MM/yyyy") + " (" + Now.DayOfWeek.ToString + ")"
        Dim vDateAndOpUser As String = vFailTime + vString.PadLeft(45)

        Dim sMessage As String = "The " & sServiceName & " Service has failed."

        Try
            ' Argument 0 is the program path, so without a service name the program exits silently
            ' without sending anything.
            If vCmdArgs.Length < 2 Then Exit Sub
            sServiceName = vCmdArgs(1)
            sMessage = "The " & sServiceName & " Service has failed."
            Dim vCountArg As String = vCmdArgs(2)
            ' For an argument of "/FAIL=3", lowercasing and splitting gives {"", "3"}, so the
            ' count is "3". If the third argument is missing, the exception leaves the message
            ' without a count.
            Dim vCountParts() As String = Split(vCountArg.ToLower, "/fail=", , CompareMethod.Binary)
            sCount = vCountParts(1)
            sMessage += ("  Count = " & sCount & " time(s).").Replace("%", "")
        Catch ex As Exception
        End Try
        sMessage += vbCrLf + vDateAndOpUser

        Dim sTitle As String = sServiceName & " Service "

        Dim SessionID As Integer = 0

        ' For a caption such as "Microsoft Windows XP Professional", this sends to session 0. Any
        ' other caption sends to the active console session.
        If opName.Contains("XP ") Or opName.Contains(" 2000") Then
            SessionID = 0
        Else
            SessionID = WTSGetActiveConsoleSessionId()
        End If

        Dim vMessOpt As UInt32 = 0
        Dim vhServer As IntPtr = IntPtr.Zero
        Dim vMesStyle As UInt32 = iconType
        Dim vMesBoolean As Boolean = False
        Dim vMessageLength As Integer = 0
        Dim vTitleLength As Integer = 0

        Try
            My.Computer.Audio.PlaySystemSound(Media.SystemSounds.Exclamation)
        Catch ex As Exception
        End Try

        Try

            ' Each length passed is the character count plus one.
            vTitleLength = sTitle.Length + 1
            vMessageLength = sMessage.Length + 1
            ' With bWait True, the call waits until the box is answered or the timeout passes. The
            ' answer lands in the shared pResp field.
            vMesBoolean = WTSSendMessage(vhServer, SessionID, sTitle, CUInt(vTitleLength), sMessage, CUInt(vMessageLength), vMessOpt Or vMesStyle, timeout, pResp, True)
            Dim iErr As Integer = Marshal.GetLastWin32Error

        Catch ex As Exception
        End Try

    End Sub

    Friend Function GetSessionInformation(ByVal value As WTS_INFO_CLASS) As String

        Dim vsession As Integer = WTSGetActiveConsoleSessionId()
        Dim vStringzPtr As IntPtr = IntPtr.Zero
        Dim bytesReturned As UInt32
        Dim vReturn As String = "<Unknown>"

        Try
            ' The call's result is not checked, so a failed query shows up only as text that fails
            ' the checks below.
            Call WTSQuerySessionInformation(IntPtr.Zero, vsession, value, vStringzPtr, bytesReturned)

            ' The checks try decodings in order: ANSI, then UTF-16, then BSTR. The first decoding
            ' whose text ends in a word character followed by a letter, digit, '-', '_' or '.' is
            ' kept. A UTF-16 "WORKGROUP" read as ANSI gives just "W", which fails this
            ' two-character test, so the UTF-16 reading is used.
            Select Case True
                Case Text.RegularExpressions.Regex.IsMatch(Marshal.PtrToStringAnsi(vStringzPtr), "\w[-a-z0-9_.]$", Text.RegularExpressions.RegexOptions.IgnoreCase)
                    vReturn = Marshal.PtrToStringAnsi(vStringzPtr)
                Case Text.RegularExpressions.Regex.IsMatch(Marshal.PtrToStringUni(vStringzPtr), "\w[-a-z0-9_.]$", Text.RegularExpressions.RegexOptions.IgnoreCase)
                    vReturn = Marshal.PtrToStringUni(vStringzPtr)
                Case Text.RegularExpressions.Regex.IsMatch(Marshal.PtrToStringBSTR(vStringzPtr), "\w[-a-z0-9_.]$", Text.RegularExpressions.RegexOptions.IgnoreCase)
                    vReturn = Marshal.PtrToStringBSTR(vStringzPtr)
                Case Else

            End Select

        Catch ex As Exception
        Finally
            ' The buffer is released in Finally, so it is freed even when decoding throws.
            Call WTSFreeMemory(vStringzPtr)
            vStringzPtr = IntPtr.Zero

        End Try
        Return vReturn
    End Function

End Module
