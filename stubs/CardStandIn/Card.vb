' A stand-in for the BACnet/IP interface card that BacnetConfigurator configures: not the card's
' firmware, only a plain UDP peer that answers the program's frames from its own state, held in
' memory.
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports System.Threading

Public Class Card
    Public Class BusObject
        Public Raw As Integer
        Public LCP As Integer
        Public Absolute As Integer
        Public Name As String
    End Class

    ''' <summary>
    ''' An object of the card's online table, as BACnet shows it.
    ''' </summary>
    Public Class OnlineObject
        Public ObjectType As Integer
        Public Instance As Long
        Public Name As String
        ''' <summary>
        ''' Present_Value's priority array, priorities 1 to 16 at 0 to 15; Nothing where no value
        ''' is commanded, so the relinquish default 0 shows.
        ''' </summary>
        Public Priorities(15) As Single?

        Public ReadOnly Property PresentValue As Single
            Get
                For Each Value In Priorities
                    If Value.HasValue Then Return Value.Value
                Next
                Return 0
            End Get
        End Property
    End Class

    Public Const DeviceType As Integer = 8
    Public Address As String = "127.0.0.2"
    Public Port As Integer = 47808
    Public DeviceNumber As Long
    Public BaseNumber As Long
    Public DeviceName As String = ""
    Public ReturnIP As String = "0.0.0.0"
    Public Version As String = "9.3"
    Public SetupFlag As Integer
    Public SubnetMask As String = "255.255.255.0"
    Public IPMask As String = "0.0.0.0"
    Public NetFlag As Integer
    Public NetNumber As Integer
    Public SkipFlag As Integer
    Public VendorID As Integer
    Public Bus As New List(Of BusObject)
    Public Online As New List(Of OnlineObject)
    ''' <summary>
    ''' Every datagram received, as Latin-1 text, and every reset.
    ''' </summary>
    Public ReadOnly Requests As New List(Of String)
    Public Resets As Integer

    Public Shared ReadOnly Latin1 As Encoding = Encoding.GetEncoding(28591)
    Private Socket As UdpClient
    Private Listener As Thread

    ''' <summary>
    ''' Takes one "key=value" setting; "object=raw,lcp,absolute,name" adds a bus object.
    ''' </summary>
    Public Sub SetValue(ByVal Line As String)
        Dim Parts() As String = Line.Split(New Char() {"="c}, 2)
        If Line.Trim() = "" OrElse Line.TrimStart().StartsWith("#") OrElse Parts.Length < 2 Then Exit Sub
        Dim Value As String = Parts(1).Trim()
        Select Case Parts(0).Trim().ToLowerInvariant()
            Case "address" : Address = Value
            Case "port" : Port = CInt(Value)
            Case "device" : DeviceNumber = CLng(Value)
            Case "base" : BaseNumber = CLng(Value)
            Case "name" : DeviceName = Value
            Case "returnip" : ReturnIP = Value
            Case "version" : Version = Value
            Case "setup" : SetupFlag = CInt(Value)
            Case "subnet" : SubnetMask = Value
            Case "ipmask" : IPMask = Value
            Case "netflag" : NetFlag = CInt(Value)
            Case "netnumber" : NetNumber = CInt(Value)
            Case "skip" : SkipFlag = CInt(Value)
            Case "vendor" : VendorID = CInt(Value)
            Case "bus"
                ' "bus=none": a card whose lighting bus does not answer.
                If Value = "none" Then Bus.Clear()
            Case "object"
                Dim Fields() As String = Value.Split(New Char() {","c}, 4)
                Bus.Add(New BusObject With {.Raw = CInt(Fields(0)), .LCP = CInt(Fields(1)), .Absolute = CInt(Fields(2)), .Name = If(Fields.Length > 3, Fields(3), "")})
            Case Else
                Throw New ArgumentException("Unknown setting " & Parts(0))
        End Select
    End Sub

    Public Sub Start()
        ' A card that was set up before: its bus objects in RAM, in flash and online.
        RebuildFromBus()
        StoreBusInFlash()
        OnlineFromFlash()
        Socket = New UdpClient()
        Socket.Client.SetSocketOption(SocketOptionLevel.Socket, SocketOptionName.ReuseAddress, True)
        Socket.Client.Bind(New IPEndPoint(IPAddress.Parse(Address), Port))
        Listener = New Thread(AddressOf Listen) With {.IsBackground = True}
        Listener.Start()
    End Sub

    Public Sub [Stop]()
        Socket.Close()
    End Sub

    Private Sub Listen()
        Dim Sender As New IPEndPoint(IPAddress.Any, 0)
        Do
            Dim Request() As Byte
            Try
                Request = Socket.Receive(Sender)
            Catch ex As Exception
                Exit Do
            End Try
            Dim Replies As List(Of Byte())
            SyncLock Me
                Requests.Add(Latin1.GetString(Request))
                Replies = Answer(Request)
            End SyncLock
            For Each Reply In Replies
                Socket.Send(Reply, Reply.Length, Sender)
            Next
        Loop
    End Sub

    ''' <summary>
    ''' The datagrams the card sends back for one request.
    ''' </summary>
    Public Overridable Function Answer(ByVal Request() As Byte) As List(Of Byte())
        Dim Replies As New List(Of Byte())
        Dim Text As String = Latin1.GetString(Request)
        Dim Reply As String = Nothing
        If Text.StartsWith("EDITLCD" & vbCr & "D ") Then
            Replies.AddRange(SystemObjects().Select(Function(Datagram) Latin1.GetBytes(Datagram)))
        ElseIf Text.StartsWith("EDITLCD" & vbCr) Then
            Reply = AnswerConfiguration(Text.Substring(8))
        End If
        If Request.Length > 6 AndAlso Request(0) = &H81 Then
            Dim Frame() As Byte = AnswerBacnet(Request)
            If Frame IsNot Nothing Then Replies.Add(Frame)
        End If
        If Reply IsNot Nothing Then Replies.Add(Latin1.GetBytes(Reply))
        Return Replies
    End Function

