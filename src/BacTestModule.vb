Option Strict Off
Option Explicit On

''' <summary>
''' The state that frm_Config, BacTest, CompareForm and PortExtend share, the frame buffer that
''' they build requests in, and the BACnet/IP codec (ASHRAE 135) that reads the card's replies.
''' </summary>
Module BacTestModule

    Public Structure ConnectionParameters
        Dim ConnectionIP As String
        Dim ConnectionPort As Integer
    End Structure

    ''' <summary>
    ''' One outstanding request of DoTheRead or of a write: its invoke ID, the resends left (-1 once
    ''' the reply came), the 8 hex digit object identifier and the value that came back.
    ''' </summary>
    Public Structure InvokeIDEntry
        Dim InvokeIDNumber As Integer
        Dim RetryCount As Integer
        Dim ReadableObject As String
        Dim Presentvalue As Single
    End Structure

    Public SystemParams As ConnectionParameters
    Public PX As New PortExtend
    Public InvalidIP As Boolean

    'frame buffer
    Public OutBuf(1000) As Byte
    Public OutBufPtr As Integer
    Public OutBufString As String = ""

    Public WithEvents SendApplicationTimer As New System.Windows.Forms.Timer
    Public SendApplicationTimerFlag As Boolean

    'objects
    Public BacnetObjectList As New Collection
    Public OperatingObjectList As New Collection
    Public SelectedOperatingList As New Collection
    Public ObjectCounter As Integer
    Public NumberOfObjectsFound As Integer
    Public DeviceIdentifier As Long
    Public DeviceIdentifierString As String = ""
    Public BacnetDeviceNumber As Long

    'transactions
    Public InvokeIDArray(1000) As InvokeIDEntry
    Public InvokeIDArrayPointer As Integer
    Public InvokeID As Integer
    Public PropertyValue As Object = ""
    Public TextString As String = ""
    Private TransID As Integer

    'flags
    Public DoARead As Boolean
    Public DoAWrite As Boolean
    Public ReadFlag As Boolean
    Public DebugFlag As Boolean
    Public ContinuousLoop As Boolean
    Public WaitTimerFlag As Boolean
    Public FillSelectedMode As Boolean
    Public TotalRetry As Integer

    'settings of the main window
    Public strAddrIP As String = ""
    Public strPort As String = ""
    Public MyDataPath As String = ""
    Public MyXMLPath As String = ""
    Public SecondTimeTech As Boolean
    Public ForcedRebuildWithoutUpload As Boolean
    Public MyVerNumber As Double
    Public CardOffset As Integer

    'bus file export (CompareForm)
    Public BFStr As String = ""
    Public Boards As New Collection
    Public BusType As Integer
    Public MMSG As New MyMsgForm

#Region "Frame buffer"
    ''' <summary>
    ''' Zeroes OutBuf(first) to OutBuf(last) and starts a new frame at the head of the buffer.
    ''' </summary>
    Public Sub ClearBuffer(ByVal first As Integer, ByVal last As Integer)
        Dim i As Integer
        For i = first To last
            OutBuf(i) = 0
        Next
        OutBufPtr = 0
        OutBufString = ""
    End Sub

    ''' <summary>
    ''' Puts "EDITLCD" and CR, the lead of every configuration frame, into the buffer.
    ''' </summary>
    Public Sub FormEdit()
        PlaceIntoBuffer(0, "454449544C43440D")
    End Sub

    ''' <summary>
    ''' Mode 0 puts the bytes that HexString spells at OutBuf(OutBufPtr) on; mode 1 puts Value as
    ''' NumBytes bytes, high byte first. OutBufPtr moves past them and OutBufString shows the frame
    ''' as hex, so a length written back into an earlier place shows where it stands.
    ''' </summary>
    Public Sub PlaceIntoBuffer(ByVal Mode As Integer, ByVal HexString As String, Optional ByVal Value As Long = 0, Optional ByVal NumBytes As Integer = 0)
        Dim i As Integer
        Dim FrameEnd As Integer = Len(OutBufString) \ 2
        Select Case Mode
            Case 0
                For i = 1 To Len(HexString) - 1 Step 2
                    OutBuf(OutBufPtr) = CByte(Val("&h" & Mid(HexString, i, 2)))
                    OutBufPtr = OutBufPtr + 1
                Next
            Case 1
                For i = NumBytes - 1 To 0 Step -1
                    OutBuf(OutBufPtr) = CByte((Value >> (8 * i)) And 255)
                    OutBufPtr = OutBufPtr + 1
                Next
            Case Else
                Exit Sub
        End Select
        If OutBufPtr > FrameEnd Then FrameEnd = OutBufPtr
        OutBufString = ""
        For i = 0 To FrameEnd - 1
            OutBufString = OutBufString & Get2DigitHex(OutBuf(i))
        Next
    End Sub

    ''' <summary>
    ''' Exactly two hex digits: the low byte of the value.
    ''' </summary>
    Public Function Get2DigitHex(ByVal Value As Long) As String
        Return Right("0" & Hex(Value And 255), 2)
    End Function

    ''' <summary>
    ''' Each character of the received text as a pair of hex digits.
    ''' </summary>
    Public Function GetReadableHexString(ByVal Istr As String) As String
        Dim i As Integer
        Dim ReturnString As New System.Text.StringBuilder
        If Istr Is Nothing Then Return ""
        For i = 1 To Len(Istr)
            ReturnString.Append(Get2DigitHex(Asc(Mid(Istr, i, 1))))
        Next
        Return ReturnString.ToString
    End Function

    ''' <summary>
    ''' Each pair of hex digits as the character of that code.
    ''' </summary>
    Public Function GetReadableCharacterFromHex(ByVal HexString As String) As String
        Dim i As Integer
        Dim ReturnString As New System.Text.StringBuilder
        For i = 1 To Len(HexString) - 1 Step 2
            ReturnString.Append(Chr(CInt(Val("&h" & Mid(HexString, i, 2)))))
        Next
        Return ReturnString.ToString
    End Function

    Public Sub SendApplicationTimerTimeout(ByVal sender As Object, ByVal e As EventArgs)
        SendApplicationTimerFlag = False
    End Sub

    ''' <summary>
    ''' The buffer from 0 to OutBufPtr as characters, one a byte.
    ''' </summary>
    Private Function GetBufferString() As String
        Dim i As Integer
        Dim ReturnString As New System.Text.StringBuilder
        For i = 0 To OutBufPtr - 1
            ReturnString.Append(Chr(OutBuf(i)))
        Next
        Return ReturnString.ToString
    End Function
#End Region

#Region "BACnet codec"
    ''' <summary>
    ''' Takes the next invoke ID, 1 to 255.
    ''' </summary>
    Public Function GetTransID() As Integer
        TransID = GetFutureTransactionID()
        Return TransID
    End Function

    ''' <summary>
    ''' The invoke ID that the next request will carry, without taking it.
    ''' </summary>
    Public Function GetFutureTransactionID() As Integer
        Return (TransID Mod 255) + 1
    End Function

    Public Function GetObjectType(ByVal ObjectIdentifier As Long) As Long
        Return (ObjectIdentifier >> 22) And &H3FF
    End Function

    Public Function GetObjectNumber(ByVal ObjectIdentifier As Long) As Long
        Return ObjectIdentifier And &H3FFFFF
    End Function

    ''' <summary>
    ''' Starts a confirmed request to the object whose identifier ObjectID spells in 8 hex digits:
    ''' BVLC unicast with room for the length, NPDU expecting a reply, the invoke ID, the service
    ''' and the object. Returns where the length goes.
    ''' </summary>
    Private Function StartConfirmedRequest(ByVal Service As String, ByVal ObjectID As String) As Integer
        Dim LPtr As Integer
        OutBufPtr = 0
        OutBufString = ""
        PlaceIntoBuffer(0, "810a")
        LPtr = OutBufPtr
        OutBufPtr = OutBufPtr + 2
        PlaceIntoBuffer(0, "01040203")
        PlaceIntoBuffer(0, Get2DigitHex(GetTransID()))
        PlaceIntoBuffer(0, Service & "0c")
        PlaceIntoBuffer(1, "", CLng(Val("&h" & ObjectID & "&")), 4)
        Return LPtr
    End Function

    ''' <summary>
    ''' Writes the frame's whole length into its BVLC header and returns the frame as characters.
    ''' </summary>
    Public Function FinishRequest(ByVal LPtr As Integer) As String
        Dim FrameLength As Integer = OutBufPtr
        OutBufPtr = LPtr
        PlaceIntoBuffer(1, "", FrameLength, 2)
        OutBufPtr = FrameLength
        Return GetBufferString()
    End Function

    ''' <summary>
    ''' ReadProperty of PropertyID from the object ObjectID (8 hex digits). Object_List (76) alone
    ''' carries the array index, where 0 asks for the count.
    ''' </summary>
    Public Function AssembleThisRequest(ByVal PropertyID As Integer, ByVal ObjectID As String, ByVal ArrayIndex As Integer) As String
        Dim LPtr As Integer = StartConfirmedRequest("0c", ObjectID)
        PlaceIntoBuffer(0, "19" & Get2DigitHex(PropertyID))
        If PropertyID = 76 Then
            If ArrayIndex < 256 Then
                PlaceIntoBuffer(0, "29")
                PlaceIntoBuffer(1, "", ArrayIndex, 1)
            Else
                PlaceIntoBuffer(0, "2a")
                PlaceIntoBuffer(1, "", ArrayIndex, 2)
            End If
        End If
        Return FinishRequest(LPtr)
    End Function

    ''' <summary>
    ''' WriteProperty of Present_Value at Priority: REAL for analog objects, ENUMERATED (nonzero as
    ''' 1) for binary ones, UNSIGNED for multi-state ones, NULL when Release is set.
    ''' </summary>
    Public Function AssembleWriteProperty(ByVal ObjectID As String, ByVal Value As Single, ByVal ObjectType As Long, ByVal Priority As Integer, ByVal Release As Boolean) As String
        Dim LPtr As Integer = StartConfirmedRequest("0f", ObjectID)
        PlaceIntoBuffer(0, "19553e")
        If Release Then
            PlaceIntoBuffer(0, "00")
        Else
            Select Case ObjectType
                Case 0, 1, 2
                    PlaceIntoBuffer(0, "44")
                    PlaceIntoBuffer(1, "", BitConverter.ToInt32(BitConverter.GetBytes(Value), 0) And &HFFFFFFFFL, 4)
                Case 3, 4, 5
                    PlaceIntoBuffer(0, "91")
                    PlaceIntoBuffer(1, "", IIf(Value <> 0, 1, 0), 1)
                Case Else
                    PlaceIntoBuffer(0, "21")
                    PlaceIntoBuffer(1, "", CLng(Value) And 255, 1)
            End Select
        End If
        PlaceIntoBuffer(0, "3f49")
        PlaceIntoBuffer(1, "", Priority, 1)
        Return FinishRequest(LPtr)
    End Function

    ''' <summary>
    ''' Checks the BVLC and NPDU headers of the frame that starts at z and steps over DNET/DADR,
    ''' SNET/SADR and the hop count. Returns where the APDU starts, or 0 when the frame is not
    ''' BACnet/IP.
    ''' </summary>
    Public Function CheckNetworkLayer(ByVal Frame() As Byte, ByRef z As Integer) As Integer
        Dim p As Integer
        Dim Control As Integer
        Try
            If Frame.Length < z + 6 OrElse Frame(z) <> &H81 OrElse Frame(z + 4) <> 1 Then Return 0
            p = z + 4 + 1
            Control = Frame(p)
            p = p + 1
            ' A network layer message carries no APDU.
            If (Control And &H80) <> 0 Then Return 0
            If (Control And &H20) <> 0 Then p = p + 3 + Frame(p + 2)
            If (Control And &H8) <> 0 Then p = p + 3 + Frame(p + 2)
            If (Control And &H20) <> 0 Then p = p + 1
            If p >= Frame.Length Then Return 0
            Return p
        Catch ex As Exception
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Reads one application tagged value at p: its value as text, number or object identifier,
    ''' and p moved past it.
    ''' </summary>
    Private Function ReadApplicationValue(ByVal Frame() As Byte, ByRef p As Integer) As Object
        Dim Tag As Integer = Frame(p) >> 4
        Dim Length As Integer = Frame(p) And 7
        Dim i As Integer
        Dim Result As Long = 0
        p = p + 1
        If Length = 5 Then
            Length = Frame(p)
            p = p + 1
        End If
        Select Case Tag
            Case 0
                Return 0
            Case 1
                Return Length
            Case 4
                Dim RealBytes() As Byte = {Frame(p + 3), Frame(p + 2), Frame(p + 1), Frame(p)}
                p = p + 4
                Return BitConverter.ToSingle(RealBytes, 0)
            Case 7
                Dim Text As New System.Text.StringBuilder
                For i = 1 To Length - 1
                    Text.Append(Chr(Frame(p + i)))
                Next
                p = p + Length
                Return Text.ToString
            Case Else
                For i = 0 To Length - 1
                    Result = (Result << 8) Or Frame(p + i)
                Next
                p = p + Length
                If Tag = 3 AndAlso Length > 0 AndAlso Length < 8 AndAlso Result >= (1L << (8 * Length - 1)) Then
                    Result = Result - (1L << (8 * Length))
                End If
                Return Result
        End Select
    End Function

    ''' <summary>
    ''' Decodes the APDU at Start: an I-Am fills the device's identifier and its Max APDU,
    ''' segmentation and vendor labels; a ReadProperty ack sets InvokeID and PropertyValue; a
    ''' SimpleAck sets InvokeID. False for Error, Reject, Abort and anything else.
    ''' </summary>
    Public Function Execute_APDU(ByVal Start As Integer, ByVal Frame() As Byte) As Boolean
        Dim p As Integer = Start
        Try
            Select Case Frame(p) And &HF0
                Case &H10
                    If Frame(p + 1) <> 0 Then Return False
                    p = p + 2
                    DeviceIdentifier = ReadApplicationValue(Frame, p)
                    DeviceIdentifierString = Right("0000000" & Hex(DeviceIdentifier), 8)
                    BacnetDeviceNumber = GetObjectNumber(DeviceIdentifier)
                    Dim MaxAPDU As String = ReadApplicationValue(Frame, p).ToString
                    Dim Segmentation As String = ReadApplicationValue(Frame, p).ToString
                    Dim VendorID As String = ReadApplicationValue(Frame, p).ToString
                    BacTest.Label10.Text = MaxAPDU
                    BacTest.Label11.Text = Segmentation
                    BacTest.Label12.Text = VendorID
                    frm_Config.lblMaxAPDU.Text = MaxAPDU
                    frm_Config.lblSegSupport.Text = Segmentation
                    frm_Config.lblVendorID.Text = VendorID
                    SetScanWindow(True)
                    TextString = TextString & "I-Am device " & BacnetDeviceNumber & " vendor " & VendorID & vbCrLf
                    Return True
                Case &H20
                    InvokeID = Frame(p + 1)
                    TextString = TextString & "SimpleAck " & InvokeID & vbCrLf
                    Return True
                Case &H30
                    InvokeID = Frame(p + 1)
                    p = p + 3
                    If Frame(p) <> &HC Then Return False
                    Dim ObjectID As Long = (CLng(Frame(p + 1)) << 24) Or (CLng(Frame(p + 2)) << 16) Or (CLng(Frame(p + 3)) << 8) Or Frame(p + 4)
                    Dim PropertyID As Integer = Frame(p + 6)
                    p = p + 7
                    If (Frame(p) And &HF8) = &H28 Then p = p + 1 + (Frame(p) And 7)
                    If Frame(p) <> &H3E Then Return False
                    p = p + 1
                    If Frame(p) >> 4 = 12 Then
                        p = p + 1
                        PropertyValue = (CLng(Frame(p)) << 24) Or (CLng(Frame(p + 1)) << 16) Or (CLng(Frame(p + 2)) << 8) Or Frame(p + 3)
                    Else
                        PropertyValue = ReadApplicationValue(Frame, p)
                    End If
                    TextString = TextString & Right("0000000" & Hex(ObjectID), 8) & " property " & PropertyID & " = " & PropertyValue.ToString & vbCrLf
                    Return True
                Case Else
                    Return False
            End Select
        Catch ex As Exception
            Return False
        End Try
    End Function
#End Region

#Region "Object lists"
    Private Function GetObjectTypeAbbreviation(ByVal ObjectType As Long) As String
        Select Case ObjectType
            Case 0 : Return "AI"
            Case 1 : Return "AO"
            Case 2 : Return "AV"
            Case 3 : Return "BI"
            Case 4 : Return "BO"
            Case 5 : Return "BV"
            Case 8 : Return "DEV"
            Case 13 : Return "MI"
            Case 14 : Return "MO"
            Case 19 : Return "MV"
            Case Else : Return ObjectType.ToString
        End Select
    End Function

    ''' <summary>
    ''' Lists BacnetObjectList from slot 2 on (slot 1 is the device) in BacTest.ListBox1 and
    ''' frm_Config.lvwObjectBACnet, and, with "Scan to Output File" checked, in the file named
    ''' beside it.
    ''' </summary>
    Public Sub PopulateListBox()
        Dim i As Integer
        Dim BNO As BacNetObject
        Dim Abbreviation, RowText As String
        Dim OutFile As System.IO.StreamWriter = Nothing
        BacTest.ListBox1.Items.Clear()
        frm_Config.lvwObjectBACnet.Items.Clear()
        If frm_Config.cbxScanOutput.Checked Then OutFile = New System.IO.StreamWriter(frm_Config.txtObjectList.Text, False)
        For i = 2 To BacnetObjectList.Count
            BNO = BacnetObjectList(i)
            Abbreviation = GetObjectTypeAbbreviation(BNO.BNObject.ObjectType)
            RowText = "0x" & BNO.BNObject.ReadableObjectType & " (" & Abbreviation & " " & BNO.BNObject.ObjectNumber & ")"
            BacTest.ListBox1.Items.Add(RowText & " " & BNO.BNObject.ObjectName)
            frm_Config.lvwObjectBACnet.Items.Add(New ListViewItem(New String() {RowText, Abbreviation, BNO.BNObject.ObjectName}))
            If OutFile IsNot Nothing Then OutFile.WriteLine(BNO.BNObject.ReadableObjectType & "," & Abbreviation & "," & BNO.BNObject.ObjectName)
        Next
        If OutFile IsNot Nothing Then OutFile.Close()
        frm_Config.txtObjCount.Text = (BacnetObjectList.Count - 1).ToString
        frm_Config.lvwObjectBACnet.Enabled = True
    End Sub

    ''' <summary>
    ''' One ListView1 row an operating object: Name, ObjectID and Value.
    ''' </summary>
    Public Sub PopulateOperatingObjects()
        Dim BNO As BacNetObject
        BacTest.ListView1.Items.Clear()
        For Each BNO In OperatingObjectList
            Dim Row As New ListViewItem(New String() {BNO.BNObject.ObjectName, BNO.BNObject.ReadableObjectType, BNO.BNObject.PresentValue.ToString})
            Row.StateImageIndex = 0
            BacTest.ListView1.Items.Add(Row)
        Next
    End Sub

    ''' <summary>
    ''' Fills SelectedOperatingList, keyed by the 8 hex digits: for "frm_Config" the scanned object
    ''' whose identifier is in txtObjectID; for "BacTest" the operating objects, only those
    ''' selected in ListView1 when FillSelectedMode is set.
    ''' </summary>
    Public Sub FillSelectedList(ByVal CallerID As String)
        Dim BNO As BacNetObject
        SelectedOperatingList.Clear()
        Select Case CallerID
            Case "frm_Config"
                Dim Key As String = frm_Config.txtObjectID.Text
                If BacnetObjectList.Contains(Key) Then SelectedOperatingList.Add(BacnetObjectList(Key), Key)
            Case "BacTest"
                If FillSelectedMode Then
                    For Each Row As ListViewItem In BacTest.ListView1.SelectedItems
                        BNO = OperatingObjectList(Row.SubItems(1).Text)
                        SelectedOperatingList.Add(BNO, BNO.BNObject.ReadableObjectType)
                    Next
                Else
                    For Each BNO In OperatingObjectList
                        SelectedOperatingList.Add(BNO, BNO.BNObject.ReadableObjectType)
                    Next
                End If
        End Select
    End Sub

    Public Sub ClearInvokeIDArray()
        Array.Clear(InvokeIDArray, 0, InvokeIDArray.Length)
        InvokeIDArrayPointer = 0
    End Sub

    ''' <summary>
    ''' Turns BacTest's scan part (its frame, the Scan button, the object list and the Temp
    ''' ReadPropMult request to the device) on or off.
    ''' </summary>
    Public Sub SetScanWindow(ByVal OnOff As Boolean)
        BacTest.ScanFrame.Enabled = OnOff
        BacTest.ScanButton.Enabled = OnOff
        BacTest.TempReadPropMultToolStripMenuItem.Enabled = OnOff
        BacTest.ListBox1.Enabled = OnOff
    End Sub
#End Region

End Module
