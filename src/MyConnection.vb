Option Explicit On
Imports System.Net
Imports System.Net.Sockets
Imports System.Threading

Public Class MyConnectionBinary

    Public Event GotInstructionString(ByVal Ostring As String)
    Public Event GotApplicationString(ByVal Ostring As String)
    Public SendInstructionThread As New System.Threading.Thread(AddressOf SendInstructionThreadLoop)
    Public ReceiveInstructionThread As New System.Threading.Thread(AddressOf ReceiveInstructionThreadLoop)
    ''' <summary>
    ''' Created again in each ConnectApplicationSocket call, because a Thread object can only be
    ''' started once.
    ''' </summary>
    Public SendApplicationThread As System.Threading.Thread
    Public ReceiveApplicationThread As System.Threading.Thread
    Public ProcessApplicationThread As New System.Threading.Thread(AddressOf ProcessApplicationThreadLoop)

    Public I_Am_Bound As Boolean = False 'this tells me that I am bound to the network OK.  I set this to false in ConnectNetwork and the true in BIND
    Private ReceiveBytes(500) As ArraySegment(Of Byte)  'this is the buffer where the received bytes are held.

    'send instruction routines
    Private SendingInstructionQueue(10) As String
    Private SendingInstructionQueuePointer As Integer
    Private IsConnectedNow As Boolean

    Public Sub SendInstructionThreadLoop()             '  this thread allows asynchronous messaging to the server.
        ' condition is defined as  "if the queue pointer is 1 ahead of the listen pointer then there is work to do"
        Static SICX As Integer
        Static SendInstructionCounter As Integer
        Dim i As Integer
        Dim sendbuff() As Byte
        Try
away:
            ' The range covers eleven values, so the starting slot is checked twice. Mod 10
            ' keeps the scan on slots 0 to 9, the same range SendInstructionSocket writes
            ' into.
            For i = SendInstructionCounter To SendInstructionCounter + 10
                SICX = i Mod 10  'SICX is the counter around the circular application string buffer.
                If SendingInstructionQueue(SICX) <> "" Then
                    sendbuff = System.Text.Encoding.ASCII.GetBytes(SendingInstructionQueue(SICX))
                    ' ASCII turns each character into one byte, so Len of the string equals
                    ' the length of sendbuff.
                    InstructionSocket.Send(sendbuff, Len(SendingInstructionQueue(SICX)))
                    ' An empty slot means nothing is waiting, so clearing it after the send
                    ' stops the next pass from sending it again.
                    SendingInstructionQueue(SICX) = ""
                End If
            Next i
            ' Sleeping 1 ms per pass stops the polling loop from holding a core.
            Thread.Sleep(1)
            If ThreadAbortFlag = True Then Exit Sub
            GoTo away
        Catch ex As Exception
            Dim r As Integer = MsgBox(ex.ToString)
        End Try
    End Sub

    'receive instruction routines
    Private ReceiveInstructionQueue(10) As String  'this is a 10 deep buffer of the received instruction strings
    Private ReceiveInstructionQueuePointer As Integer 'this points to the last item put into the ring buffer
    Public llmApplicationPort As New IPEndPoint(IPAddress.Any, 0)
    Public Sub ReceiveInstructionThreadLoop()        '  this thread is clocked by the receive socket becoming readable.
        ' condition is defined as  "if the queue pointer is 1 ahead of the listen pointer then there is work to do"
        Dim Startpos As Integer, tempstr As String
        Dim receivebuff() As Byte
        Try