#Region "Configuration frames"
    Private ReadOnly Property VersionNumber As Double
        Get
            Return Val(Version)
        End Get
    End Property

    ''' <summary>
    ''' The settings string: device and base number as 8 hex digits, the name, a NUL, the return IP
    ''' as 8 hex digits, the version, a NUL and the setup flag as 2 hex digits.
    ''' </summary>
    Public Function SettingsString() As String
        Return DeviceNumber.ToString("X8") & BaseNumber.ToString("X8") & DeviceName & Chr(0) &
            HexOfAddress(ReturnIP) & Version & Chr(0) & SetupFlag.ToString("X2")
    End Function

    Private Shared Function HexOfAddress(ByVal Dotted As String) As String
        Return String.Concat(Dotted.Split("."c).Select(Function(Octet) CInt(Octet).ToString("X2")))
    End Function

    Private Shared Function AddressOfHex(ByVal HexDigits As String) As String
        Return String.Join(".", Enumerable.Range(0, 4).Select(Function(i) Convert.ToInt32(HexDigits.Substring(2 * i, 2), 16).ToString()))
    End Function

    ''' <summary>
    ''' Answers what follows "EDITLCD" CR: the padded commands, the settings write and the short
    ''' commands with their checksum. Nothing comes back for a frame it does not take.
    ''' </summary>
    Private Function AnswerConfiguration(ByVal Body As String) As String
        If Body = "" Then Return If(VersionNumber < 7.7, SettingsString(), Nothing)
        Dim Command As Char = Body(0)
        If Body.Length > 3 AndAlso Body.Substring(1, Body.Length - 2).Trim() = "" Then
            Select Case Command
                Case "0"c : Return If(VersionNumber >= 7.7, SettingsString(), Nothing)
                Case "3"c : Return ResetCard()
                Case "5"c : Return RebuildFromBus()
            End Select
            Return Nothing
        End If
        If Command = "1"c Then Return WriteSettings(Body.Substring(1))
        ' Short command: letter, payload, checksum of letter and payload, CR.
        If Body.Length < 3 OrElse Not Body.EndsWith(vbCr) Then Return Nothing
        Dim Payload As String = Body.Substring(1, Body.Length - 3)
        Dim Sum As Integer = Asc(Command)
        For Each c As Char In Payload
            Sum += AscW(c)
        Next
        If (Sum And 255) <> AscW(Body(Body.Length - 2)) Then Return Nothing
        Return AnswerShortCommand(Command, Payload)
    End Function

    ''' <summary>
    ''' Device number, base number, 24-character name, NUL, return IP and, from the 9.3 layout on,
    ''' the setup flag; then CR.
    ''' </summary>
    Private Function WriteSettings(ByVal Fields As String) As String
        If Fields.Length < 8 + 8 + 24 + 1 + 8 + 1 Then Return Nothing
        DeviceNumber = Convert.ToInt64(Fields.Substring(0, 8), 16)
        BaseNumber = Convert.ToInt64(Fields.Substring(8, 8), 16)
        DeviceName = Fields.Substring(16, 24)
        ReturnIP = AddressOfHex(Fields.Substring(41, 8))
        If Fields.Length >= 8 + 8 + 24 + 1 + 8 + 2 + 1 Then SetupFlag = Convert.ToInt32(Fields.Substring(49, 2), 16)
        Return SettingsString()
    End Function

    Private Function AnswerShortCommand(ByVal Command As Char, ByVal Payload As String) As String
        Select Case Command
            Case "S"c : Return HexOfAddress(IPMask)
            Case "T"c
                IPMask = AddressOfHex(Payload)
                Return "OK"
            Case "F"c : Return HexOfAddress(SubnetMask)
            Case "E"c
                SubnetMask = AddressOfHex(Payload)
                Return "OK"
            Case "H"c : Return NetFlag.ToString("X2")
            Case "G"c
                NetFlag = Convert.ToInt32(Payload, 16)
                Return "OK"
            Case "P"c : Return NetNumber.ToString("X4")
            Case "I"c
                NetNumber = Convert.ToInt32(Payload, 16)
                Return "OK"
            Case "V"c : Return SkipFlag.ToString("X2")
            Case "U"c
                SkipFlag = Convert.ToInt32(Payload, 16)
                Return "OK"
        End Select
        Return AnswerListCommand(Command, Payload)
    End Function
