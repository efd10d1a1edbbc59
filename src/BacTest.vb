' Drives a BACnet test form. It builds request frames in a shared output buffer, sends them
' through llmConnection, and pumps the message loop until a reply or a timer ends each wait.
' Discovery runs sendWhoIs or sendIAm. scanBACnetObject then reads the object count and each
' object id into BacnetObjectList, with the device first and the objects keyed by an 8-digit hex
' string. Objects chosen from that list go into OperatingObjectList. DoTheRead and the write
' handler send them in batches, and each request is tracked in an InvokeIDArray slot that
' GetBacnetString marks when a matching reply arrives. Settings and both lists can be saved to a
' name/value text file and loaded back.
Imports System.Threading

Public Class BacTest
    Inherits System.Windows.Forms.Form



    ''' <summary>
    ''' Type bits that are OR-ed or added onto an object number to form a 32-bit object id:
    ''' AOPObject Or 5 gives &amp;H400005, which the scan shows as "00400005". AIPObject adds
    ''' nothing, so input points keep the bare number.
    ''' </summary>
    Public Const BOPObject As Long = &H1000000&
    Public Const AOPObject As Long = &H400000&
    Public Const AIPObject As Long = &H0&
    Public Const DEVObject As Long = &H2000000&

    ''' <summary>
    ''' Screen position of the cursor, stored when the continuous-read menu item is released.
    ''' </summary>
    Dim ListViewClickLeft, ListViewClickTop As Integer

    'BacNet Test Driver - 3.1


    Private Sub BacTest_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' Cancelling the close and hiding keeps this form with its lists, timers and selections,
        ' so it can be shown again. The Exit menu calls Close, so it also only hides the form.
        e.Cancel = True
        Me.Hide()
        Exit Sub

    End Sub

    Private Sub BacTest_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        ' SendAndWait's loop ends only on a reply or when SendApplicationTimerFlag is cleared, and
        ' this is the handler tied to the timer it arms.
        AddHandler SendApplicationTimer.Tick, AddressOf SendApplicationTimerTimeout
        XmitLabel.ImageList = ImageList1
        ' Image 3 is the idle mark and image 4 the busy mark for every status label on this form.
        XmitLabel.Image = ImageList1.Images(3)
        ReTransmitLabel.ImageList = ImageList1
        ReTransmitLabel.Image = ImageList1.Images(3)

        ContinuousLabel.ImageList = ImageList1
        ContinuousLabel.Image = ImageList1.Images(3)

        ComboBox1.Items.Clear()
        Dim i As Integer
        ' Priority choices 1 to 16. Index 7 selects "8", the default that the write handler passes
        ' to AssembleWriteProperty.
        For i = 1 To 16
            ComboBox1.Items.Add(Trim(Str(i)))
        Next
        ComboBox1.SelectedIndex = 7
        SetUpListView()
        Me.Show()
    End Sub

    ''' <summary>
    ''' Builds one read request for one object into the shared OutBuf through PlaceIntoBuffer. The
    ''' id is the type bits OR-ed with the number, e.g. BOPObject Or 3 = &amp;H1000003, which is
    ''' written as 4 bytes. The frame is left in OutBuf and OutBufPtr for FinishRequest.
    ''' </summary>
    Public Function AssemblePresentValueRequest(ByVal ObjectType As Long, ByVal ObjectNumber As Long)

        Dim IntegratedObject As Integer
        Dim ReturnValue As Object
        ReturnValue = ""
        Try
            IntegratedObject = ObjectType Or ObjectNumber
            ' Resetting the pointer starts a fresh frame. The two bytes after the first fragment
            ' are skipped, and their position goes to FinishRequest.
            OutBufPtr = 0
            PlaceIntoBuffer(0, "810a", 0, 0)
            Dim LPtr As Integer
            LPtr = OutBufPtr
            OutBufPtr = OutBufPtr + 2
            PlaceIntoBuffer(0, "01040203", 0, 0)
            ' GetTransID supplies this request's transaction number, written as two hex digits.
            PlaceIntoBuffer(0, Get2DigitHex(GetTransID()))
            PlaceIntoBuffer(0, "0c0c", 0, 0)
            PlaceIntoBuffer(1, "", IntegratedObject, 4)
            PlaceIntoBuffer(0, "1955", 0, 0)
            FinishRequest(LPtr)

        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
        Return ReturnValue
    End Function

    ''' <summary>
    ''' With GlobalDevice checked the request carries no device number; unchecked, sendWhoIs adds
    ''' the number from DeviceNumber.
    ''' </summary>
    Private Sub Button1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Button1.Click
        sendWhoIs(GlobalDevice.CheckState)

    End Sub

    ''' <summary>
    ''' Sends a discovery request and, when the reply parses, stores the device as the first
    ''' BacnetObjectList entry with type 8 and key "1". The frame is written into OutBuf by
    ''' PlaceIntoBuffer and its length is patched in afterwards. The bytes are then turned into a
    ''' character string for SendAndWait. Address options come from frm_Config's check boxes; the
    ''' Dadr and Sadr parameters are not read.
    ''' </summary>
    Public Sub sendWhoIs(Optional ByVal GlobalVal As Boolean = True, Optional ByVal Dadr As Boolean = False, Optional ByVal Sadr As Boolean = False)
        Dim y As Integer
        Dim SendString As String = ""
        Try
            ' The button stays disabled while the send runs and Finally re-enables it, so a click
            ' handled during DoEvents cannot start an overlapping send.
            Button1.Enabled = False
            InvalidIP = False
            Label10.Text = ""
            Label11.Text = ""
            Label12.Text = ""
            RCVDText.Text = ""
            SystemParams.ConnectionIP = IP.Text
            SystemParams.ConnectionPort = Val(PortNum.Text)
            BacnetObjectList.Clear()

            ObjectCounter = 0
            'Connect to proxy


            PX.GetProxyPort()
            ' InvalidIP is cleared above so that a value left by an earlier attempt cannot abort
            ' this one. When the proxy check sets it, the method returns before building a frame,
            ' and Finally still re-enables the button.
            If InvalidIP Then Exit Sub

            OutBufPtr = 0
            OutBufString = ""
            PlaceIntoBuffer(0, "810b", 0, 0)
            Dim lptr, lnum As Integer
            ' lptr remembers where the 2-byte length goes. The pointer skips past it, and the
            ' length is written there once the frame is complete.
            lptr = OutBufPtr
            OutBufPtr = OutBufPtr + 2
            Dim AddressControl As Integer = 0
            Dim FDadr As String = ""
            Dim FSadr As String = ""
            Dim F0 As String = ""
            ' The control byte is a sum of flags: 32 with USEDADR and 8 with UseSADR. Both
            ' together give 40, written "28"; neither gives "00".
            If frm_Config.USEDADR.CheckState = CheckState.Checked Then
                AddressControl = AddressControl + 32
                FDadr = "ffff00"
                F0 = "ff"
            End If
            If frm_Config.UseSADR.CheckState = CheckState.Checked Then
                AddressControl = AddressControl + 8
                ' Source address: the network number as 4 hex digits, then the part count and each
                ' colon-separated part as 2 hex digits. Parts are read as decimal here, so "10:20"
                ' gives "02" "0A" "14".
                FSadr = ReturnXDigitHex(Val(frm_Config.SADRNetNum.Text), 4)
                Dim AA() As String = frm_Config.SADRValue.Text.Split(":")
                FSadr = FSadr & ReturnXDigitHex(AA.Length, 2)
                For lnum = 0 To AA.Length - 1
                    FSadr = FSadr & ReturnXDigitHex(Val(AA(lnum)), 2)
                Next
            End If
            Dim FCNTRL As String
            FCNTRL = ReturnXDigitHex(AddressControl, 2)
            ' The pieces are joined in this fixed order. An unchecked option adds an empty string,
            ' so the plain case is "01" "00" "1008".
            PlaceIntoBuffer(0, "01" & FCNTRL & FDadr & FSadr & F0 & "1008")

            Dim devINum As Long
            ' A device number is written twice, each time in the smallest width that holds it: one
            ' byte below 256, two below 65536, three otherwise. For example, 1000 takes the
            ' "0a"/"1a" branch with two bytes after each tag.
            If Not GlobalVal Then
                devINum = Val(DeviceNumber.Text)
                Select Case devINum

                    Case Is < &H100&
                        PlaceIntoBuffer(0, "09")
                        PlaceIntoBuffer(1, "", devINum, 1)
                        PlaceIntoBuffer(0, "19")
                        PlaceIntoBuffer(1, "", devINum, 1)
                    Case Is < &H10000
                        PlaceIntoBuffer(0, "0a")
                        PlaceIntoBuffer(1, "", devINum, 2)
                        PlaceIntoBuffer(0, "1a")
                        PlaceIntoBuffer(1, "", devINum, 2)
                    Case Else
                        PlaceIntoBuffer(0, "0b")
                        PlaceIntoBuffer(1, "", devINum, 3)
                        PlaceIntoBuffer(0, "1b")
                        PlaceIntoBuffer(1, "", devINum, 3)
                End Select
            End If

            ' i holds the total length. Moving the pointer back to lptr and writing i as 2 bytes
            ' patches the length field, so a 12-byte frame gets 12 written there.
            Dim i As Integer
            i = OutBufPtr
            OutBufPtr = lptr
            PlaceIntoBuffer(1, "", i, 2)

            ' Each buffered byte becomes one character, giving the string form that
            ' SendApplicationSocket takes.
            For y = 0 To i - 1
                SendString = SendString & Chr(OutBuf(y))
            Next
            TextBox1.Text = OutBufString
            frm_Config.displaySend(OutBufString)
            XmitLabel.Image = ImageList1.Images(4)

            SendAndWait(SendString)
            ' SendAndWait leaves GotApplicationFlag True when all its attempts time out, so False
            ' here means the wait ended with a reply.
            If Not GotApplicationFlag Then
                frm_Config.displayRecieve(ProxyApplicationString)

                ' GetBacnetString returns 0 on failure and True on success. True becomes -1 in
                ' this Integer, hence the test against 0.
                y = GetBacnetString(ProxyApplicationString)
                If y <> 0 Then
                    Dim BNOBJ As New BacNetObject
                    BNOBJ.BNObject.ObjectNumber = BacnetDeviceNumber
                    BNOBJ.BNObject.ObjectType = &H8
                    ObjectCounter = ObjectCounter + 1
                    BacnetObjectList.Add(BNOBJ, CStr(ObjectCounter))
                    frm_Config.txtCommStatus.ForeColor = Color.Green
                    frm_Config.txtCommStatus.Text = "Data Received"
                End If

            Else
                SendString = "Sorry, couldn't get an 'I-Am' from this IP/Port"
                SendString = SendString & vbCrLf & "Restart program and recheck IP/Port numbers"
                y = MsgBox(SendString, , "No I-am")
            End If


            XmitLabel.Image = ImageList1.Images(3)
        Catch ex As Exception
            y = MsgBox(ex.ToString)
        Finally
            Button1.Enabled = True
        End Try

    End Sub

    ''' <summary>
    ''' Makes up to three attempts. Each arms a 2-second timer, marks both flags as pending, sends,
    ''' and pumps messages until a handler clears one of the flags. If the timer flag is still set
    ''' when the loop ends, the reply came first and no more attempts are made; otherwise the same
    ''' string is sent again. After three timeouts GotApplicationFlag is still True, which callers
    ''' read as no reply.
    ''' </summary>
    Public Sub SendAndWait(ByVal Istr As String)
        Dim lcntr As Integer
        Try
            'This sub sends an info request from the proxy and waits for a reply
            'via the GotApplicationFlag before returning control 
            'to the calling routine.
            For lcntr = 0 To 2
                ' Disabling the timer before setting the interval restarts its count, so each
                ' attempt gets the full 2000 ms.
                SendApplicationTimer.Enabled = False
                SendApplicationTimer.Interval = 2000
                SendApplicationTimer.Enabled = True
                SendApplicationTimerFlag = True

                ' True means still waiting. It is set before the send so that the pending mark is
                ' in place before any reply is handled.
                GotApplicationFlag = True
                ' Cleared so that the caller never parses a reply left over from an earlier
                ' request.
                ProxyApplicationString = ""
                llmConnection.SendApplicationSocket(Istr)
                Do
                    System.Windows.Forms.Application.DoEvents()
                Loop Until GotApplicationFlag = False Or SendApplicationTimerFlag = False
                SendApplicationTimer.Enabled = False
                ' SendApplicationTimerFlag is still True only when the reply flag ended the wait,
                ' so no retry is needed.
                If SendApplicationTimerFlag <> 0 Then Exit For
            Next
        Catch ex As Exception
            lcntr = MsgBox(ex.ToString)

        End Try

    End Sub
    ''' <summary>
    ''' Keeps frm_Config's Who-Is controls in step with this form. With global on, the device number
    ''' box is disabled because sendWhoIs then ignores it.
    ''' </summary>
    Private Sub GlobalDevice_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles GlobalDevice.CheckedChanged
        If GlobalDevice.Checked = True Then
            Label4.Enabled = False
            DeviceNumber.Enabled = False
            frm_Config.cbxWhoGlobal.Checked = True
            frm_Config.lblWhoDevNo.Enabled = False
            frm_Config.txtWhoDevNo.Enabled = False
        Else
            Label4.Enabled = True
            DeviceNumber.Enabled = True
            frm_Config.cbxWhoGlobal.Checked = False
            frm_Config.lblWhoDevNo.Enabled = True
            frm_Config.txtWhoDevNo.Enabled = True
        End If
    End Sub
    Private Sub ScanButton_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ScanButton.Click
        scanBACnetObject()
    End Sub

    ''' <summary>
    ''' Reads code 76 of the device with index 0 and stores PropertyValue in NumberOfObjectsFound.
    ''' With no reply, the previous count is left unchanged. DebugFlag is set here and not cleared
    ''' in this file.
    ''' </summary>
    Public Sub GetNumberOfObjects()
        Dim lsendtxt As String = ""
        lsendtxt = AssembleThisRequest(76, DeviceIdentifierString, 0)
        DebugFlag = True
        frm_Config.displaySend(OutBufString)
        SendAndWait(lsendtxt)
        If Not GotApplicationFlag Then
            frm_Config.displayRecieve(ProxyApplicationString)

            Dim y As Integer = GetBacnetString(ProxyApplicationString)
            NumberOfObjectsFound = PropertyValue
        End If

    End Sub
    ''' <summary>
    ''' The default mode rebuilds BacnetObjectList. It adds the device first, then each object id
    ''' read with code 76 at indexes 1..N, keyed by 8-digit hex, then reads each object's name and
    ''' fills the list box. With DontUseBacnetObjects set, it instead fills frm_Config's grid
    ''' through ScanTheObject using ForR. pgb, when given, tracks progress; BuildingClone is not
    ''' read.
    ''' </summary>
    Public Sub scanBACnetObject(Optional ByVal DontUseBacnetObjects As Boolean = False, Optional ByVal ForR As Short = 0, Optional ByVal BuildingClone As Boolean = False, Optional ByRef pgb As ProgressBar = Nothing)

        Dim p, t As Integer

        Try

            ScanButton.Enabled = False

            Dim ReturnVal As Integer
            Dim SendString As String
            Dim x As String
            Dim y As Integer

            'Does DeviceIdentifierString contain a valid Device Identifier?
            Dim DoTheScan As Boolean = False
            ' A non-empty string has a nonzero Len, which counts as True. An empty string or a
            ' non-positive DeviceIdentifier skips the scan and only calls SetScanWindow(False).
            If Len(DeviceIdentifierString) Then
                If DeviceIdentifier > 0 Then
                    DoTheScan = True
                Else : y = 1
                End If
            Else : y = 1
            End If

            If DoTheScan Then
                BacnetObjectList.Clear()
                ListBox1.Items.Clear()

                RCVDText.Text = ""
                TextString = ""
                ObjectCounter = 0


                'First, add the scanned device itself to the list
                Dim BNObj As New BacNetObject
                BNObj.BNObject.ObjectNumber = BacnetDeviceNumber
                BNObj.BNObject.ObjectType = GetObjectType(DeviceIdentifier)
                ' ObjectCounter counts the device as entry 1. After the scan it equals the number
                ' of list slots, so the name loop below can run from 2 up to it.
                ObjectCounter = ObjectCounter + 1 '+1 count for the device itself

                XmitLabel.Image = ImageList1.Images(4)

                '1st will try the Device ref.
                If Not DontUseBacnetObjects Then
                    ' Property 77 is Object_Name. The device name is read with up to three tries;
                    ' the device becomes slot 1, keyed by its identifier string, with no name when
                    ' all three fail.
                    SendString = AssembleThisRequest(77, DeviceIdentifierString, 0)
                    frm_Config.displaySend(OutBufString)

                    For t = 0 To 2
                        SendAndWait(SendString)
                        If Not GotApplicationFlag Then
                            frm_Config.displayRecieve(ProxyApplicationString)

                            y = GetBacnetString(ProxyApplicationString)
                            Label14.Text = PropertyValue
                            BNObj.BNObject.ObjectName = Label14.Text
                            Exit For
                        End If
                    Next
                    BNObj.BNObject.ReadableObjectType = DeviceIdentifierString
                    BacnetObjectList.Add(BNObj, DeviceIdentifierString)
                End If


                ' Runs in both modes. The count sets the progress bar maximum, the request loop
                ' below and the range ScanTheObject covers.
                GetNumberOfObjects()

                ' A count of 0 or 1 shows "0", and in list mode the scan ends with the warning
                ' below.
                If NumberOfObjectsFound > 1 Then
                    lblNumObjects.Text = NumberOfObjectsFound.ToString
                    If pgb IsNot Nothing Then
                        'Show Progbar
                        pgb.Maximum = NumberOfObjectsFound + 1
                        ' The range is 1 to N+1 because Value is set to p, from 1 to N, in the
                        ' first loop, and to p-1 in the name loop.
                        pgb.Minimum = 1
                        pgb.Style = ProgressBarStyle.Continuous
                        pgb.Visible = True
                        pgb.Enabled = True
                    End If
                Else : lblNumObjects.Text = "0"
                End If
                If Not DontUseBacnetObjects Then
                    If NumberOfObjectsFound > 1 Then
                        For p = 1 To NumberOfObjectsFound
                            Application.DoEvents()
                            If pgb IsNot Nothing Then
                                pgb.Value = p
                                pgb.Refresh()
                            End If
                            DoTheScan = True
                            ' When txtVer holds 100 or more, the last index is not requested, so
                            ' only N-1 objects are read.
                            If Val(frm_Config.txtVer.Text) >= 100 Then
                                If p = NumberOfObjectsFound Then DoTheScan = False

                            End If
                            If DoTheScan Then
                                SendString = AssembleThisRequest(76, DeviceIdentifierString, p)

                                frm_Config.displaySend(OutBufString)

                                ' Makes up to three SendAndWait calls, each with its own three
                                ' attempts, and the first parsed reply ends the tries. If all of
                                ' them fail, the object is skipped and ObjectCounter does not
                                ' advance.
                                For t = 0 To 2
                                    SendAndWait(SendString)
                                    Thread.Sleep(10)
                                    If Not GotApplicationFlag Then
                                        frm_Config.displayRecieve(ProxyApplicationString)
                                        y = GetBacnetString(ProxyApplicationString)

                                        Dim NewBNObj As New BacNetObject
                                        ' PropertyValue holds the returned object id.
                                        ' GetObjectNumber and GetObjectType split it into its
                                        ' number and type.
                                        NewBNObj.BNObject.ObjectNumber = GetObjectNumber(PropertyValue)
                                        NewBNObj.BNObject.ObjectType = GetObjectType(PropertyValue)
                                        ' Hex gives no leading zeros, so the loop pads to 8
                                        ' digits: &H400005 gives "400005" and then "00400005".
                                        ' That string is both the list key and the
                                        ' ReadableObjectType used by later requests. A key already
                                        ' in the list makes Add throw, which ends the scan in the
                                        ' Catch below.
                                        x = Hex(PropertyValue)
                                        For ReturnVal = 1 To 8 - Len(x)
                                            x = "0" & x
                                        Next
                                        NewBNObj.BNObject.ReadableObjectType = x
                                        BacnetObjectList.Add(NewBNObj, x)

                                        ' Shows ObjectCounter before the increment, which is the
                                        ' number of objects read so far, including this one and
                                        ' excluding the device.
                                        frm_Config.txtObjCount.Text = ObjectCounter.ToString
                                        ObjectCounter = ObjectCounter + 1
                                        frm_Config.txtObjCount.Refresh()

                                        Exit For
                                    End If
                                Next

                            End If

                        Next
                        'the bacnet object list includes the device data-  so the next line shows the device data in slot 1
                        For p = 2 To ObjectCounter
                            ' Slot 1 is the device, so names are read for slots 2..ObjectCounter.
                            ' p is also passed as the index to GetObjectName, which shows it as
                            ' "Read p-1".
                            If pgb IsNot Nothing Then
                                pgb.Value = p - 1
                            End If
                            Application.DoEvents()
                            Dim BNO As BacNetObject
                            ' An Integer argument selects a collection item by its 1-based
                            ' position, not by key.
                            BNO = BacnetObjectList.Item(CInt(p))
                            x = BNO.BNObject.ReadableObjectType
                            'One object in the list here.
                            BNO.BNObject.ObjectName = GetObjectName(x, p)
                        Next
                        PopulateListBox()
                        frm_Config.txtStatusDisplay.Text = "Not Selected"

                    Else : MsgBox("No Objects Found in Current Table", , "Warning")
                    End If 'DONTUSE object list
                Else
                    'Populate Export BACnet List


                    frm_Config.ProgressBar1.Visible = True
                    ' Export mode: ScanTheObject adds one grid row per object and moves
                    ' ProgressBar1 from 0 toward NumberOfObjectsFound.
                    frm_Config.lblProgBarDesc.Visible = True
                    frm_Config.lblProgBarDesc.Text = "Downloading Raw Object Data"
                    frm_Config.ProgressBar1.Minimum = 0
                    frm_Config.ProgressBar1.Maximum = NumberOfObjectsFound
                    frm_Config.ProgressBar1.Style = ProgressBarStyle.Continuous
                    ScanTheObject(ForR)
                    frm_Config.ProgressBar1.Visible = False
                    frm_Config.lblProgBarDesc.Visible = False
                    frm_Config.objEditLV.PerformLayout() 'clean-up possible alignment
                End If
            Else
                ' With no valid device id, only the scan window state changes.
                SetScanWindow(False)
            End If


        Catch ex As Exception

            t = MsgBox(ex.ToString)

        Finally
            ' Finally restores the button and the idle image whether the scan completed, returned
            ' early or threw.
            ScanButton.Enabled = True
            XmitLabel.Image = ImageList1.Images(3)
        End Try
    End Sub

    ''' <summary>
    ''' Reads code 77 of TempObj with index l and returns PropertyValue, or "" when no reply comes.
    ''' PropertyValue is cleared first so that a value left by an earlier read is not returned.
    ''' UpdateRead shows "Read l-1" because the caller's slot numbers start at 2 for the first
    ''' object. AllowMessage is passed on to GetBacnetString to suppress its failure box.
    ''' </summary>
    Public Function GetObjectName(ByVal TempObj As String, ByVal l As Integer, Optional ByVal UpdateRead As Boolean = True, Optional ByVal AllowMessage As Boolean = True) As String
        Dim ReturnStr As String = ""
        Dim SendString As String = ""
        Dim d As Integer

        ProxyApplicationString = ""
        PropertyValue = ""
        'At this point (after starting, and coming into the routine if all objects are NOT selected),
        'BacnetObjectList has only 1 object: the Device itself.
        SendString = AssembleThisRequest(77, TempObj, (l))

        frm_Config.displaySend(OutBufString)
        SendAndWait(SendString)
        If Not GotApplicationFlag Then
            frm_Config.displayRecieve(ProxyApplicationString)
            d = GetBacnetString(ProxyApplicationString, AllowMessage)

            ReturnStr = PropertyValue
            If UpdateRead Then
                frm_Config.txtStatusDisplay.Text = "Read " & (l - 1).ToString
                frm_Config.txtStatusDisplay.Refresh()
            End If

        End If
        Return ReturnStr
    End Function
    ''' <summary>
    ''' Sends a raw "36" command for each object number from 1 to NumberOfObjectsFound, or for
    ''' ObjectToScan alone, through frm_Config.SendAndWait_config, and writes the parsed reply into
    ''' a grid row. With ObjectToScan 0, each reply adds a new row to objEditLV; otherwise the
    ''' caller's row r is overwritten. An object with no "OK" reply after three tries gets no row.
    ''' </summary>
    Public Sub ScanTheObject(ByVal ForR As Short, Optional ByVal ObjectToScan As Integer = 0, Optional ByRef r As DataGridViewRow = Nothing)

        Dim SendString As String = ""
        Dim j As String = ""
        Dim Start, Finish As Integer
        Dim newRow As DataGridViewRow
        If ObjectToScan = 0 Then
            Start = 1
            Finish = NumberOfObjectsFound
        Else
            Start = ObjectToScan
            Finish = ObjectToScan

        End If
        For q As Integer = Start To Finish
            Dim Tcount As Integer
            Dim CURR, [TYPE] As Long
            Dim ADDR As Integer
            Dim FirstPart As Integer
            Dim x As Integer
            Dim T As String

            Application.DoEvents()
            ' ClearBuffer, followed by the pointer and string resets, starts each command from an
            ' empty buffer.
            ClearBuffer(0, 100) 'Changed from 90 to 100 in SpeaK 1.1
            OutBufPtr = 0
            OutBufString = ""
            SendString = ""
            ' Only a full scan moves the progress bar; q runs 1..N inside the bar's 0..N range.
            If Start <> Finish Then frm_Config.ProgressBar1.Value = q


            FormEdit()

            ' Command layout: 36, then ForR in 2 hex digits, q in 4, a checksum byte and 0D. The
            ' checksum adds 54 (the value of the leading 36 hex byte), ForR, and q's high and low
            ' bytes. ForR 0 and q 300 give 54+0+1+44 = 99, "63", so the line is "3600012C630D".
            j = "36" & Get2DigitHex(ForR) & frm_Config.GetXDigitHex(q, 4)
            j = j & Get2DigitHex(CInt(54 + ForR + [Int](q / 256) + [Int](q And 255))) & "0D"
            PlaceIntoBuffer(0, j)
            For x = 0 To OutBufPtr - 1
                SendString = SendString & Chr(OutBuf(x))
            Next

            'Try 3 SendApplication retries
            For Tcount = 0 To 2  'Count of loops (Number of Retries)
                ' The 1 and 2000 are passed as given. Any reply is left in ProxyApplicationString.
                frm_Config.SendAndWait_config(SendString, 1, 2000)


                If ProxyApplicationString <> "" Then
                    If ProxyApplicationString.Contains("OK") Then
                        'Strip immediately
                        ProxyApplicationString = Microsoft.VisualBasic.Right(ProxyApplicationString, ProxyApplicationString.Length - 2)
                        ' Drops the first two characters, expected to be the "OK". The rest is
                        ' read as fixed-width hex: characters 1-4 are the type, 5-6 ADDR and 7-8
                        ' FirstPart. For example, "OK07F00305" gives 2032, 3 and 5.
                        T = ""
                        [TYPE] = Val("&h" + Microsoft.VisualBasic.Left(ProxyApplicationString, 4))
                        ' CURR is passed ByRef, and GetObjectTypeStringFromRawID rewrites it into
                        ' the final id. [TYPE] keeps the raw value for column 5.
                        CURR = [TYPE]
                        ADDR = Val("&h" + Mid(ProxyApplicationString, 5, 2))
                        FirstPart = Val("&h" + Mid(ProxyApplicationString, 7, 2))

                        T = ""
                        x = 0

                        Dim newobj As DataGridViewCell
                        If ObjectToScan = 0 Then
                            newRow = New DataGridViewRow
                            frm_Config.objEditLV.Rows.Add()
                            ' The row just added is the last one, and it replaces the
                            ' DataGridViewRow created above.
                            newRow = frm_Config.objEditLV.Rows.Item(frm_Config.objEditLV.Rows.Count - 1)
                        Else : newRow = r

                        End If

                        Dim newobjcheckedcell As DataGridViewCheckBoxCell
                        newobjcheckedcell = DirectCast(newRow.Cells(0), DataGridViewCheckBoxCell)
                        newobjcheckedcell.Value = CheckState.Checked
                        newobj = newRow.Cells(3)
                        newobj.Value = GetObjectTypeStringFromRawID(CURR, ADDR, FirstPart, T)
                        newobj = newRow.Cells(1)
                        newobj.Value = frm_Config.GetXDigitHex(CInt(CURR), 8)

                        ' Rows whose 8-digit id starts with "02" are greyed, unchecked and set
                        ' read-only, so their cells cannot be edited in the grid.
                        If Microsoft.VisualBasic.Left(newobj.Value, 2) = "02" Then
                            'color string for analogs
                            For Each Col As DataGridViewCell In newRow.Cells
                                Col.Style.ForeColor = Color.Gray
                                If Col.ColumnIndex = 0 Then

                                    Dim NewCheck As DataGridViewCheckBoxCell = DirectCast(Col, DataGridViewCheckBoxCell)
                                    NewCheck.Value = CheckState.Unchecked


                                End If
                            Next
                            newRow.ReadOnly = True
                        End If

                        newobj = newRow.Cells(2)


                        newobj.Value = T

                        newobj = newRow.Cells(5)
                        newobj.Value = [TYPE].ToString


                        newobj = newRow.Cells(6)
                        newobj.Value = ADDR.ToString


                        newobj = newRow.Cells(7)
                        newobj.Value = FirstPart.ToString

                        Exit For

                    End If
                End If
            Next
        Next 'Cycle for 3 commands
    End Sub

    ''' <summary>
    ''' Maps a raw table number to a label and a final object id. Innum is ByRef and is replaced
    ''' with the id, and ObTypeS receives DEV, BOP, AOP or AIP. Select Case takes the first matching
    ''' branch, so each range runs from the previous bound up to its own CompareForm bound. Type
    ''' bits are added only when AddType is True, and only in the DEV and BOP branches and the first
    ''' AOP branch. Values of 4352 and above return "" and leave Innum and ObTypeS unchanged.
    ''' </summary>
    Function GetObjectTypeStringFromRawID(ByRef Innum As Long, ByVal LNumRaw As Integer, ByVal AbsNumRaw As Integer, ByRef ObTypeS As String, Optional ByVal AddType As Boolean = True) As String
        Dim INDexInt As Integer = CardOffset
        Dim tnum As Integer
        Dim tstr As String = ""
        Select Case Innum

            ' -1 stands for the device itself. Its id is the number in txtDevNo plus DEVObject, so
            ' 12 gives "Dev. 0200000C".
            Case -1
                'Device
                Innum = Val(frm_Config.txtDevNo.Text)
                If AddType Then Innum = Innum + DEVObject
                tstr = "Dev. " & frm_Config.GetXDigitHex(CInt(Innum), 8)
                ObTypeS = "DEV"


            Case Is < CompareForm.DimOutBase
                'Bop cards
                tnum = (Innum - 1) / 8 + 1
                ' Each branch adds CardOffset to the raw number. For example, raw 5 with AddType
                ' gives 5 + CardOffset + &H1000000.
                Innum = Innum + CardOffset
                If AddType Then Innum = Innum + BOPObject ' BOP
                tstr = "LCP " & LNumRaw.ToString & ":" & AbsNumRaw.ToString
                ObTypeS = "BOP"
            Case Is < CompareForm.DimInBase
                'dmmv IN


                tnum = [Int]((Innum - 1016 - 1) / 4 + 1)

                Innum = Innum + INDexInt
                If AddType Then Innum = Innum + AOPObject
                tstr = "LCP " & LNumRaw.ToString & ": Dim Out " & AbsNumRaw.ToString
                ObTypeS = "AOP"

            Case Is < CompareForm.PCC1Base
                'dmmv OUT
                tnum = [Int]((Innum - 1524 - 1) / 4 + 1)
                Innum = 0 + Innum + INDexInt
                tstr = "LCP " & LNumRaw.ToString & ": Dim In " & AbsNumRaw.ToString
                ObTypeS = "AIP"
            ' In this branch the -1 and +1 cancel, so tnum is the offset from 2032, taken before
            ' Innum changes. Raw 2040 shows as "PC n @ 8".
            Case Is < CompareForm.PCC3Base
                'SC Present Value 1-135
                tnum = [Int](Innum - 2032 - 1 + 1)
                Innum = 0 + Innum + INDexInt
                tstr = "PC " & AbsNumRaw.ToString & " @ " & tnum.ToString
                ObTypeS = "AIP"

            Case Is < CompareForm.SwitchBase
                'SC Switch Info
                tnum = [Int]((Innum - 2159 - 1) / 3 + 1)

                Innum = 0 + Innum + INDexInt
                tstr = "PC " & AbsNumRaw.ToString & " @ " & tnum.ToString
                ObTypeS = "AIP"

            ' Below, fourteen raw numbers make up each switch: raw 2541 is switch 1 and raw 2555
            ' is switch 2.
            Case Is < CompareForm.GroupBase
                'SW's: test
                tnum = [Int]((Innum - 2540 - 1) / 14 + 1)

                Innum = Innum + INDexInt
                If AddType Then Innum = Innum + BOPObject 'BOP

                tstr = "SW " & AbsNumRaw.ToString & " @ " & tnum.ToString
                ObTypeS = "BOP"

                'Verify
            Case Is < 4352
                Innum = Innum + INDexInt
                If AddType Then Innum = Innum + BOPObject 'bop
                tstr = "Grp. " & AbsNumRaw.ToString
                ObTypeS = "BOP"

            Case Else
                'Program Number
        End Select
        Return tstr


    End Function


    ''' <summary>
    ''' FillSelectedList builds SelectedOperatingList from the current selection. Each entry is
    ''' removed from OperatingObjectList by its ReadableObjectType key, and then the list view is
    ''' rebuilt.
    ''' </summary>
    Private Sub RemoveObjects_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles RemoveObjects.Click
        Try
            FillSelectedMode = True
            FillSelectedList("BacTest")

            For Each OnBO As BacNetObject In SelectedOperatingList
                OperatingObjectList.Remove(OnBO.BNObject.ReadableObjectType)
            Next
            ' Clear removes the columns as well as the items, so SetUpListView must run before the
            ' list is filled again.
            ListView1.Clear()
            SetUpListView()
            PopulateOperatingObjects()

        Catch ex As Exception
            Dim i As Integer = MsgBox(ex.ToString)

        End Try

    End Sub

    Public Sub SetUpListView()
        Try
            ListView1.View = View.Details
            ListView1.StateImageList = ImageList1

            ' Column widths are 55, 20 and 25 percent of the current width. Calling this without a
            ' Clear first would add a second set of columns.
            ListView1.Columns.Add("Name", CInt(ListView1.Width * 0.55), HorizontalAlignment.Left)
            ListView1.Columns.Add("ObjectID", CInt(ListView1.Width * 0.2), HorizontalAlignment.Left)
            ListView1.Columns.Add("Value", CInt(ListView1.Width * 0.25), HorizontalAlignment.Left)

        Catch ex As Exception
            Dim i As Integer = MsgBox(ex.ToString)

        End Try
    End Sub
    ''' <summary>
    ''' Restores the form from BacnetSettings.txt in the working directory, the file the Save
    ''' handler writes. It reads the connection fields and labels first, then the [OBJn] blocks into
    ''' BacnetObjectList, the [SelOBJ1] list-box selections, the [2OBJn] blocks into
    ''' OperatingObjectList, and the [SelOBJ2] list-view selections. Without the file, nothing
    ''' changes. GetFileValue moves i past each line it reads, so each loop walks forward and stops
    ''' when no further tag is found.
    ''' </summary>
    Private Sub LoadLastSettingsToolStripMenuItem_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles LoadLastSettingsToolStripMenuItem.Click

        Try
            Dim i As Integer
            Dim objloaded, Firstpass As Boolean
            If System.IO.File.Exists("BacnetSettings.txt") Then
                BacnetObjectList.Clear()
                ListBox1.Items.Clear()
                RCVDText.Text = ""
                TextString = ""
                ObjectCounter = 0
                Dim SettingsFile As System.IO.StreamReader
                SettingsFile = System.IO.File.OpenText("BacnetSettings.txt")
                Dim FileString As String = SettingsFile.ReadToEnd
                SettingsFile.Close()
                IP.Text = GetFileValue(FileString, "[IP]")
                PortNum.Text = GetFileValue(FileString, "[Port]")
                SystemParams.ConnectionIP = IP.Text
                SystemParams.ConnectionPort = Val(PortNum.Text)
                ' The saved "True"/"False" text is converted to Boolean on assignment. When the
                ' value changes, this also fires GlobalDevice_CheckedChanged.
                GlobalDevice.Checked = GetFileValue(FileString, "[Global]")
                DeviceNumber.Text = GetFileValue(FileString, "[DeviceNumber]")
                Label10.Text = GetFileValue(FileString, "[MaxAPDU]")
                Label11.Text = GetFileValue(FileString, "[Segment]")
                Label12.Text = GetFileValue(FileString, "[Vendor]")
                Label14.Text = GetFileValue(FileString, "[DeviceName]")
                i = 1
                While True
                    ' Searching for "[OBJ" from i finds the next block, and the five reads move i
                    ' to the end of that block's last line. "[2OBJ" tags do not match because "2"
                    ' follows the bracket.
                    If InStr(i, FileString, "[OBJ") = 0 Then Exit While
                    Dim BNObj As New BacNetObject
                    BNObj.BNObject.PresentValue = GetFileValue(FileString, ".PresentValue", i)
                    BNObj.BNObject.ObjectName = GetFileValue(FileString, ".ObjectName", i)
                    BNObj.BNObject.ObjectNumber = GetFileValue(FileString, ".ObjectNumber", i)
                    BNObj.BNObject.ObjectType = GetFileValue(FileString, ".ObjectType", i)
                    BNObj.BNObject.ReadableObjectType = GetFileValue(FileString, ".ReadableObjectType", i)
                    ObjectCounter = ObjectCounter + 1
                    ' Keyed by ReadableObjectType, as the scan does, so lookups by id string work
                    ' the same on loaded lists.
                    BacnetObjectList.Add(BNObj, BNObj.BNObject.ReadableObjectType)
                    BNObj = Nothing
                    FirstPass = True

                End While
                If FirstPass Then
                    SetScanWindow(True)
                    PopulateListBox()
                End If
                i = 1
                While True
                    If InStr(i, FileString, "[SelOBJ1", CompareMethod.Binary) = 0 Then Exit While
                    Dim SelIndex As Integer = GetFileValue(FileString, "[SelOBJ1]", i)
                    ' Indices are the 0-based list-box rows written by the Save handler.
                    ListBox1.SetSelected(SelIndex, True)

                End While
                i = 1
                OperatingObjectList.Clear()
                FirstPass = False
                ListView1.Clear()
                SetUpListView()
                While True
                    ' Unlike the first loop, this one moves i to the tag itself before reading, so
                    ' the field searches start inside the block.
                    i = InStr(i, FileString, "[2OBJ", CompareMethod.Binary)
                    If i = 0 Then Exit While
                    Dim BNObj As New BacNetObject
                    BNObj.BNObject.PresentValue = GetFileValue(FileString, ".PresentValue", i)
                    BNObj.BNObject.ObjectName = GetFileValue(FileString, ".ObjectName", i)
                    BNObj.BNObject.ObjectNumber = GetFileValue(FileString, ".ObjectNumber", i)
                    BNObj.BNObject.ObjectType = GetFileValue(FileString, ".ObjectType", i)
                    BNObj.BNObject.ReadableObjectType = GetFileValue(FileString, ".ReadableObjectType", i)
                    OperatingObjectList.Add(BNObj, BNObj.BNObject.ReadableObjectType)
                    BNObj = Nothing
                    FirstPass = True
                End While
                If FirstPass Then
                    PopulateOperatingObjects()
                    i = 1
                    objloaded = False
                    While True
                        i = InStr(i, FileString, "[SelOBJ2", CompareMethod.Binary)
                        If i = 0 Then Exit While
                        objloaded = True
                        Dim r As Integer = GetFileValue(FileString, "[SelOBJ2]", i)
                        ' Rows are 0-based. An index past the rebuilt list throws and ends the
                        ' load in the Catch.
                        ListView1.Items(r).Selected = True
                    End While
                    If objloaded Then ListView1.Focus()
                End If

            End If

        Catch ex As Exception
            Dim r As Integer = MsgBox(ex.ToString)
        End Try

    End Sub
    ''' <summary>
    ''' Finds SearchString from StartPosition, then the first "=" after it and the next vbCrLf after
    ''' that, and returns the trimmed text between them: "[Port] = 47808" gives "47808".
    ''' StartPosition is ByRef and is moved to that line end, so repeated calls walk forward. When
    ''' the tag or the "=" is missing, the result is "" and StartPosition stays unchanged. The final
    ''' search needs the vbCrLf that the Save handler puts at the end of every line.
    ''' </summary>
    Public Function GetFileValue(ByVal Istr As String, ByVal SearchString As String, Optional ByRef StartPosition As Integer = 1)
        'returns a value from an initialization type-file structured as 
        '[tagname1] = value
        '[tagname2] = value
        '[tagname3] = value
        Dim ReturnValue As Object
        Dim i As Integer
        Dim j As Integer
        ReturnValue = ""
        Try

            i = InStr(StartPosition, Istr, SearchString)
            If i Then
                j = InStr(i, Istr, "=")
                If j Then
                    i = InStr(j, Istr, vbCrLf)
                    ReturnValue = Trim(Mid(Istr, j + 1, i - (j + 1)))
                    StartPosition = i
                End If

            End If
        Catch ex As Exception
            i = MsgBox(ex.ToString)
        End Try
        Return ReturnValue
    End Function


    ''' <summary>
    ''' Writes tag = value lines ending in vbCrLf, in the order the Load handler reads them: fields,
    ''' [OBJn.x] blocks for BacnetObjectList in slot order, [SelOBJ1] list-box rows, [2OBJn.x]
    ''' blocks for OperatingObjectList, [SelOBJ2] list-view rows, and [END]. CreateText replaces any
    ''' earlier file.
    ''' </summary>
    Private Sub SaveCurrentSettingsToolStripMenuItem_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles SaveCurrentSettingsToolStripMenuItem.Click
        'Open TextFile for write
        'write Current system to file.   save line by line as name/value pairs
        'save IP, port, global, devnum etc.   Then loop through BacnetObjectList and OperatingObjectList
        Dim S As String
        Dim lreturn As Integer
        Dim r As Object
        Try
            Dim savefile As System.IO.StreamWriter = System.IO.File.CreateText("BacnetSettings.txt")
            savefile.NewLine = vbCrLf
            savefile.WriteLine("[IP] = " & IP.Text)
            savefile.WriteLine("[Port] = " & PortNum.Text)
            savefile.WriteLine("[Global] = " & GlobalDevice.Checked)
            savefile.WriteLine("[DeviceNumber] = " & DeviceNumber.Text)
            savefile.WriteLine("[MaxAPDU] = " & Label10.Text)
            savefile.WriteLine("[Segment] = " & Label11.Text)
            savefile.WriteLine("[Vendor] = " & Label12.Text)
            savefile.WriteLine("[DeviceName] = " & Label14.Text)
            Dim temp As BacNetObject
            For lreturn = 1 To BacnetObjectList.Count
                ' Block numbers are 1-based slot positions. The loader ignores them and takes the
                ' blocks in file order.
                S = "[OBJ" & Trim(Str(lreturn))
                temp = CType(BacnetObjectList(lreturn), BacNetObject)
                savefile.WriteLine(S & ".PresentValue] = " & temp.BNObject.PresentValue)
                savefile.WriteLine(S & ".ObjectName] = " & temp.BNObject.ObjectName)
                savefile.WriteLine(S & ".ObjectNumber] = " & temp.BNObject.ObjectNumber)
                savefile.WriteLine(S & ".ObjectType] = " & temp.BNObject.ObjectType)
                savefile.WriteLine(S & ".ReadableObjectType] = " & temp.BNObject.ReadableObjectType)
            Next
            For lreturn = 1 To ListBox1.Items.Count
                If ListBox1.GetSelected(lreturn - 1) Then savefile.WriteLine("[SelOBJ1] = " & Trim(Str(lreturn - 1)))
            Next
            For lreturn = 1 To OperatingObjectList.Count
                S = "[2OBJ" & Trim(Str(lreturn))
                temp = CType(OperatingObjectList(lreturn), BacNetObject)
                savefile.WriteLine(S & ".PresentValue] = " & temp.BNObject.PresentValue)
                savefile.WriteLine(S & ".ObjectName] = " & temp.BNObject.ObjectName)
                savefile.WriteLine(S & ".ObjectNumber] = " & temp.BNObject.ObjectNumber)
                savefile.WriteLine(S & ".ObjectType] = " & temp.BNObject.ObjectType)
                savefile.WriteLine(S & ".ReadableObjectType] = " & temp.BNObject.ReadableObjectType)
            Next
            For lreturn = 1 To ListView1.Items.Count
                If ListView1.Items(lreturn - 1).Selected Then savefile.WriteLine("[SelOBJ2] = " & Trim(Str(lreturn - 1)))
            Next
            savefile.WriteLine("[END]")
            savefile.Flush()
            savefile.Close()
            r = MsgBox("Parameters and Objects Saved")
        Catch ex As Exception
            lreturn = MsgBox(ex.ToString)
        End Try

    End Sub

    Private Sub ExitToolStripMenuItem_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ExitToolStripMenuItem.Click
        Me.Close()
    End Sub


    Private Sub ListView1_ItemSelectionChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.ListViewItemSelectionChangedEventArgs) Handles ListView1.ItemSelectionChanged
        Try

        Catch ex As Exception
            Dim i As Integer = MsgBox(ex.ToString)
        End Try

    End Sub

    Private Sub ListView1_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ListView1.MouseClick
        ' Any click in the list clears ContinuousLoop. Because DoTheRead's waits pump messages, it
        ' sees the change at its next loop test, after the current cycle.
        ContinuousLoop = False
        ContinuousLabel.Image = ImageList1.Images(3)
    End Sub

    Private Sub ContinuousUntilNewSelectionToolStripMenuItem_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ContinuousUntilNewSelectionToolStripMenuItem.MouseUp
        Try
            ListViewClickLeft = Cursor.Position.X
            ListViewClickTop = Cursor.Position.Y
        Catch ex As Exception
            Dim i As Integer = MsgBox(ex.ToString)
        End Try
    End Sub

    Private Sub OneTimeToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OneTimeToolStripMenuItem.Click
        FillSelectedMode = False
        DoTheRead()
    End Sub

    ''' <summary>
    ''' Sends a code-85 request for each object in SelectedOperatingList without waiting for each
    ''' reply, records each request in an InvokeIDArray slot, and then waits for a time budgeted
    ''' from the object types. Slots that GetBacnetString marked with RetryCount -1 are shown, in
    ''' the list view for "BacTest" or in frm_Config for "frm_Config". The rest are re-sent while
    ''' retries remain. The whole cycle repeats while ContinuousLoop is set.
    ''' </summary>
    Public Sub DoTheRead(Optional ByVal callerID As String = "BacTest")
        Dim FirstPass As Boolean
        Dim LGobJ, MoveToTop, OperatingObjectPointer As Integer
        Dim MaxRead As Integer = 50
        Dim ObjT As BacNetObject
        Dim Cmd As String
        Dim l As Integer
        Dim RetryGetCount As Integer = 0

        Try
            Do

                ' The Add, Remove and status buttons stay disabled during the cycle because they
                ' change the lists or InvokeIDArray that it reads. Finally re-enables them.
                AddObjects.Enabled = False
                RemoveObjects.Enabled = False
                ' DoARead makes GetBacnetString match replies against InvokeIDArray slots.
                DoARead = True
                SystemStatus.Enabled = False
                ClearInvokeIDArray()

                MyConnectionModule.CheckThisString = ""

                RCVDText.Text = ""
                TextString = ""

                XmitLabel.Image = ImageList1.Images(4)
                FillSelectedList(callerID)
                Dim Waitinterval As Integer = 0
                Dim ElCount As Integer = 0 'This is number of objects per 50 group, not total number!!

                BacTestModule.ReadFlag = True
                For LGobJ = 1 To SelectedOperatingList.Count
                    ' ElCount rises with LGobJ and is never reset, so the pause below happens only
                    ' once, after the 50th send.
                    ElCount = ElCount + 1
                    ObjT = SelectedOperatingList(ElCount)
                    ' Wait budget per request: 15 ms for type 4 and 75 ms otherwise, so 20 type-4
                    ' objects give 300 ms.
                    Select Case ObjT.BNObject.ObjectType
                        Case 4 'Add 15 msecs for analog outputs
                            Waitinterval = Waitinterval + 15
                        Case Else
                            Waitinterval = Waitinterval + 75
                    End Select

                    'Add this to the ongoing array
                    InvokeIDArrayPointer = (InvokeIDArrayPointer + 1) Mod 1000
                    ' Slots wrap at 1000. Each slot records the id from GetFutureTransactionID,
                    ' taken before AssembleThisRequest builds the request, plus two retries and
                    ' the object key that links a reply back to its object.
                    InvokeIDArray(InvokeIDArrayPointer).InvokeIDNumber = GetFutureTransactionID()
                    InvokeIDArray(InvokeIDArrayPointer).RetryCount = 2
                    InvokeIDArray(InvokeIDArrayPointer).ReadableObject = ObjT.BNObject.ReadableObjectType

                    Cmd = AssembleThisRequest(85, ObjT.BNObject.ReadableObjectType, 0)
                    llmConnection.SendApplicationSocket(Cmd)
                    If ElCount = MaxRead Then

                        ' Waits twice the budget so far, so 50 type-4 objects wait 1500 ms and
                        ' their replies can be handled before more are sent.
                        WaitTimer.Interval = (Waitinterval * 2)
                        WaitTimerFlag = True
                        WaitTimer.Enabled = True
                        Do While WaitTimerFlag
                            System.Windows.Forms.Application.DoEvents()
                        Loop
                        ' The last wait covers only the sends after this pause; with none after
                        ' it, it covers the whole batch, as an interval of 0 would raise.
                        If LGobJ < SelectedOperatingList.Count Then Waitinterval = 0
                        WaitTimer.Enabled = False
                    End If
                    Application.DoEvents()  'Bag fix 1/8/09  to ensure invokeIDArray is being populated.
                Next
                ' Final wait: it covers the requests sent after the pause, or all of them when no
                ' reset happened.
                WaitTimer.Interval = Waitinterval 'wait for last increment
                WaitTimerFlag = True
                WaitTimer.Enabled = True
                Do While WaitTimerFlag
                    Application.DoEvents()
                Loop
                Waitinterval = 0
                WaitTimer.Enabled = False
                ' OK, all commands sent, all transactions read.  

                'Allow 2 retries
                Do
                    l = 0
                    FirstPass = True

                    'in this copy 0 is used as a place-holder
                    'leaving array position zero empty allows the loop between arraypointer and array cleaning
                    For OperatingObjectPointer = 1 To BacTestModule.InvokeIDArrayPointer
                        ' Slot 0 is never used, so the scan runs from 1 to InvokeIDArrayPointer. A
                        ' received slot stays at -1, so its value is shown again on every retry
                        ' pass.
                        Application.DoEvents()
                        ' A received slot is looked up in SelectedOperatingList by its object key
                        ' string.
                        If InvokeIDArray(OperatingObjectPointer).RetryCount = -1 Then
                            'This value goes to -1 when the operating value is received.
                            ObjT = SelectedOperatingList(InvokeIDArray(OperatingObjectPointer).ReadableObject)
                            'Now show the value in the screen
                            Select Case callerID
                                Case "BacTest"

                                    For LGobJ = 1 To ListView1.Items.Count
                                        ' The row is found by matching its text to the object
                                        ' name, and its 1-based position goes to
                                        ' UpdateOperatingObjects.
                                        If ListView1.Items(LGobJ - 1).Text = ObjT.BNObject.ObjectName Then
                                            MoveToTop = ListView1.Items(LGobJ - 1).Index + 1
                                            UpdateOperatingObjects(MoveToTop, OperatingObjectPointer, ObjT.BNObject.ObjectType)

                                            Exit For
                                        End If
                                    Next
                                Case "frm_Config"
                                    frm_Config.txtObjType.Text = ObjT.BNObject.ObjectType.ToString
                                    UpdateSingleObjectStatus(ObjT.BNObject.ObjectType, BacTestModule.InvokeIDArray(OperatingObjectPointer).Presentvalue)

                            End Select
                        Else 'We have a missing transmission
                            ReTransmitLabel.Image = ImageList1.Images(4)

                            FirstPass = False 'could be more to recover
                            ObjT = SelectedOperatingList(InvokeIDArray(OperatingObjectPointer).ReadableObject)

                            Select Case ObjT.BNObject.ObjectType
                                Case 4 'Add 15 msecs for analog outputs
                                    Waitinterval = Waitinterval + 15
                                Case Else
                                    Waitinterval = Waitinterval + 75
                            End Select

                            'the timer cycle expired, either reset for the next tx or mark as expired

                            If InvokeIDArray(OperatingObjectPointer).RetryCount > 0 Then
                                ' A missing slot is re-sent with a fresh transaction id while
                                ' RetryCount is above 0. At 0 it is left as not received.
                                InvokeIDArray(OperatingObjectPointer).RetryCount -= 1
                                InvokeIDArray(OperatingObjectPointer).InvokeIDNumber = GetFutureTransactionID()
                                Cmd = AssembleThisRequest(85, InvokeIDArray(OperatingObjectPointer).ReadableObject, 0)
                                llmConnection.SendApplicationSocket(Cmd)
                            End If
                        End If
                    Next
                    ' Exits when every slot was received. Otherwise it waits 20 ms per slot (30
                    ' slots wait 600 ms) and checks again, for at most two scan-and-wait rounds.
                    If FirstPass Then Exit Do
                    TotalRetry = TotalRetry + 1
                    'launch a wait-cycle
                    RetryGetCount = RetryGetCount + 1
                    WaitTimerFlag = True
                    WaitTimer.Interval = (InvokeIDArrayPointer * 20)
                    WaitTimer.Enabled = True

                    Do While WaitTimerFlag
                        System.Windows.Forms.Application.DoEvents()
                    Loop

                    WaitTimer.Enabled = False

                Loop Until RetryGetCount >= 2
                XmitLabel.Image = ImageList1.Images(3)
                ReTransmitLabel.Image = ImageList1.Images(3)
                DoARead = False
                RCVDText.Text = TextString
                TextString = ""
                ' In continuous mode it pauses 10 ms per slot before the next cycle. A list click
                ' during this or any earlier wait clears ContinuousLoop and ends the outer loop.
                If ContinuousLoop Then
                    WaitTimerFlag = True
                    WaitTimer.Interval = (InvokeIDArrayPointer * 10)
                    WaitTimer.Enabled = True
                    Do While WaitTimerFlag
                        System.Windows.Forms.Application.DoEvents()

                    Loop

                    WaitTimer.Enabled = False
                    XmitLabel.Image = ImageList1.Images(3)
                End If

            Loop While ContinuousLoop

            ReadFlag = False

            Exit Sub
        Catch ex As Exception
            l = MsgBox(ex.ToString)
            Exit Sub

        Finally
            AddObjects.Enabled = True
            RemoveObjects.Enabled = True
            SystemStatus.Enabled = True

        End Try

    End Sub

    ''' <summary>
    ''' Writes the value received in slot ArrayPtr into list row OBNum, counted from 1, and sets the
    ''' state image: 1 for a nonzero value and 0 for zero. Type 4 shows On or Off. Type 14 maps 1, 2
    ''' and 3 to Off, On and Timer, with 1 also taking image 0, and shows Invalid for 0. Any other
    ''' type shows the number, so 2.5 shows "2.5", or "0.00" for zero.
    ''' </summary>
    Public Sub UpdateOperatingObjects(ByVal OBNum As Integer, ByVal ArrayPtr As Integer, ByVal ObjTyp As Single)

        Dim lvitem As ListViewItem
        Try
            lvitem = ListView1.Items(OBNum - 1)
            If InvokeIDArray(ArrayPtr).Presentvalue Then
                lvitem.StateImageIndex = 1 'on
                Select Case ObjTyp
                    Case 4
                        lvitem.SubItems(2).Text = "On"
                    Case 14
                        Select Case InvokeIDArray(ArrayPtr).Presentvalue
                            Case 1
                                lvitem.StateImageIndex = 0
                                lvitem.SubItems(2).Text = "Off"
                            Case 2
                                lvitem.SubItems(2).Text = "On"
                            Case 3
                                lvitem.SubItems(2).Text = "Timer"
                        End Select
                    Case Else
                        lvitem.SubItems(2).Text = Trim(Str(InvokeIDArray(ArrayPtr).Presentvalue))
                End Select
            Else
                lvitem.StateImageIndex = 0 'off or 0
                Select Case ObjTyp
                    Case 4
                        lvitem.SubItems(2).Text = "Off"  'not zero
                    Case 14
                        lvitem.SubItems(2).Text = "Invalid"
                    Case Else
                        lvitem.SubItems(2).Text = "0.00"

                End Select
            End If
        Catch ex As Exception
            Dim i As Integer = MsgBox(ex.ToString)

        End Try
    End Sub

    ''' <summary>
    ''' Applies the same rules to frm_Config's controls. For on/off types the text box is hidden and
    ''' the flat-styled button marks the current state. Numeric types show the value, and only type
    ''' 1 enables the text box and the Update button for editing. The controls are first made
    ''' visible so each branch only hides what it does not need. Any exception shows " - Error - "
    ''' and hides all three buttons.
    ''' </summary>
    Private Sub UpdateSingleObjectStatus(ByVal ObjType As Long, ByVal ObjValue As Single)

        frm_Config.txtStatusDisplay.Enabled = False
        frm_Config.txtStatusDisplay.Visible = True
        frm_Config.btnStatusON.Visible = True
        frm_Config.btnStatusOFF.Visible = True
        frm_Config.btnStatusUpdate.Visible = True
        Try

            If ObjValue Then 'nonzero = on
                Select Case ObjType

                    Case 4
                        frm_Config.txtStatusDisplay.Visible = False
                        frm_Config.btnStatusON.FlatStyle = FlatStyle.Flat
                        frm_Config.btnStatusOFF.FlatStyle = FlatStyle.System
                        frm_Config.btnStatusUpdate.Visible = False

                    Case 14 ' multistate
                        Select Case ObjValue
                            Case 1

                                frm_Config.txtStatusDisplay.Visible = False
                                frm_Config.btnStatusON.FlatStyle = FlatStyle.System
                                frm_Config.btnStatusOFF.FlatStyle = FlatStyle.Flat
                            Case 2
                                frm_Config.txtStatusDisplay.Visible = False
                                frm_Config.btnStatusON.FlatStyle = FlatStyle.Flat
                                frm_Config.btnStatusOFF.FlatStyle = FlatStyle.System
                            Case 3
                                frm_Config.txtStatusDisplay.Text = "Timer"
                                frm_Config.btnStatusON.Visible = False
                                frm_Config.btnStatusOFF.Visible = False
                        End Select
                        frm_Config.btnStatusUpdate.Visible = False
                    Case Else
                        frm_Config.txtStatusDisplay.Text = Trim(Str(ObjValue))
                        frm_Config.btnStatusON.Visible = False
                        frm_Config.btnStatusOFF.Visible = False
                        If ObjType = 1 Then
                            frm_Config.txtStatusDisplay.Enabled = True
                            frm_Config.btnStatusUpdate.Visible = True

                        Else
                            frm_Config.btnStatusUpdate.Visible = False
                        End If

                End Select
            Else
                Select Case ObjType

                    Case 4
                        frm_Config.txtStatusDisplay.Visible = False
                        frm_Config.btnStatusON.FlatStyle = FlatStyle.System
                        frm_Config.btnStatusOFF.FlatStyle = FlatStyle.Flat
                        frm_Config.btnStatusUpdate.Visible = False
                    Case 14
                        frm_Config.txtStatusDisplay.Text = "Invalid"
                        frm_Config.btnStatusON.Visible = False
                        frm_Config.btnStatusOFF.Visible = False
                        frm_Config.btnStatusUpdate.Visible = False
                    Case Else
                        frm_Config.txtStatusDisplay.Text = "0.00"
                        frm_Config.btnStatusON.Visible = False
                        frm_Config.btnStatusOFF.Visible = False
                        If ObjType = 1 Then
                            frm_Config.txtStatusDisplay.Enabled = True
                            frm_Config.btnStatusUpdate.Visible = True

                        Else
                            frm_Config.btnStatusUpdate.Visible = False
                        End If
                End Select
            End If


        Catch ex As Exception
            frm_Config.txtStatusDisplay.Text = " - Error - "
            frm_Config.btnStatusON.Visible = False
            frm_Config.btnStatusOFF.Visible = False
            frm_Config.btnStatusUpdate.Visible = False

        End Try
    End Sub


    ''' <summary>
    ''' Ends every wait loop on this form that pumps messages until WaitTimerFlag is False.
    ''' </summary>
    Private Sub WaitTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles WaitTimer.Tick
        WaitTimerFlag = False
    End Sub


    Private Sub ListView1_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ListView1.MouseUp
        Try
            If e.Button = Windows.Forms.MouseButtons.Right Then
                If ListView1.Items.Count > 0 Then
                    ' Show does not block, so Enabled set after it still applies before the user
                    ' picks an item.
                    ContextMenuStrip1.Show(ListView1, e.Location)
                    If ListView1.SelectedItems.Count = 0 Then
                        WriteValuesToolStripMenuItem.Enabled = False
                    Else : WriteValuesToolStripMenuItem.Enabled = True
                    End If
                End If
            End If
        Catch ex As Exception
            Dim i As Integer = MsgBox(ex.ToString)
        End Try

    End Sub
    ''' <summary>
    ''' Shared by Write Values and Release Priority; the sender's name sets PCont, which is passed
    ''' to AssembleWriteProperty. Each type 1 or type 4 object in the selection gets a write at the
    ''' priority in ComboBox1, and other types send an empty string. After a wait the slots are
    ''' checked. When the selection held a writable object, DoTheRead reads the values back.
    ''' </summary>
    Private Sub WriteValuesToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles WriteValuesToolStripMenuItem.Click, ReleasePriorityToolStripMenuItem.Click
        Dim FirstPass, ValueToAdd As Boolean
        Dim tClick As ToolStripMenuItem
        Dim MaxRead As Integer = 130
        Dim Cmd As String = ""
        tClick = sender
        Dim ECont, PCont As Boolean
        If tClick.Name = "ReleasePriorityToolStripMenuItem" Then
            PCont = True
        Else
            PCont = False
        End If
        Dim LGobJ, OperatingObjectPointer, l As Integer
        Dim ObjT As BacNetObject
        Dim Ftime As Single
        Dim ElCount As Integer 'This is number of objects per group, not total number!!
        Dim Toolow As Integer
        Try
            ECont = False
            AddObjects.Enabled = False
            RemoveObjects.Enabled = False
            FillSelectedMode = True
            FillSelectedList("BacTest")
            ClearInvokeIDArray()
            RCVDText.Text = ""
            TextString = ""
            XmitLabel.Image = (ImageList1.Images(4))

            DoAWrite = True

            Toolow = 0

            ElCount = 0
            For LGobJ = 1 To SelectedOperatingList.Count
                ElCount = ElCount + 1
                ObjT = SelectedOperatingList(ElCount)
                ' An object that is not written sends nothing, not the last object's command.
                Cmd = ""
                'only analog outputs and binary outputs are written
                Select Case ObjT.BNObject.ObjectType
                    Case 1, 4

                        ECont = True
                        ValueToAdd = False
                        Select Case ObjT.BNObject.ObjectType
                            Case 1
                                'Analog Output
                                Ftime = Val(TextBox2.Text)

                                ' Values outside 0..10 are clamped and written back to the box,
                                ' and the clamped value is sent: 12 becomes "10.00" and -3 becomes
                                ' "0.00".
                                If Ftime <= 10 And Ftime >= 0 Then
                                    Cmd = AssembleWriteProperty(ObjT.BNObject.ReadableObjectType, Val(TextBox2.Text), ObjT.BNObject.ObjectType, Val(ComboBox1.Text), PCont)
                                Else
                                    If Ftime > 10 Then 'greater than 10
                                        TextBox2.Text = "10.00"
                                    Else
                                        TextBox2.Text = "0.00"
                                    End If
                                    Cmd = AssembleWriteProperty(ObjT.BNObject.ReadableObjectType, Val(TextBox2.Text), ObjT.BNObject.ObjectType, Val(ComboBox1.Text), PCont)
                                End If
                                ValueToAdd = True
                            Case 4 'Binary Output
                                ' CInt of a Boolean gives -1 for True and 0 for False, so a
                                ' checked RadioButton1 sends -1.
                                Cmd = AssembleWriteProperty(ObjT.BNObject.ReadableObjectType, CInt(RadioButton1.Checked), ObjT.BNObject.ObjectType, Val(ComboBox1.Text), PCont)
                                ValueToAdd = True
                        End Select

                        If ValueToAdd Then
                            'first, show the message
                            TextBox1.Text = Cmd
                            'Add this to the ongoing array
                            InvokeIDArrayPointer = (InvokeIDArrayPointer + 1) Mod 1000
                            ' Slots are filled the same way as in DoTheRead, so GetBacnetString
                            ' can mark the write replies.
                            InvokeIDArray(InvokeIDArrayPointer).InvokeIDNumber = GetFutureTransactionID()
                            InvokeIDArray(InvokeIDArrayPointer).RetryCount = 2
                            InvokeIDArray(InvokeIDArrayPointer).ReadableObject = ObjT.BNObject.ReadableObjectType

                            ' Wait budget: 30 ms per type-4 write and 200 ms per type-1 write.
                            Select Case ObjT.BNObject.ObjectType
                                Case 4 'Add 30 msecs
                                    Toolow = Toolow + 30
                                Case Else
                                    Toolow = Toolow + 200
                            End Select

                        End If
                End Select

                llmConnection.SendApplicationSocket(Cmd)
                ' As in DoTheRead, ElCount is not reset, so this pause happens only once, after
                ' the 130th object, and it waits twice the budget so far.
                If ElCount = MaxRead Then
                    'fix for when do panels that are already on
                    ' Twice the wait budget of the writes so far.
                    WaitTimer.Interval = Toolow * 2
                    WaitTimerFlag = True
                    WaitTimer.Enabled = True

                    Do While WaitTimerFlag
                        System.Windows.Forms.Application.DoEvents()
                    Loop
                    WaitTimer.Enabled = False
                End If
                Application.DoEvents()

            Next

            ' With no writes the wait defaults to 300 ms, because an interval of 0 would throw.
            If Toolow = 0 Then Toolow = 300
            WaitTimer.Interval = Toolow
            WaitTimerFlag = True
            WaitTimer.Enabled = True
            Do While WaitTimerFlag
                System.Windows.Forms.Application.DoEvents()
            Loop
            WaitTimer.Enabled = False
            FirstPass = True 'all done
            ' A received slot sets focus back to the radio button in use. A missing slot only
            ' clears FirstPass, and writes are not re-sent.
            For OperatingObjectPointer = 1 To BacTestModule.InvokeIDArrayPointer
                Application.DoEvents()
                'Show received message

                If BacTestModule.InvokeIDArray(OperatingObjectPointer).RetryCount = -1 Then
                    ObjT = SelectedOperatingList(BacTestModule.InvokeIDArray(OperatingObjectPointer).ReadableObject)

                    XmitLabel.Image = ImageList1.Images(3)
                    DoAWrite = False

                    If RadioButton1.Checked Then
                        RadioButton1.Focus()
                    Else : RadioButton2.Focus()
                    End If
                Else : FirstPass = False
                End If


            Next
            ' The read-back runs inside the same Try and repeats FillSelectedList, so Finally
            ' resets the flags only after both the write and the read-back.
            If ECont Then
                FillSelectedMode = True
                DoTheRead()
            End If
        Catch ex As Exception
            l = MsgBox(ex.ToString)
        Finally
            DoARead = False
            DoAWrite = False
            FillSelectedMode = False
            AddObjects.Enabled = True
            RemoveObjects.Enabled = True

        End Try
    End Sub

    ''' <summary>
    ''' Sets ContinuousLoop before starting, so DoTheRead's outer loop keeps cycling until a list
    ''' click clears it.
    ''' </summary>
    Private Sub ContinuousUntilNewSelectionToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ContinuousUntilNewSelectionToolStripMenuItem.Click
        'OneTimeToolStripMenuItem_Click sub is called to initiate this read cycle
        Try
            ContinuousLoop = True
            ContinuousLabel.Image = ImageList1.Images(4)
            OneTimeToolStripMenuItem_Click(sender, e)
        Catch ex As Exception
            Dim i As Integer = MsgBox(ex.ToString)
        End Try
    End Sub

    Private Sub ReadValuesToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ReadValuesToolStripMenuItem.Click
        FillSelectedMode = False
    End Sub

   
    ''' <summary>
    ''' Rebuilds OperatingObjectList from the list-box selection. List-box row l maps to
    ''' BacnetObjectList slot l+2 because slot 1 holds the device. PopulateOperatingObjects then
    ''' draws the chosen objects.
    ''' </summary>
    Private Sub AddObjects_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AddObjects.Click
        Try
            Dim OOBJ As BacNetObject
            Dim l As Integer
            OperatingObjectList.Clear()
            ListView1.Clear()
            SetUpListView()
            For l = 0 To ListBox1.Items.Count - 1
                If ListBox1.GetSelected(l) = True Then
                    OOBJ = BacnetObjectList(l + 2)
                    OperatingObjectList.Add(OOBJ, OOBJ.BNObject.ReadableObjectType)
                End If

            Next
            PopulateOperatingObjects()
        Catch ex As Exception
            Dim i As Integer = MsgBox(ex.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' Reads code 112 from the device and colours lblSystemStatus: PropertyValue 0 gives green
    ''' Operational, 4 gives red NON-Operational, and anything else gives yellow Unknown. The slot
    ''' is filled the same way as in DoTheRead, but GetBacnetString marks slots only while a read or
    ''' write is running.
    ''' </summary>
    Private Sub SystemStatus_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SystemStatus.Click
        Try
            InvokeIDArrayPointer = (InvokeIDArrayPointer + 1) Mod 1000
            InvokeIDArray(InvokeIDArrayPointer).InvokeIDNumber = GetFutureTransactionID()
            InvokeIDArray(InvokeIDArrayPointer).RetryCount = 2
            InvokeIDArray(InvokeIDArrayPointer).ReadableObject = DeviceIdentifierString

            Dim cmd As String = AssembleThisRequest(112, DeviceIdentifierString, 0)

            SendAndWait(cmd)
            Threading.Thread.Sleep(10)


            If Not GotApplicationFlag Then

                Dim CheckVal As Integer
                ' CInt turns the True result into -1, so any parsed reply passes the test.
                CheckVal = CInt(GetBacnetString(ProxyApplicationString))

                If CheckVal Then
                    Select Case PropertyValue
                        Case 0
                            lblSystemStatus.Text = "Operational"
                            lblSystemStatus.BackColor = Color.Green
                            lblSystemStatus.ForeColor = Color.White
                        Case 4
                            lblSystemStatus.Text = "NON-Operational"
                            lblSystemStatus.BackColor = Color.Red
                            lblSystemStatus.ForeColor = Color.White
                        Case Else
                            lblSystemStatus.Text = "Unknown"
                            lblSystemStatus.BackColor = Color.Yellow
                            lblSystemStatus.ForeColor = Color.Black
                    End Select
                End If
            End If

        Catch ex As Exception
            MsgBox(ex.ToString, MsgBoxStyle.OkOnly, "Error")
        End Try

    End Sub

    ''' <summary>
    ''' Sends a fixed hex frame as it stands and waits; the reply is neither parsed nor shown here.
    ''' </summary>
    Private Sub TempReadPropMultToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TempReadPropMultToolStripMenuItem.Click
        Dim ls As String = "810a001501040205610e0c010001011e096909501f"
        Dim lss As String
        OutBufPtr = 0
        OutBufString = ""
        PlaceIntoBuffer(0, ls)

        lss = ""
        For Lii As Integer = 0 To OutBufPtr - 1
            lss = lss & Chr(OutBuf(Lii))
        Next
        SendAndWait(lss)

    End Sub

    ''' <summary>
    ''' Sends a fixed line after the proxy check and, on a reply, shows GetBacnetString's result in
    ''' RCVDText: "-1" for a parsed reply. With no reply it shows the same message box as sendWhoIs.
    ''' </summary>
    Private Sub btnDeviceTest_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim y As Integer
        Dim SendString As String = ""
        Try
            InvalidIP = False
            SystemParams.ConnectionIP = IP.Text
            SystemParams.ConnectionPort = Val(PortNum.Text)
            'Connect to proxy

            PX.GetProxyPort()
            If InvalidIP Then Exit Sub
            OutBufPtr = 0
            OutBufString = ""
            FormEdit()
            PlaceIntoBuffer(0, "30202020202020202020202020202020202020202020202020202020202020202020202020202020202020202020202020200D")

            For y = 0 To OutBufPtr - 1
                SendString = SendString & Chr(OutBuf(y))
            Next
            TextBox1.Text = OutBufString
            XmitLabel.Image = ImageList1.Images(4)
            SendAndWait(SendString)
            If GotApplicationFlag = False Then
                y = GetBacnetString(ProxyApplicationString)
                If y <> 0 Then
                    RCVDText.Text = y.ToString
                End If
            Else
                SendString = "Sorry, couldn't get an 'I-Am' from this IP/Port"
                SendString = SendString & vbCrLf & "Restart program and recheck IP/Port numbers"
                y = MsgBox(SendString, , "No I-am")
            End If


            XmitLabel.Image = ImageList1.Images(3)
        Catch ex As Exception
            MsgBox(ex.ToString, MsgBoxStyle.OkOnly, "Error")
        Finally
        End Try

    End Sub


    ''' <summary>
    ''' Copies the device number to frm_Config when the box loses focus, keeping both forms' Who-Is
    ''' numbers equal.
    ''' </summary>
    Private Sub DeviceNumber_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles DeviceNumber.LostFocus
        frm_Config.txtWhoDevNo.Text = DeviceNumber.Text
    End Sub

    Private Sub ListView1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListView1.SelectedIndexChanged

    End Sub
    ''' <summary>
    ''' Logs the reply as hex, converts it to bytes and checks the header with CheckNetworkLayer,
    ''' whose nonzero result is passed on to Execute_APDU. During a read or write, a parsed reply
    ''' whose InvokeID equals a slot's id marks that slot -1 and stores PropertyValue in it. Returns
    ''' 0 on any failure and True on success. Outside reads and writes, a parse failure shows a
    ''' message unless AllowMessage is False.
    ''' </summary>
    Public Function GetBacnetString(ByVal Istr As String, Optional ByVal AllowMessage As Boolean = True)
        Dim CL As Integer = 0
        Dim T As Integer = 0
        Dim ByteString() As Byte
        Dim z As Integer = 0
        GetBacnetString = 0
        ' Every reply is appended, so RCVDText grows across calls until a caller clears it.
        RCVDText.Text &= GetReadableHexString(Istr) & vbCrLf
        RCVDText.Refresh()
        Application.DoEvents()
        Try
            ' Encoding.Default turns each character back into bytes using the system code page.
            ByteString = System.Text.Encoding.Default.GetBytes(Istr)
            CL = CheckNetworkLayer(ByteString, z)
            If CL Then 'Correct header

                If Not Execute_APDU(CL, ByteString) Then 'Parse failed
                    If DoARead = False And DoAWrite = False Then
                        If AllowMessage Then MsgBox("Execute APDU Failed")
                        Exit Function
                    End If
                Else

                    ' Only the first slot with a matching id is marked. Discovery replies skip
                    ' this step because neither flag is set during discovery.
                    If DoARead = True Or DoAWrite = True Then 'Avoid the WHOIs and I-Ams
                        For T = 1 To InvokeIDArrayPointer

                            If InvokeIDArray(T).InvokeIDNumber = InvokeID Then
                                CheckThisString = CheckThisString & Hex(InvokeID) & " "
                                InvokeIDArray(T).RetryCount = 0 - 1   'Mark to refresh
                                InvokeIDArray(T).Presentvalue = PropertyValue
                                Exit For
                            End If
                        Next
                    End If
                    GetBacnetString = True

                End If
            End If
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Function

    ''' <summary>
    ''' Builds the same framed message as sendWhoIs, but with a fixed body around the device
    ''' instance, and stores the device as list entry 1 when the reply parses. DevNum 0 takes the
    ''' number from the DeviceNumber box, reached through Me because the local variable of that name
    ''' hides the control; any other DevNum is sent as given. SADR parts are read as hex here, so
    ''' "10:20" gives "10" "20".
    ''' </summary>
    Public Sub sendIAm(Optional ByVal GlobalVal As Boolean = True, Optional ByVal Dadr As Boolean = False, Optional ByVal Sadr As Boolean = False, Optional ByVal DevNum As Integer = 0)
        Dim y As Integer
        Dim SendString As String = ""

        Try
            InvalidIP = False
            SystemParams.ConnectionIP = IP.Text
            SystemParams.ConnectionPort = Val(PortNum.Text)

            BacnetObjectList.Clear()

            ObjectCounter = 0
            'Connect to proxy

            PX.GetProxyPort()
            If InvalidIP Then Exit Sub
            OutBufPtr = 0
            OutBufString = ""
            PlaceIntoBuffer(0, "810b", 0, 0)
            Dim lptr, lnum As Integer
            lptr = OutBufPtr
            OutBufPtr = OutBufPtr + 2
            Dim AddressControl As Integer = 0
            Dim FDadr As String = ""
            Dim FSadr As String = ""
            Dim F0 As String = ""
            If frm_Config.USEDADR.CheckState = CheckState.Checked Then
                AddressControl = AddressControl + 32
                FDadr = "ffff00"
                F0 = "ff"
            End If
            If frm_Config.UseSADR.CheckState = CheckState.Checked Then
                AddressControl = AddressControl + 8
                FSadr = ReturnXDigitHex(Val(frm_Config.SADRNetNum.Text), 4)
                Dim AA() As String = frm_Config.SADRValue.Text.Split(":")
                FSadr = FSadr & ReturnXDigitHex(AA.Length, 2)
                For lnum = 0 To AA.Length - 1
                    FSadr = FSadr & ReturnXDigitHex(Val("&h" & AA(lnum)), 2)
                Next
            End If
            Dim FCNTRL As String
            FCNTRL = ReturnXDigitHex(AddressControl, 2)
            Dim DeviceNumber As Long
            If DevNum = 0 Then
                DeviceNumber = Val(Me.DeviceNumber.Text)
            Else
                DeviceNumber = DevNum 'choose specific device to issue
            End If

            ' Six hex digits, so 1234 gives "0004D2". Larger numbers are not cut, so the frame
            ' grows.
            Dim DeviceInstance As String = ReturnXDigitHex(CInt(DeviceNumber), 6)
            PlaceIntoBuffer(0, "01" & FCNTRL & FDadr & FSadr & F0 & "1000" & "c402" & DeviceInstance & "2205c4910321d7")

            Dim i As Integer
            i = OutBufPtr
            OutBufPtr = lptr
            PlaceIntoBuffer(1, "", i, 2)

            
            For y = 0 To i - 1
                SendString = SendString & Chr(OutBuf(y))
            Next
            TextBox1.Text = OutBufString
            frm_Config.displaySend(OutBufString)

            SendAndWait(SendString)
            If Not GotApplicationFlag Then
                frm_Config.displayRecieve(ProxyApplicationString)

                y = GetBacnetString(ProxyApplicationString)
                If y <> 0 Then
                    Dim BNOBJ As New BacNetObject
                    BNOBJ.BNObject.ObjectNumber = BacnetDeviceNumber
                    BNOBJ.BNObject.ObjectType = &H8
                    ObjectCounter = ObjectCounter + 1
                    BacnetObjectList.Add(BNOBJ, CStr(ObjectCounter))
                    frm_Config.txtCommStatus.ForeColor = Color.Green
                    frm_Config.txtCommStatus.Text = "Data Received"
                End If

            Else
                SendString = "Sorry, couldn't get an 'I-Am' from this IP/Port"
                SendString = SendString & vbCrLf & "Restart program and recheck IP/Port numbers"
                y = MsgBox(SendString, , "No I-am")
            End If


            XmitLabel.Image = ImageList1.Images(3)
        Catch ex As Exception
            y = MsgBox(ex.ToString)
        Finally
            Button1.Enabled = True
        End Try

    End Sub

    ''' <summary>
    ''' Returns Hex of inval left-padded with zeros to nlen digits: (40, 2) gives "28" and (5, 4)
    ''' gives "0005". Longer results are returned whole, so (300, 2) gives "12C", and a negative
    ''' Integer gives all 8 digits, e.g. -1 gives "FFFFFFFF".
    ''' </summary>
    Public Function ReturnXDigitHex(ByVal inval As Integer, ByVal nlen As Integer) As String
        Dim tstr As String = Hex(inval)
        If tstr.Length < nlen Then tstr = StrDup(nlen - tstr.Length, "0") & tstr
        Return tstr
    End Function

    Private Sub MenuStrip1_ItemClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles MenuStrip1.ItemClicked

    End Sub
End Class
