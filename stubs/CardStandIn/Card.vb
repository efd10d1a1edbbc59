' A stand-in for the BACnet/IP interface card that BacnetConfigurator configures: not the card's
' firmware, only a plain UDP peer that answers the program's frames from its own state, held in
' memory, as ../shared/card-protocol.md describes them.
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
            Case "object"
                Dim Fields() As String = Value.Split(New Char() {","c}, 4)
                Bus.Add(New BusObject With {.Raw = CInt(Fields(0)), .LCP = CInt(Fields(1)), .Absolute = CInt(Fields(2)), .Name = If(Fields.Length > 3, Fields(3), "")})
            Case Else
                Throw New ArgumentException("Unknown setting " & Parts(0))
        End Select
    End Sub

    Public Sub Start()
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
    Public Function Answer(ByVal Request() As Byte) As List(Of Byte())
        Dim Replies As New List(Of Byte())
        Dim Text As String = Latin1.GetString(Request)
        Dim Reply As String = Nothing
        If Text.StartsWith("EDITLCD" & vbCr) Then Reply = AnswerConfiguration(Text.Substring(8))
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
        If Body.Length > 2 AndAlso Body(1) = " "c Then
            Select Case Command
                Case "0"c : Return If(VersionNumber >= 7.7, SettingsString(), Nothing)
                Case "3"c
                    Resets += 1
                    Return "OK"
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
        Return Nothing
    End Function
#End Region

End Class