#End Region

#Region "Object lists and flash"
    ''' <summary>
    ''' The flash: object records on page 0, the string index on page 8, strings from page 9 on.
    ''' </summary>
    Public ReadOnly Flash As New Dictionary(Of Integer, Byte())
    Public FlashCount As Integer
    Public FlashBits As Integer
    ''' <summary>
    ''' The list in RAM as last built: raw number, LCP, absolute number; the device last as FFFF.
    ''' </summary>
    Public RamList As New List(Of BusObject)
    Public Scanning As Boolean = True

    Private Function FlashPage(ByVal Page As Integer) As Byte()
        If Not Flash.ContainsKey(Page) Then Flash(Page) = New Byte(65535) {}
        Return Flash(Page)
    End Function

    ''' <summary>
    ''' Whether the suppress flags leave out a bus point: bits 0 and 1 the dimmer objects, 2 the
    ''' photocells, 3 the switches, 4 the groups, 5 the relays.
    ''' </summary>
    Private Function Suppressed(ByVal Raw As Integer) As Boolean
        If Raw < 1017 Then Return (SetupFlag And 32) <> 0
        If Raw < 2033 Then Return (SetupFlag And 3) <> 0
        If Raw < 2541 Then Return (SetupFlag And 4) <> 0
        If Raw < 4319 Then Return (SetupFlag And 8) <> 0
        Return (SetupFlag And 16) <> 0
    End Function

    ''' <summary>
    ''' "5": the RAM list and the online table anew from the bus; BAD COMM without a bus.
    ''' </summary>
    Private Function RebuildFromBus() As String
        If Bus.Count = 0 Then Return "BAD COMM"
        RamList = Bus.Where(Function(b) Not Suppressed(b.Raw)).ToList()
        Online = RamList.Select(AddressOf ToOnline).ToList()
        RamList.Add(New BusObject With {.Raw = &HFFFF})
        Return "OK"
    End Function

    ''' <summary>
    ''' Stores the bus in flash, as an upload of every bus object with its name does.
    ''' </summary>
    Private Sub StoreBusInFlash()
        Dim Address As Integer = 0
        FlashCount = Bus.Count
        For n = 0 To Bus.Count - 1
            Dim Name() As Byte = Latin1.GetBytes(Bus(n).Name)
            Array.Copy(New Byte() {CByte(Bus(n).Raw >> 8), CByte(Bus(n).Raw And 255), CByte(Bus(n).LCP), CByte(Bus(n).Absolute)}, 0, FlashPage(0), n * 4, 4)
            Array.Copy(New Byte() {CByte(Address >> 8), CByte(Address And 255), 9, CByte(Name.Length)}, 0, FlashPage(8), n * 4, 4)
            Array.Copy(Name, 0, FlashPage(9), Address, Name.Length)
            Address += Name.Length
        Next
        FlashBits = 3
    End Sub

    ''' <summary>
    ''' The flash records as a list, with their uploaded descriptions as names.
    ''' </summary>
    Private Function FlashList() As List(Of BusObject)
        Dim List As New List(Of BusObject)
        For n = 0 To FlashCount - 1
            Dim Record = FlashPage(0).Skip(n * 4).Take(4).ToArray()
            Dim Index = FlashPage(8).Skip(n * 4).Take(4).ToArray()
            Dim Name As String = ""
            If (FlashBits And 2) <> 0 Then Name = Latin1.GetString(FlashPage(Index(2)), Index(0) * 256 + Index(1), Index(3))
            List.Add(New BusObject With {.Raw = Record(0) * 256 + Record(1), .LCP = Record(2), .Absolute = Record(3), .Name = Name})
        Next
        Return List
    End Function

    ''' <summary>
    ''' "7": the online table from the flash records and strings.
    ''' </summary>
    Private Function OnlineFromFlash() As String
        Online = FlashList().Select(AddressOf ToOnline).ToList()
        Return "OK"
    End Function

    ''' <summary>
    ''' "3": the online table from flash when the object list is there, else from the bus.
    ''' </summary>
    Private Function ResetCard() As String
        Resets += 1
        If (FlashBits And 1) <> 0 Then Return OnlineFromFlash()
        RebuildFromBus()
        Return "OK"
    End Function

    ''' <summary>
    ''' "6": one entry of the list in RAM (0) or in flash (1), numbered from 1.
    ''' </summary>
    Private Function RawEntry(ByVal Payload As String) As String
        Dim List = If(AscW(Payload(0)) = 0, RamList, FlashList())
        Dim Number As Integer = AscW(Payload(1)) * 256 + AscW(Payload(2))
        If Number < 1 OrElse Number > List.Count Then Return "NO ENTRY"
        Dim Entry = List(Number - 1)
        Return "OK" & Entry.Raw.ToString("X4") & Entry.LCP.ToString("X2") & Entry.Absolute.ToString("X2")
    End Function

    ''' <summary>
    ''' "D": one datagram a bus object (raw number, board, zero-based point, CR LF), then OK.
    ''' </summary>
    Private Function SystemObjects() As List(Of String)
        Dim Stream = Bus.Select(Function(b) b.Raw.ToString("X4") & b.LCP.ToString("X2") & (b.Absolute - 1).ToString("X4") & vbCrLf).ToList()
        Stream.Add("OK")
        Return Stream
    End Function

    ''' <summary>
    ''' The flash and object-list commands among the short ones; Nothing for any other.
    ''' </summary>
    Private Function AnswerListCommand(ByVal Command As Char, ByVal Payload As String) As String
        Dim Bytes() As Byte = Latin1.GetBytes(Payload)
        Select Case Command
            Case "A"c : Scanning = Bytes(0) <> 0
            Case "9"c
                If (Bytes(0) And 128) <> 0 Then
                    FlashBits = FlashBits Or (Bytes(0) And 127)
                Else
                    FlashBits = FlashBits And Not Bytes(0)
                End If
            Case "B"c
                If Bytes(0) = 0 Then
                    Flash.Remove(0)
                Else
                    For Each Page In Flash.Keys.Where(Function(k) k >= 8).ToList()
                        Flash.Remove(Page)
                    Next
                End If
            Case "@"c
                Array.Copy(Bytes, 4, FlashPage(Bytes(2)), Bytes(0) * 256 + Bytes(1), Bytes(3))
            Case "8"c : FlashCount = Bytes(0) * 256 + Bytes(1)
            Case "7"c : Return OnlineFromFlash()
            Case "6"c : Return RawEntry(Payload)
            Case Else : Return Nothing
        End Select
        Return "OK"
    End Function