away:
            ' Receive blocks until a datagram arrives and fills llmApplicationPort with the
            ' sender. ThreadAbortFlag is only checked after a datagram has arrived.
            receivebuff = InstructionSocket.Receive(llmApplicationPort)
            tempstr = System.Text.Encoding.ASCII.GetString(receivebuff)
            ' InStr is 1-based, so 0 means the datagram held no carriage return.
            Startpos = InStr(tempstr, Chr(13))
            receivebuff = Nothing
            If Startpos <> 0 Then 'if we have got a EOL then cut, save, post...
                ReceiveInstructionQueue(ReceiveInstructionQueuePointer) = ReceiveInstructionQueue(ReceiveInstructionQueuePointer) & Left(tempstr, Startpos)
                RaiseEvent GotInstructionString(ReceiveInstructionQueue(ReceiveInstructionQueuePointer))
                ReceiveInstructionQueuePointer = (ReceiveInstructionQueuePointer + 1) Mod 10
                ' The next slot starts with the text after the carriage return, replacing what it
                ' held ten messages ago. For example, "OK" & Chr(13) & "X" gives Startpos 3 and
                ' Len 4, so "X" is carried over.
                ReceiveInstructionQueue(ReceiveInstructionQueuePointer) = Right(tempstr, Len(tempstr) - Startpos)
            Else
                ' Without a carriage return the fragment stays in the current slot until a
                ' later datagram brings one.
                ReceiveInstructionQueue(ReceiveInstructionQueuePointer) = ReceiveInstructionQueue(ReceiveInstructionQueuePointer) & tempstr
            End If
            Thread.Sleep(1)
            If ThreadAbortFlag = True Then Exit Sub
            GoTo away
        Catch ex As Exception
            Dim r As Integer = MsgBox(ex.ToString)
        End Try
    End Sub
    Public Sub ConnectInstructionSocket(ByVal RemoteEndPoint As IPEndPoint) 'called from RunScriptModule when TCP is selected.  
        ' bind and connect are called for TCP but only bind is called for bypassed UDP

        IsConnectedNow = False
        Try

            ' Connect and Start run only while the thread is not alive, so a repeat call
            ' leaves a running link alone.
            If SendInstructionThread.IsAlive = False Then
                InstructionSocket.Connect(RemoteEndPoint)
                SendInstructionThread.Start()
            End If
            If ReceiveInstructionThread.IsAlive = False Then
                ReceiveInstructionThread.Start()
            End If
            ' Only reached if Connect and Start did not throw, so IsConnectedNow stays False
            ' after a failure.
            IsConnectedNow = True

        Catch ex As Exception
            Dim r As Integer = MsgBox(ex.ToString)
        End Try
    End Sub

    Public Sub SendInstructionSocket(ByVal StringToSend As String)
        ' The pointer is advanced before the write, so it always holds the last slot filled.
        SendingInstructionQueuePointer = (SendingInstructionQueuePointer + 1) Mod 10
        SendingInstructionQueue(SendingInstructionQueuePointer) = StringToSend
    End Sub
    'send application routines
    Private SendingApplicationQueue(1000) As String
    Private SendingApplicationQueuePointer As Integer
    Public Sub SendApplicationThreadLoop()             '  this thread allows asynchronous messaging to the server.
        Static SendApplicationCounter As Integer
        Dim sendbuff() As Byte
        Do
            ' Exceptions are swallowed inside the Do, so one failed send does not end the
            ' thread.
            Try
                ' Both indexes advance before use, Mod 1000. For example, a pointer of 5 and a
                ' counter of 3 send slots 4 and 5 and then stop.
                If SendingApplicationQueuePointer <> SendApplicationCounter Then
                    SendApplicationCounter = (SendApplicationCounter + 1) Mod 1000
                    If SendingApplicationQueue(SendApplicationCounter) <> "" Then
                        ' Encoding.Default is used here and on receive, so the bytes map back
                        ' to the same characters.
                        sendbuff = System.Text.Encoding.Default.GetBytes(SendingApplicationQueue(SendApplicationCounter))
                        ApplicationSocket.Send(sendbuff, Len(SendingApplicationQueue(SendApplicationCounter)))
                        SendingApplicationQueue(SendApplicationCounter) = ""
                    End If
                End If
                ' The sleep is skipped once abort is requested, so the loop exits without the
                ' extra delay.
                If ThreadAbortFlag = False Then
                    Thread.Sleep(1)
                End If

                If ThreadAbortFlag = True Then Exit Do
            Catch ex As Exception

            End Try
        Loop
    End Sub

    'receive application routines
    Public ReceiveApplicationQueue(1000) As String
    Private ReceiveApplicationQueuePointer As Integer
    Private ProcessApplicationQueuePointer As Integer
    Public DebugFlag As Boolean
    Public Sub ReceiveApplicationThreadLoop()             '  this thread allows asynchronous messaging to the server.
        Do
            Dim tempstr As String
            Dim receivebuff() As Byte
            Try
                receivebuff = ApplicationSocket.Receive(ReceivePoint)
                tempstr = System.Text.Encoding.Default.GetString(receivebuff)
                ReceiveApplicationQueue(ReceiveApplicationQueuePointer) = ReceiveApplicationQueue(ReceiveApplicationQueuePointer) & tempstr
                ' The event runs on this receive thread, so its handlers change module fields
                ' from here.
                RaiseEvent GotApplicationString(ReceiveApplicationQueue(ReceiveApplicationQueuePointer))

                ' The slot keeps its datagram for the processing loop; the next slot is cleared
                ' after advancing, so it starts empty when the pointer wraps back to it.
                ReceiveApplicationQueuePointer = (ReceiveApplicationQueuePointer + 1) Mod 1000
                ReceiveApplicationQueue(ReceiveApplicationQueuePointer) = ""
                If ThreadAbortFlag = True Then Exit Do
            Catch ex As Exception

            End Try
        Loop
    End Sub

    'Processing application routines called by ProcessApplicationThread
    Public Sub ProcessApplicationThreadLoop()  'infinite loop until abort flag is set by checking the ProcessApplicationQueuePointer, checking for new transaction, updating the 
        'processcounter until the counter lags behind the listen pointer for the receive applicationqueuepointer
        Static INX As Integer
        Dim j As Integer, k As Integer
        ' The Try sits outside the Do, so any exception, such as CSng failing on
        ' PropertyValue, shows a message box and ends this thread for good.
        Try
            Do
                If ((DoARead = True) Or (DoAWrite = True)) Then  'the flag is set by bactest when it has done a read or write

                    'condition is defined as  "if the Process App Queue pointer is different to the Receive pointer then we have a packet to process 
                    If ProcessApplicationQueuePointer <> ReceiveApplicationQueuePointer Then
                        ' Empty slots are passed over by advancing the pointer in the Else
                        ' branch.
                        If Len(ReceiveApplicationQueue(ProcessApplicationQueuePointer)) <> 0 Then
                            k = CInt(BacTest.GetBacnetString(ReceiveApplicationQueue(ProcessApplicationQueuePointer), True))  'get the invoke ID

                            ' A slot whose invoke ID is 0 matches nothing, and the pointer moves
                            ' past it all the same.
                            If k <> 0 Then
                                'given an invokeID we now need to steer this to the string with the same ID
                                ' so we loop through the outstanding invoke ID's and check each against the invokeIDarray,
                                'when we get a match, we put the value into the PV of the struct and set the Retry to -1

                                For j = 1 To InvokeIDArrayPointer

                                    INX = j
                                    If InvokeIDArray(INX).InvokeIDNumber = InvokeID Then
                                        ' Appends the ID in hex followed by a space, so 26 is
                                        ' recorded as "1A ".
                                        CheckThisString = CheckThisString & Hex(InvokeID) & " "
                                        InvokeIDArray(INX).RetryCount = -1 'indicates received
                                        InvokeIDArray(INX).Presentvalue = CSng(PropertyValue)
                                        Exit For
                                    End If
                                Next j
                            End If
                            ReceiveApplicationQueue(ProcessApplicationQueuePointer) = ""
                            ProcessApplicationQueuePointer = (ProcessApplicationQueuePointer + 1) Mod 1000
                        Else
                            ProcessApplicationQueuePointer = (ProcessApplicationQueuePointer + 1) Mod 1000
                        End If
                    End If
                End If
                If ThreadAbortFlag = True Then Exit Do
            Loop
        Catch ex As Exception
            Dim r As Integer = MsgBox(ex.ToString)
        End Try
    End Sub


    Public Sub ConnectApplicationSocket(ByVal RemoteEndPoint As IPEndPoint) 'called from RunScriptModule when UDP is selected.  
        ' bind and connect are called for TCP but only bind is called for bypassed UDP
        Try
            ' If socket creation or Connect throws, the empty Catch drops the error and
            ' IsConnectedNow stays False.
            IsConnectedNow = False
            ' Aborts the application pair only, so a running instruction link stays up. An aborted
            ' Thread object cannot be started again, which is why new ones are created below.
            If Not (SendApplicationThread Is Nothing) Then SendApplicationThread.Abort()
            If Not (ReceiveApplicationThread Is Nothing) Then ReceiveApplicationThread.Abort()
            SendApplicationThread = New System.Threading.Thread(AddressOf SendApplicationThreadLoop)
            ReceiveApplicationThread = New System.Threading.Thread(AddressOf ReceiveApplicationThreadLoop)
            If Not (ApplicationSocket Is Nothing) Then
                With ApplicationSocket
                    .Close()
                End With
            End If
            I_Am_Bound = False
            'additions for UDP ports
            ApplicationSocket = New UdpClient(RemoteEndPoint.Port, RemoteEndPoint.AddressFamily)
            ' Needed so that Connect and Send work when RemoteEndPoint is a broadcast address.
            ApplicationSocket.EnableBroadcast = True

            ApplicationSocket.Connect(RemoteEndPoint)
            SendApplicationThread.Start()
            IsConnectedNow = True
            ReceiveApplicationThread.Start()
        Catch ex As Exception
        End Try
    End Sub
    Public Sub SendApplicationSocket(ByVal StringToSend As String)
        If IsConnectedNow = False Then
            PX.GetProxyPort()
        End If
        ' The string is stored before the pointer moves, so the send thread never reaches an
        ' index whose string is not yet in place.
        SendingApplicationQueue((SendingApplicationQueuePointer + 1) Mod 1000) = StringToSend
        SendingApplicationQueuePointer = (SendingApplicationQueuePointer + 1) Mod 1000
    End Sub

    Public Sub CloseThreads()
        If Not (SendInstructionThread Is Nothing) Then SendInstructionThread.Abort()
        If Not (SendApplicationThread Is Nothing) Then SendApplicationThread.Abort()
        If Not (ReceiveInstructionThread Is Nothing) Then ReceiveInstructionThread.Abort()
        If Not (ReceiveApplicationThread Is Nothing) Then ReceiveApplicationThread.Abort()
        If Not (ProcessApplicationThread Is Nothing) Then ProcessApplicationThread.Abort()
    End Sub

    Public Overloads Function GetThisIP() As IPAddress
        'this returns the address of this machine
        Dim ipHe As IPHostEntry, x As String
        Dim ipa As IPAddress = Nothing
        Try
            ' Looks up this host's name in DNS and takes the first address, which can be IPv6 or
            ' any adapter. On failure Nothing is returned after the message box.
            x = Dns.GetHostName()  'get a string of this machine's name
            ipHe = Dns.GetHostEntry(x)


            'This gets the IP from the name, which we can put into the list possibly as a dynamic variable
            ipa = IPAddress.Parse(ipHe.AddressList(0).ToString)

        Catch ex As Exception
            Dim r As Integer = MsgBox(ex.ToString)
        End Try

        Return ipa
    End Function

    ''' <summary>
    ''' No type is declared, so this is Object, and the Set value is converted to Boolean.
    ''' </summary>
    Public Property Isconnected()
        Get
            Return IsConnectedNow
        End Get
        Set(ByVal Value)
            IsConnectedNow = Value
        End Set
    End Property

End Class

Module MyConnectionModule
    Public ApplicationSocket As UdpClient
    Public InstructionSocket As New UdpClient
    Public ThreadAbortFlag As Boolean
    Public ReceivePoint As IPEndPoint

    'the variables below are added to support different instruction and application sockets
    Public WithEvents llmConnection As New MyConnectionBinary
    Public ProxyInstructionString As String
    Public GotInstructionFlag As Boolean
    Public ProxyApplicationString As String
    Public GotApplicationFlag As Boolean
    Public CheckThisString As String
    Public DownLoadStringsFlag As Boolean
    Public Event StringStream(ByVal istr As String)
    Public Sub llmConnection_GotInstructionString(ByVal Istr As String) Handles llmConnection.GotInstructionString
        ' Runs on the instruction receive thread, not the UI thread.
        GotInstructionFlag = False
        ProxyInstructionString = Istr
    End Sub
    Public Sub llmConnection_GotApplicationString(ByVal Istr As String) Handles llmConnection.GotApplicationString
        GotApplicationFlag = False
        ProxyApplicationString = Istr
        If ReadFlag = True Then
            Dim k As Boolean
            ' Decoded on the thread that owns the windows, as a default form instance is per thread.
            k = Application.OpenForms("frm_Config").Invoke(Function() BacTest.GetBacnetString(ProxyApplicationString, True))
        End If
        If DownLoadStringsFlag = True Then  'this is set up in repspo and used exclusively to get menu strings for frmApplicationMenu
            RaiseEvent StringStream(Istr)
        End If
        Istr = ""

    End Sub
End Module
