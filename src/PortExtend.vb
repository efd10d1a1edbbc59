' Connects the application through a local port-extender proxy when one is available, or straight
' to the configured address when it is not. GetProxyPort finds the proxy by process name or starts
' its executable, and reads the proxy's instruction port from a parameter file. It then sends a
' GETPORT request over the instruction socket and pumps messages until GotInstructionFlag clears
' or a one-second timer tick clears ProxyTimerFlag. A USEPORT reply sets the ports and opens the
' application socket on the proxy. ReleaseProxyChannel sends REMOVEAPP using the same wait.
Option Strict Off
Option Explicit On

Imports System.Net
Imports System.IO
Imports System.Net.Sockets

Public Class PortExtend
    Public ProxyInstructionType As Integer
    Public ProxyPresentFlag As Boolean
    Public Const ProxyIP As String = "127.0.0.1"
    Public Const ProxyProgramPath As String = "..\LCD PortExtender\Bogus LCD Port Extender.exe"
    Public Const ProxyPortParameters As String = "..\LCD PortExtender\ProxyParameters.txt"
    Public Const PortExtenderCheckName As String = "Port Extender"
    Public SavedRemotePort As Long
    ''' <summary>
    ''' After a connection this holds the port set on TCPIPPort: the configured port when direct, or
    ''' the issued port plus one through the proxy.
    ''' </summary>
    Public SavedLocalPort As Long
    ''' <summary>
    ''' SavedOriginalTCPIP and SavedOriginalRemote keep TCPIPPort and RemotePort as they were before
    ''' a connection replaced them.
    ''' </summary>
    Public SavedOriginalTCPIP As Long
    Public SavedOriginalRemote As Long
    ''' <summary>
    ''' Set True before each wait and cleared only by the timer tick, so True after the wait means
    ''' the reply came first.
    ''' </summary>
    Public ProxyTimerFlag As Boolean
    Public InstructionPortNumber As Long
    Public ProxyReleaseFlag As Boolean
    Public TCPIPPort As Integer
    Public RemotePort As Integer
    Public InPort As Integer
    Friend llmApplicationPort As New IPEndPoint(IPAddress.Any, 0)
    Friend Event ProxyTimeout()
    Dim ProxyTimer As New System.Windows.Forms.Timer

    Public Function app_Running() As Boolean
        Dim Esen As System.Exception
        Dim MBRes As Integer
        Dim AllProcesses() As Process
        Dim Process1 As Process

        Try
            AllProcesses = Process.GetProcesses
            app_Running = False
            For Each Process1 In AllProcesses
                Try
                    ' InStr gives the position of the text in the name, and any non-zero position
                    ' counts as True, so a name merely containing the text also matches.
                    If InStr(Process1.ProcessName, PortExtenderCheckName) Then app_Running = True
                Catch ex As InvalidOperationException
                    ' The process ended after GetProcesses listed it, so it has no name to check.
                End Try
            Next Process1
            Process1 = Nothing
            AllProcesses = Nothing
        Catch Esen
            MBRes = MsgBox(Esen.ToString)
        End Try
    End Function

    Public Function GetProxyPort() As Boolean
        Dim Esen As System.Exception
        Dim MBRes As Integer
        Dim Sendtostring As String
        Dim ProxyisRunning As Boolean
        Dim Invalue As Integer

        Dim SendPoint As IPEndPoint
        Dim TCPIPSendPoint As IPEndPoint
        Dim ProxyTCPIPSendPoint As IPEndPoint
        Dim TCPIPSendAddress As IPAddress

        Dim index As Integer

        GetProxyPort = False
        Try
            ' Removed first, so repeated calls leave one handler attached.
            RemoveHandler ProxyTimer.Tick, AddressOf ProxyTimerTimeout
            AddHandler ProxyTimer.Tick, AddressOf ProxyTimerTimeout
            ProxyPresentFlag = False
            GetProxyPort = False
            ' There are three paths: the proxy is already running, the proxy executable is present
            ' to start, or neither, in which case the connection goes straight to the configured
            ' address.
            ProxyisRunning = app_Running()
            If Not ProxyisRunning Then
                If File.Exists(ProxyProgramPath) Then
                    Call Shell(ProxyProgramPath, AppWinStyle.MinimizedNoFocus)
                    System.Threading.Thread.Sleep(100)
                    ProxyPresentFlag = True
                    Invalue = CInt(GetInstructionPortNumber())
                    TCPIPSendAddress = IPAddress.Parse(ProxyIP)
                    SendPoint = New IPEndPoint(TCPIPSendAddress, Invalue)
                    ' The request is GETPORT, the target IP, a colon and the port. Str(5000) gives
                    ' " 5000" with a sign space, which Trim$ removes, so the line ends ":5000"
                    ' plus CRLF.
                    Sendtostring = "GETPORT" & BacTestModule.SystemParams.ConnectionIP & ":" & Trim$(Str(BacTestModule.SystemParams.ConnectionPort)) & vbCrLf

                    ReceivePoint = SendPoint
                    'if necessary, initiate an instruction socket with the proxy
                    llmConnection.ConnectInstructionSocket(SendPoint)
                    'send the instruction to issue a port
                    llmConnection.SendInstructionSocket(Sendtostring)
                    SendPoint = Nothing
                Else
                    ' On the direct path both ports become ConnectionPort after the old values are
                    ' saved, and the function returns before the proxy wait.
                    SavedOriginalTCPIP = TCPIPPort
                    SavedOriginalRemote = RemotePort

                    RemotePort = BacTestModule.SystemParams.ConnectionPort
                    TCPIPPort = RemotePort
                    TCPIPSendAddress = IPAddress.Parse(BacTestModule.SystemParams.ConnectionIP)
                    TCPIPSendPoint = New IPEndPoint(TCPIPSendAddress, RemotePort)
                    ReceivePoint = TCPIPSendPoint

                    llmConnection.ConnectApplicationSocket(TCPIPSendPoint)
                    SavedLocalPort = RemotePort
                    GetProxyPort = llmConnection.Isconnected
                    Exit Function
                End If
            Else
                ProxyPresentFlag = True
                Invalue = CInt(GetInstructionPortNumber())

                TCPIPSendAddress = IPAddress.Parse(ProxyIP)
                ProxyTCPIPSendPoint = New IPEndPoint(TCPIPSendAddress, Invalue)
                Sendtostring = "GETPORT" & BacTestModule.SystemParams.ConnectionIP & ":" & Trim$(Str(BacTestModule.SystemParams.ConnectionPort)) & vbCrLf
                ReceivePoint = ProxyTCPIPSendPoint
                llmConnection.ConnectInstructionSocket(ProxyTCPIPSendPoint)
                llmConnection.SendInstructionSocket(Sendtostring)

                ProxyTCPIPSendPoint = Nothing
            End If

            ' The timer starts only after the request is sent. Its first tick, about one second
            ' later, ends the wait even without a reply.
            ProxyTimer.Interval = 1000
            ProxyTimer.Enabled = True

            ProxyTimerFlag = True
            GotInstructionFlag = True
            ' DoEvents keeps the UI thread processing messages, including the timer tick, and the
            ' loop ends as soon as either flag goes False.
            Do
                Application.DoEvents()
            Loop While GotInstructionFlag And ProxyTimerFlag
            ProxyTimer.Enabled = False

            If ProxyTimerFlag Then
                index = InStr(ProxyInstructionString, "USEPORT:")
                If index Then
                    ' Keeps only what follows "USEPORT:". For "OK USEPORT:5100" (length 15, index
                    ' 4) it keeps the last 15 - (3 + 8) = 4 characters, "5100".
                    ProxyInstructionString = Right(ProxyInstructionString, Len(ProxyInstructionString) - (index - 1 + 8))
                    If IsNumeric(ProxyInstructionString) Then

                        'If running through a proxy save the original port
                        If SavedOriginalTCPIP = 0 Then
                            SavedOriginalTCPIP = TCPIPPort
                            SavedOriginalRemote = RemotePort
                        End If

                        RemotePort = CInt(Val(ProxyInstructionString))

                        ' The issued port is used for the application socket and the port above it
                        ' for TCPIPPort. With 5100 issued, TCPIPPort and SavedLocalPort become
                        ' 5101.
                        TCPIPPort = RemotePort + 1
                        TCPIPSendAddress = IPAddress.Parse(ProxyIP)
                        TCPIPSendPoint = New IPEndPoint(TCPIPSendAddress, RemotePort)
                        llmConnection.ConnectApplicationSocket(TCPIPSendPoint)
                        'save it in case we aren't running through the proxy
                        SavedLocalPort = RemotePort + 1
                        GetProxyPort = llmConnection.Isconnected
                    End If
                End If
            End If
        Catch Esen
            MBRes = MsgBox(Esen.ToString)
            ' Any exception shows its text and sets InvalidIP. The function then returns False
            ' unless the connection result had already been read.
            InvalidIP = True
        End Try
    End Function

    Public Sub ReleaseProxy()
        ProxyReleaseFlag = True
    End Sub

    Public Sub ReleaseProxyChannel()
        Dim Esen As System.Exception
        Dim MBRes As Integer
        Dim BForm As Integer
        Dim RemoveAppString As String

        Try
            ' ProxyPresentFlag is set only by GetProxyPort, after it attached the Tick handler, so
            ' the timer here can end each wait.
            If ProxyPresentFlag Then
                ' Makes up to two REMOVEAPP attempts for the current RemotePort, each waiting for
                ' a reply or a timer tick. A reply containing RELEASED stops early, and either way
                ' the proxy is marked absent afterwards.
                For BForm = 1 To 2
                    RemoveAppString = "REMOVEAPP:" & Trim$(Str(RemotePort)) & vbCrLf
                    GotInstructionFlag = True
                    ProxyTimerFlag = True
                    ProxyTimer.Enabled = True
                    llmConnection.SendInstructionSocket(RemoveAppString)
                    Do
                        Application.DoEvents()
                    Loop While GotInstructionFlag And ProxyTimerFlag
                    ProxyTimer.Enabled = False
                    If Not GotInstructionFlag Then
                        If InStr(ProxyInstructionString, "RELEASED") Then
                            ProxyInstructionString = ""
                            Exit For
                        End If
                    End If
                Next BForm
                ProxyInstructionString = ""
                ProxyPresentFlag = False
            End If
        Catch Esen
            MBRes = MsgBox(Esen.ToString)
        End Try
    End Sub

    Public Function GetInstructionPortNumber()
        Dim Esen As System.Exception
        Dim MBRes As Integer
        Dim Rec As String
        Dim RF As StreamReader

        Try
            If File.Exists(ProxyPortParameters) Then
                RF = New StreamReader(ProxyPortParameters)
                Rec = RF.ReadLine()
                'the port number to receive instructions for the proxy program is in the first line of
                'the parameter file
                InPort = CInt(Val(Rec))
                RF.Close()
                RF = Nothing
            Else
                'use the default port if no path to the file
                InPort = 20000
            End If

        Catch Esen
            MBRes = MsgBox(Esen.ToString)
        End Try

        Return (InPort)
    End Function

    Friend Sub ProxyTimerTimeout(ByVal myObject As Object, ByVal myEventArgs As EventArgs)
        ' Only clears the flag. The timer keeps ticking until the waiting code disables it.
        ProxyTimerFlag = False
    End Sub

    Public Sub CloseThreads()
        Dim Esen As System.Exception
        Dim MBRes As Integer
        Try
            llmConnection.CloseThreads()
        Catch Esen
            MBRes = MsgBox(Esen.ToString)
        End Try
    End Sub
End Class