#End Region

#Region "BACnet/IP"
    ''' <summary>
    ''' The BACnet object type of a bus point, by its raw number.
    ''' </summary>
    Public Shared Function TypeOfRaw(ByVal Raw As Integer) As Integer
        If Raw >= 1017 AndAlso Raw < 1525 Then Return 1
        If Raw >= 1525 AndAlso Raw < 2541 Then Return 0
        Return 4
    End Function

    Private Function ToOnline(ByVal Point As BusObject) As OnlineObject
        Return New OnlineObject With {.ObjectType = TypeOfRaw(Point.Raw), .Instance = Point.Raw + BaseNumber, .Name = Point.Name}
    End Function

    Private ReadOnly Property DeviceIdentifier As Long
        Get
            Return (CLng(DeviceType) << 22) Or DeviceNumber
        End Get
    End Property

    ''' <summary>
    ''' The Object_List: the online table, then, from version 100 on, the device itself.
    ''' </summary>
    Private Function ObjectList() As List(Of Long)
        Dim List = Online.Select(Function(o) (CLng(o.ObjectType) << 22) Or o.Instance).ToList()
        If VersionNumber >= 100 Then List.Add(DeviceIdentifier)
        Return List
    End Function

    Private Shared Function Unsigned(ByVal TagByte As Integer, ByVal Value As Long) As Byte()
        Dim Bytes As New List(Of Byte)
        Do
            Bytes.Insert(0, CByte(Value And 255))
            Value >>= 8
        Loop While Value > 0
        Bytes.Insert(0, CByte(TagByte Or Bytes.Count))
        Return Bytes.ToArray()
    End Function

    Private Shared Function ObjectIdentifier(ByVal TagByte As Integer, ByVal Value As Long) As Byte()
        Return {CByte(TagByte), CByte((Value >> 24) And 255), CByte((Value >> 16) And 255), CByte((Value >> 8) And 255), CByte(Value And 255)}
    End Function

    Private Shared Function CharacterString(ByVal Text As String) As Byte()
        Dim Bytes As New List(Of Byte) From {&H75, CByte(Text.Length + 1), 0}
        Bytes.AddRange(Latin1.GetBytes(Text))
        Return Bytes.ToArray()
    End Function

    Private Shared Function Real(ByVal Value As Single) As Byte()
        Dim Bytes() As Byte = BitConverter.GetBytes(Value)
        Array.Reverse(Bytes)
        Return New Byte() {&H44}.Concat(Bytes).ToArray()
    End Function

    ''' <summary>
    ''' Reads the unsigned value of a tag at p and moves p past it.
    ''' </summary>
    Private Shared Function ReadUnsigned(ByVal Frame() As Byte, ByRef p As Integer) As Long
        Dim Length As Integer = Frame(p) And 7
        Dim Value As Long = 0
        For i = 1 To Length
            Value = (Value << 8) Or Frame(p + i)
        Next
        p += 1 + Length
        Return Value
    End Function

    Private Shared Function ReadIdentifier(ByVal Frame() As Byte, ByVal p As Integer) As Long
        Return (CLng(Frame(p + 1)) << 24) Or (CLng(Frame(p + 2)) << 16) Or (CLng(Frame(p + 3)) << 8) Or Frame(p + 4)
    End Function

    ''' <summary>
    ''' Answers one BACnet/IP frame: Who-Is, ReadProperty and WriteProperty; Reject for the other
    ''' confirmed services; nothing for unconfirmed ones it does not serve, I-Am among them.
    ''' </summary>
    Private Function AnswerBacnet(ByVal Request() As Byte) As Byte()
        If Request(4) <> 1 Then Return Nothing
        Dim Control As Integer = Request(5)
        Dim p As Integer = 6
        Dim Route() As Byte = Nothing
        If (Control And &H20) <> 0 Then p += 3 + Request(p + 2)
        If (Control And &H8) <> 0 Then
            ' The reply goes back to the source network and address.
            Route = Request.Skip(p).Take(3 + Request(p + 2)).ToArray()
            p += 3 + Request(p + 2)
        End If
        If (Control And &H20) <> 0 Then p += 1
        Dim Apdu() As Byte = Nothing
        Select Case Request(p) And &HF0
            Case &H10
                If Request(p + 1) = 8 Then Apdu = AnswerWhoIs(Request, p + 2)
            Case &H0
                Dim InvokeID As Byte = Request(p + 2)
                Select Case Request(p + 3)
                    Case &HC : Apdu = AnswerReadProperty(Request, p + 4, InvokeID)
                    Case &HF : Apdu = AnswerWriteProperty(Request, p + 4, InvokeID)
                    Case Else : Apdu = {&H60, InvokeID, 9}
                End Select
        End Select
        If Apdu Is Nothing Then Return Nothing
        Dim Frame As New List(Of Byte) From {&H81, &HA, 0, 0, 1}
        If Route Is Nothing Then
            Frame.Add(0)
        Else
            Frame.Add(&H20)
            Frame.AddRange(Route)
            Frame.Add(&HFF)
        End If
        Frame.AddRange(Apdu)
        Frame(2) = CByte(Frame.Count >> 8)
        Frame(3) = CByte(Frame.Count And 255)
        Return Frame.ToArray()
    End Function

    Private Function AnswerWhoIs(ByVal Request() As Byte, ByVal p As Integer) As Byte()
        If p < Request.Length Then
            Dim Low As Long = ReadUnsigned(Request, p)
            Dim High As Long = ReadUnsigned(Request, p)
            If DeviceNumber < Low OrElse DeviceNumber > High Then Return Nothing
        End If
        Dim IAm As New List(Of Byte) From {&H10, 0}
        IAm.AddRange(ObjectIdentifier(&HC4, DeviceIdentifier))
        IAm.AddRange(Unsigned(&H20, 1476))
        IAm.AddRange({&H91, 3})
        IAm.AddRange(Unsigned(&H20, VendorID))
        Return IAm.ToArray()
    End Function

    Private Shared Function ErrorApdu(ByVal InvokeID As Byte, ByVal Service As Byte, ByVal ErrorClass As Byte, ByVal ErrorCode As Byte) As Byte()
        Return {&H50, InvokeID, Service, &H91, ErrorClass, &H91, ErrorCode}
    End Function

    ''' <summary>
    ''' The object a request names: Nothing for the device itself; Found is False when the card
    ''' has no such object.
    ''' </summary>
    Private Function FindObject(ByVal Identifier As Long, ByRef Found As Boolean) As OnlineObject
        Found = True
        If Identifier = DeviceIdentifier Then Return Nothing
        Dim Match = Online.FirstOrDefault(Function(o) ((CLng(o.ObjectType) << 22) Or o.Instance) = Identifier)
        Found = Match IsNot Nothing
        Return Match
    End Function

    Private Function AnswerReadProperty(ByVal Request() As Byte, ByVal p As Integer, ByVal InvokeID As Byte) As Byte()
        Dim Identifier As Long = ReadIdentifier(Request, p)
        p += 5
        Dim PropertyID As Integer = CInt(ReadUnsigned(Request, p))
        Dim Index As Long = -1
        If p < Request.Length AndAlso (Request(p) And &HF8) = &H28 Then Index = ReadUnsigned(Request, p)
        Dim Found As Boolean
        Dim Target = FindObject(Identifier, Found)
        If Not Found Then Return ErrorApdu(InvokeID, &HC, 1, 31)
        Dim Value() As Byte = Nothing
        If Target Is Nothing Then
            Select Case PropertyID
                Case 77 : Value = CharacterString(DeviceName.Trim())
                Case 112 : Value = {&H91, 0}
                Case 76
                    Dim List = ObjectList()
                    If Index = 0 Then
                        Value = Unsigned(&H20, List.Count)
                    ElseIf Index > 0 AndAlso Index <= List.Count Then
                        Value = ObjectIdentifier(&HC4, List(CInt(Index) - 1))
                    Else
                        Return ErrorApdu(InvokeID, &HC, 2, 42)
                    End If
            End Select
        Else
            Select Case PropertyID
                Case 77 : Value = CharacterString(Target.Name)
                Case 85
                    If Target.ObjectType = 4 Then
                        Value = {&H91, CByte(If(Target.PresentValue <> 0, 1, 0))}
                    Else
                        Value = Real(Target.PresentValue)
                    End If
            End Select
        End If
        If Value Is Nothing Then Return ErrorApdu(InvokeID, &HC, 2, 32)
        Dim Ack As New List(Of Byte) From {&H30, InvokeID, &HC}
        Ack.AddRange(ObjectIdentifier(&HC, Identifier))
        Ack.AddRange(Unsigned(&H18, PropertyID))
        If Index >= 0 Then Ack.AddRange(Unsigned(&H28, Index))
        Ack.Add(&H3E)
        Ack.AddRange(Value)
        Ack.Add(&H3F)
        Return Ack.ToArray()
    End Function

    ''' <summary>
    ''' Present_Value of binary and analog outputs at a priority; NULL releases that priority.
    ''' </summary>
    Private Function AnswerWriteProperty(ByVal Request() As Byte, ByVal p As Integer, ByVal InvokeID As Byte) As Byte()
        Dim Identifier As Long = ReadIdentifier(Request, p)
        p += 5
        Dim PropertyID As Integer = CInt(ReadUnsigned(Request, p))
        Dim Found As Boolean
        Dim Target = FindObject(Identifier, Found)
        If Not Found Then Return ErrorApdu(InvokeID, &HF, 1, 31)
        If PropertyID <> 85 OrElse Target Is Nothing OrElse Target.ObjectType = 0 Then Return ErrorApdu(InvokeID, &HF, 2, 40)
        p += 1
        Dim Value As Single? = Nothing
        Select Case Request(p) >> 4
            Case 0 : p += 1
            Case 4
                Value = BitConverter.ToSingle(Request.Skip(p + 1).Take(4).Reverse().ToArray(), 0)
                p += 5
            Case Else : Value = ReadUnsigned(Request, p)
        End Select
        p += 1
        Dim Priority As Integer = 16
        If p < Request.Length AndAlso Request(p) = &H49 Then Priority = CInt(ReadUnsigned(Request, p))
        Target.Priorities(Priority - 1) = Value
        Return {&H20, InvokeID, &HF}
    End Function
#End Region

End Class
