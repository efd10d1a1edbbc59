' Reads and writes the settings of a BACnet card over a socket and shows both the exchanged bytes
' and the decoded values in this form. Each read, write or reset points SystemParams at the
' entered address and port and builds a request in the shared OutBuf/OutBufPtr buffer through
' PlaceIntoBuffer. It copies that buffer into a character string and sends it with
' SendAndWait_config, which leaves GotApplicationFlag and ProxyApplicationString for the caller to
' inspect. decodeBACnetREAD turns a reply into the editable boxes, their txtLast reference copies,
' a version code and the write button caption. The write and exit handlers then choose the upload
' routine by matching that caption text. Key press and text change handlers on the device number,
' offset and name boxes turn invalid entries red and disable the write button.
Partial Public Class frm_Config
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Tries the read request at most twice, with ii as the state: 0 is the first attempt, 1 is the
    ''' second, and 2 ends the loop. The result is set True only when a reply arrives and is
    ''' decoded. It stays False on two failures, an invalid address or an exception.
    ''' </summary>
    Private Function readBACnet() As Boolean
        Dim I As Integer
        Dim myBufString As String = ""
        Dim ii As Integer = 0
        Try
            ' Cleared before GetProxyPort so that only what happens during this call decides
            ' whether the request is sent.
            InvalidIP = False
            SystemParams.ConnectionIP = strAddrIP
            SystemParams.ConnectionPort = Val(txtPort.Text)
            Call PX.GetProxyPort()
            If Not InvalidIP Then
                ' The pointer restarts at 0 because the copy loop below turns exactly OutBufPtr
                ' bytes into characters.
                OutBufPtr = 0
                OutBufString = ""
                'clear out buffer for ease of viewing errors
                Call ClearBuffer(0, 100)
                Call FormEdit()
                ' When cbxPreVersion is checked this request is not placed, so only what FormEdit
                ' left in the buffer is sent.
                If Not cbxPreVersion.Checked Then
                    Call PlaceIntoBuffer(0, "30202020202020202020202020202020202020202020202020202020202020202020202020202020202020202020202020202020202020202020200D", 0, 0)
                End If
#Region "Read Past String 93"
                Do
                    txtCommStatus.ForeColor = Drawing.Color.Green
                    txtCommStatus.Text = "Sending Data - " & ii.ToString
                    Me.Refresh()
                    ' On the second pass the buffer is rebuilt with a shorter request string.
                    ' myBufString is emptied so the first request is not sent again in front of
                    ' it.
                    If Not ii = 0 Then
                        myBufString = ""
                        Call ClearBuffer(0, 100)
                        Call FormEdit()
                        If Not cbxPreVersion.Checked Then
                            Call PlaceIntoBuffer(0, "30202020202020202020202020202020202020202020202020202020202020202020202020202020202020202020202020200D", 0, 0)
                        End If
                    End If
                    ' Each buffered byte becomes one character, so OutBufPtr = 5 yields a
                    ' five-character string.
                    For I = 0 To OutBufPtr - 1
                        myBufString = myBufString & Chr(OutBuf(I))
                    Next
                    Call displaySend(OutBufString)

                    ' Up to three sends, each waiting 2000 on the timer.
                    SendAndWait_config(myBufString, 3, 2000)
                    ' SendAndWait_config sets this flag True before each send, so a flag still
                    ' True means no reply came back.
                    If Not GotApplicationFlag Then
                        txtCommStatus.ForeColor = Drawing.Color.Green
                        txtCommStatus.Text = "Data Received"
                        Me.Refresh()

                        Clear_Form("Read")
                        decodeBACnetREAD(ProxyApplicationString)
                        ' Setting 2 ends the loop right after a successful decode.
                        ii = 2 'we got data, stop looking, for now
                        txtCommStatus.ForeColor = Drawing.Color.Green
                        txtCommStatus.Text = "Data Received"
                        Me.Refresh()
                        readBACnet = True ' we got data, therefore successful
                    Else
                        txtCommStatus.ForeColor = Drawing.Color.Red
                        txtCommStatus.Text = "No Data Received"
                        Me.Refresh()

                        ' The first failure writes its notes and sets ii to 1, so the loop runs
                        ' once more with the other request. The second failure goes to the Else
                        ' branch and sets 2.
                        If ii = 0 Then
                            txtRecHex.SelectionColor = Drawing.Color.Blue
                            txtRecDec.SelectionColor = Drawing.Color.Blue
                            If Not cbxPreVersion.Checked Then
                                txtRecHex.AppendText("This BACnet Card is not between 08/08/2008 - 08/08/2009" & vbCrLf)
                                txtRecDec.AppendText("BACnet is not between 08/08/2008 - 08/08/2009" & vbCrLf)

                                txtRecHex.AppendText("Your BACnet Card may require a Power Reset" & vbCrLf)
                                txtRecDec.AppendText("Your BACnet Card may require a Power Reset" & vbCrLf)
                            Else
                                txtRecHex.AppendText("This BACnet Card is not between 09/20/2007 - 08/08/2008" & vbCrLf)
                                txtRecDec.AppendText("BACnet is not between 09/20/2007 - 08/08/2008" & vbCrLf)

                                txtRecHex.AppendText("Your BACnet Card may require a Power Reset" & vbCrLf)
                                txtRecDec.AppendText("Your BACnet Card may require a Power Reset" & vbCrLf)
                            End If
                            Me.Refresh()
                            ii = 1
                        Else
                            txtRecHex.SelectionColor = Drawing.Color.Blue
                            txtRecDec.SelectionColor = Drawing.Color.Blue
                            If Not cbxPreVersion.Checked Then
                                txtRecHex.AppendText("This BACnet Card is not after 08/08/2009" & vbCrLf)
                                txtRecDec.AppendText("BACnet is not after 08/08/2009" & vbCrLf)
                                txtRecHex.AppendText("Your BACnet Card may require a Power Reset" & vbCrLf)
                                txtRecDec.AppendText("Your BACnet Card may require a Power Reset" & vbCrLf)
                            Else
                                txtRecHex.AppendText("This BACnet Card is not between 09/20/2007 - 08/08/2008" & vbCrLf)
                                txtRecDec.AppendText("BACnet is not between 09/20/2007 - 08/08/2008" & vbCrLf)
                                txtRecHex.AppendText("Your BACnet Card may require a Power Reset" & vbCrLf)
                                txtRecDec.AppendText("Your BACnet Card may require a Power Reset" & vbCrLf)
                            End If
                            Me.Refresh()
                            ii = 2 'we tried and failed time to give up
                        End If
                        'got no valid data base, end endless loop
                    End If
                Loop Until ii = 2
#End Region
            End If
        Catch ex As Exception
            ' The function result is never assigned on this path, so it returns False.
            MsgBox(ex.ToString, MsgBoxStyle.OkOnly, "Error")
        Finally
        End Try

    End Function
    ''' <summary>
    ''' Shows and enables, or hides and disables, all the controls for the network number, the net
    ''' usage flag and the skip-vendor-ID flag together. Label17 and GetNet only change visibility.
    ''' It is called with MyAdditions, which is True only above version 114.
    ''' </summary>
    Private Sub SetNewAdditions(ByVal MVal As Boolean)
        UseNet.Enabled = MVal
        UseNet.Visible = MVal
        SkipVIDError.Enabled = MVal
        SkipVIDError.Visible = MVal
        NetNumber.Enabled = MVal
        NetNumber.Visible = MVal
        Label17.Visible = MVal
        Panel4.Enabled = MVal
        Panel4.Visible = MVal
        GetNet.Visible = MVal
        sendnet.Enabled = MVal
        sendnet.Visible = MVal
    End Sub

    ''' <summary>
    ''' The length test reads ProxyApplicationString rather than the argument; every caller here
    ''' passes that same string. Replies of 20 characters or fewer only reach the display and the
    ''' version box.
    ''' </summary>
    Private Sub decodeBACnetREAD(ByVal stringBACnet As Object)
        displayRecieve(stringBACnet)

        If ProxyApplicationString.Length > 20 Then
            ' Each value goes into a txtLast box first and is then copied into the editable box.
            ' The txtLast copies are what btnExit_Click restores when the user cancels.
            txtLastDevNo.Text = GetDeviceNumber(stringBACnet)
            txtDevNo.Text = txtLastDevNo.Text
            txtLastBOP.Text = GetBOP(stringBACnet)
            txtBOP.Text = txtLastBOP.Text
            ' Val gives 0 for text that does not start with a number, so CardOffset is 0 in that
            ' case.
            CardOffset = Val(txtBOP.Text)

            txtLastDevName.Text = GetDeviceName(stringBACnet)
            txtDevName.Text = txtLastDevName.Text

            txtLastReturnIP.Text = GetReturnIP(stringBACnet)
            Dim MyString As String = txtLastReturnIP.Text
            Dim MyStringArray As String()
            Dim delimStr As String = "."
            Dim delimiter As Char() = delimStr.ToCharArray
            MyStringArray = MyString.Split(delimiter)
            If Not (MyStringArray(0) = "") Then
                txtRetIP_1.Text = MyStringArray(0)
                txtRetIP_2.Text = MyStringArray(1)
                txtRetIP_3.Text = MyStringArray(2)
                txtRetIP_4.Text = MyStringArray(3)
            End If


            txtVer.Text = GetVersionNumber(stringBACnet)
            ' The thresholds 112, 114, 120 and 122 used below and in uploadSetting_9_3 are all
            ' compared against this number.
            MyVerNumber = Val(txtVer.Text)

            ' The code from 0 to 3 picks the write caption below, and the caption then picks the
            ' upload routine.
            Dim myCode As Integer = CheckVersionNumber(txtVer.Text)

            ' Preset to "0" so that cards without a readable setup flag show 0. A Cancel in
            ' btnExit_Click then clears all six checklist items from it.
            txtCardSetupFlag.Text = "0"

            ' Only code-3 cards below version 112 report the setup flag. Each of its six low bits
            ' maps to one checklist item, so a flag of 5 (binary 101) checks items 0 and 2 and
            ' clears the rest.
            If myCode = 3 And MyVerNumber < 112 Then
                '' prever 112 is 1.22
                Dim mFlagSetting As Integer = GetSetupFlag(stringBACnet)
                SupressFlag = mFlagSetting
                txtCardSetupFlag.Text = mFlagSetting.ToString

                clbSetupFlag.Visible = True
                lblNAsetupFlag.Visible = False
                For i As Integer = 0 To 5
                    If ((mFlagSetting And (2 ^ i)) <> 0) Then
                        clbSetupFlag.SetItemChecked(i, True)
                    Else
                        clbSetupFlag.SetItemChecked(i, False)
                    End If
                Next
            Else
                ' Reset is disabled here, but the Select below turns it back on for every code-3
                ' card.
                btnReset.Enabled = False
                clbSetupFlag.Visible = False
                lblNAsetupFlag.Visible = True
            End If

            If MyVerNumber > 114 Then
                MyAdditions = True
            Else
                MyAdditions = False
            End If
            Call SetNewAdditions(MyAdditions)

            ' Each network query is followed by WaitForIt, with the same three timer settings
            ' applied again before every wait.
            Dim w1 As New WaitClass 'assign wait object and parameters
            If MyVerNumber > 114 Then
                Call GetSubNetString()
                With w1
                    .TimerInterval = 100
                    .TimerModal = True
                    .TimerFlag = True
                End With
                w1.WaitForIt()
                ' IP Mask Version Check
                If MyVerNumber > 120 Then
                    Label18.Visible = True
                    Panel5.Enabled = True
                    Panel5.Visible = True
                Else
                    Label18.Visible = False
                    Panel5.Enabled = False
                    Panel5.Visible = False
                End If
                Call GetMyIPString()
                With w1
                    .TimerInterval = 100
                    .TimerModal = True
                    .TimerFlag = True

                End With
                w1.WaitForIt()
                ' LastNetState, LastNetNumber and LastSkipState keep the card's current values.
                ' The NetNumber box is editable only while the card reports the net flag as set.
                LastNetState = GetNetFlag(True)
                With w1
                    .TimerInterval = 100
                    .TimerModal = True
                    .TimerFlag = True
                End With
                w1.WaitForIt()
                LastNetNumber = GetNetNumber()
                With w1
                    .TimerInterval = 100
                    .TimerModal = True
                    .TimerFlag = True

                End With
                w1.WaitForIt()
                NetNumber.Text = LastNetNumber.ToString
                If LastNetState = False Then
                    NetNumber.Enabled = False
                Else
                    NetNumber.Enabled = True
                End If
                LastSkipState = GetSkipObjectNotSupportedFlag(True)
                With w1
                    .TimerInterval = 100
                    .TimerModal = True
                    .TimerFlag = True

                End With
                w1.WaitForIt()
            End If
            ' These two mask fields are filled for every version, not only inside the block above.
            LastSubnetMask.Text = CheckSubNetMask
            LastIPMask.Text = CheckIPMask

            ' Runs after all the fields are filled, so it judges the complete decoded state.
            Call Check_Write_Button()


            ' btnExit_Click and btnWrite_Click match these caption strings literally, so a caption
            ' changed here must be changed there as well.
            Select Case myCode
                Case 3
                    btnReset.Enabled = True 'turn on reset for 9.3 cards
                    btnWrite.Text = "Write 9.3 +"
                Case 2
                    btnWrite.Text = "Write 8.5 - 9.2"
                Case 1
                    btnWrite.Text = "Write 8.0 - 8.4"
                Case 0
                    btnWrite.Text = "Please Upgrade"
            End Select

        Else

            ' The other fields keep whatever they showed before.
            txtVer.Text = "Short Incomming String "
        End If

    End Sub

    ''' <summary>
    ''' Parses txtVer.Text into a major and a minor number and maps them to a code. Majors of 6 or
    ''' less give 0, "7" gives 0, 8.0–8.4 give 1, 8.5 and up and 9.0–9.2 give 2, and 9.3 and up and
    ''' majors of 10 or more give 3. A part that is not numeric makes Convert.ToInt16 throw, and the
    ''' exception reaches the caller.
    ''' </summary>
    Function CheckVersionNumber(ByVal VerString As String) As Integer
        Dim MyMajor As Integer
        Dim MyMinor As Integer

        Dim MyString As String = txtVer.Text
        Dim MyStringArray As String()

        Dim delimStr As String = "."
        Dim delimiter As Char() = delimStr.ToCharArray
        MyStringArray = MyString.Split(delimiter)
        ' A version with no dot, such as "9", gets minor 0 and therefore code 2.
        MyMajor = Convert.ToInt16(MyStringArray(0))
        If MyStringArray.GetUpperBound(0) > 0 Then
            MyMinor = Convert.ToInt16(MyStringArray(1))
        Else
            MyMinor = 0
        End If

        ' The Select compares the major as text. "07" therefore falls to Case Else, where MyMajor
        ' 7 matches neither branch, and the function returns the default 0.
        Select Case MyStringArray(0)
            Case "7"
                CheckVersionNumber = 0
            Case "8"
                If MyMinor > 4 Then
                    CheckVersionNumber = 2
                Else
                    CheckVersionNumber = 1
                End If
            Case "9"
                If MyMinor > 2 Then
                    CheckVersionNumber = 3
                Else
                    CheckVersionNumber = 2
                End If

            Case Else
                If MyMajor < 7 Then
                    CheckVersionNumber = 0
                ElseIf MyMajor > 9 Then
                    CheckVersionNumber = 3
                End If

        End Select

    End Function
    ''' <summary>
    ''' Sends Istr up to Retry times, each send waiting for a reply or for the timer. Callers then
    ''' read GotApplicationFlag (False means a reply arrived) and ProxyApplicationString.
    ''' </summary>
    Public Sub SendAndWait_config(ByVal Istr As String, ByVal Retry As Integer, Optional ByVal wt As Integer = 2000)
        Try
            Do
                ' Disabling the timer before setting the interval makes each attempt count its
                ' full wt from this moment.
                SendApplicationTimer.Enabled = False
                SendApplicationTimer.Interval = wt
                SendApplicationTimer.Enabled = True
                SendApplicationTimerFlag = True
                GotApplicationFlag = True
                ' Emptied so that a reply left from an earlier exchange cannot be mistaken for
                ' this one.
                ProxyApplicationString = ""
                llmConnection.SendApplicationSocket(Istr)

                ' DoEvents lets code outside this method run and clear either flag; the loop ends
                ' as soon as one of them is False.
                Do
                    Application.DoEvents()
                Loop Until GotApplicationFlag = False Or SendApplicationTimerFlag = False
                ' Stopping the timer here keeps a late tick from clearing the flag during the next
                ' exchange.
                SendApplicationTimer.Enabled = False

                ' If the timer flag is still True, the loop ended because GotApplicationFlag was
                ' cleared, which means a reply came back.
                If SendApplicationTimerFlag = True Then
                    Exit Do
                End If

                ' With Retry = 3, two timeouts leave 1 and a third leaves 0, so at most three
                ' sends are made.
                Retry = Retry - 1
                If Retry = 0 Then
                    Exit Do
                End If
            Loop
        Catch ex As Exception
            Dim i As Integer
            ' If the exception comes after the flags were set, GotApplicationFlag remains True and
            ' callers treat it as no reply.
            i = MsgBox(ex.ToString)
        End Try

    End Sub



    ''' <summary>
    ''' Opens the test form pre-filled with the current address only when the technician password
    ''' check passes. Otherwise the password box is emptied.
    ''' </summary>
    Private Sub btnBACnetTest_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBACnetTest.Click
        If checkTechPWD("") Then
            BacTest.IP.Text = strAddrIP
            BacTest.Show()
        Else
            txtTechPWD.Text = ""
        End If

    End Sub

    ''' <summary>
    ''' Clearing ForcedRebuildWithoutUpload keeps btnExit_Click and btnWrite_Click from sending a
    ''' second reset.
    ''' </summary>
    Private Sub btnReset_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReset.Click
        Call resetBACnet("")
        ForcedRebuildWithoutUpload = False
    End Sub
    ''' <summary>
    ''' Uses the same connection setup and buffer steps as readBACnet, but sends the reset request
    ''' with a single try. Its reply is not examined, and exceptions are caught without any message.
    ''' </summary>
    Public Sub resetBACnet(ByVal strAction As String)
        Dim I As Integer
        Dim myBufString As String = ""
        Try
            InvalidIP = False
            SystemParams.ConnectionIP = strAddrIP
            SystemParams.ConnectionPort = Val(txtPort.Text)
            Call PX.GetProxyPort()
            If Not InvalidIP Then
                OutBufPtr = 0
                OutBufString = ""
                'clear out buffer for ease of viewing errors
                Call ClearBuffer(0, 100)
                Call FormEdit()
                Call PlaceIntoBuffer(0, "33202020202020202020202020202020202020202020202020202020202020202020202020202020202020202020202020202020202020202020200D", 0, 0)
                For I = 0 To OutBufPtr - 1
                    myBufString = myBufString & Chr(OutBuf(I))
                Next
                Call displaySend(OutBufString)
                SendAndWait_config(myBufString, 1, 2000)

            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Sends a pending reset first. If the write button is still enabled, the user chooses between
    ''' writing or discarding the edits, and every path then closes the form.
    ''' </summary>
    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        If ForcedRebuildWithoutUpload Then
            Call resetBACnet("")
            ForcedRebuildWithoutUpload = False
        End If
        If btnWrite.Enabled = True Then
            Dim myresult As DialogResult
            myresult = MessageBox.Show("You did not WRITE new setting into card yet.  Hit OK will procee to WRITE and CLOSE, hit Cancel will leave setting unchange and CLOSE.", "WRITE to Card?", MessageBoxButtons.OKCancel)
            If myresult = System.Windows.Forms.DialogResult.OK Then
                Call Disable_Enable_Input("Disable", "ALL")
                ' Both 8.x captions use the same upload routine. Any other caption simply disables
                ' the button before closing.
                Select Case btnWrite.Text
                    Case "Write 9.3 +"
                        Call uploadSetting_9_3()
                    Case "Write 8.5 - 9.2"
                        Call uploadSetting_7_8()
                    Case "Write 8.0 - 8.4"
                        Call uploadSetting_7_8()
                    Case "Please Upgrade"
                        btnWrite.Enabled = False
                    Case Else
                        btnWrite.Enabled = False
                End Select
                Me.Close()
            ElseIf myresult = System.Windows.Forms.DialogResult.Cancel Then
                ' Cancel puts the txtLast values back into the editable boxes, so what the form
                ' shows matches what the card holds.
                Call Disable_Enable_Input("Disable", "ALL")
                txtDevNo.Text = txtLastDevNo.Text
                txtBOP.Text = txtLastBOP.Text
                txtDevName.Text = txtLastDevName.Text

                Dim MyString As String = txtLastReturnIP.Text
                Dim MyStringArray As String()
                Dim delimStr As String = "."
                Dim delimiter As Char() = delimStr.ToCharArray
                MyStringArray = MyString.Split(delimiter)
                ' An empty stored return IP unchecks cbxReturnIP and blanks all four boxes.
                ' Otherwise the four dotted parts are restored.
                If MyStringArray(0) = "" Then
                    cbxReturnIP.Checked = False
                    txtRetIP_1.Text = ""
                    txtRetIP_2.Text = ""
                    txtRetIP_3.Text = ""
                    txtRetIP_4.Text = ""
                Else
                    cbxReturnIP.Checked = True

                    txtRetIP_1.Text = MyStringArray(0)
                    txtRetIP_2.Text = MyStringArray(1)
                    txtRetIP_3.Text = MyStringArray(2)
                    txtRetIP_4.Text = MyStringArray(3)
                End If

                ' Rebuilds the checklist from the stored flag text, so "0" clears all six items.
                For i As Integer = 0 To 5
                    If ((Val(txtCardSetupFlag.Text) And (2 ^ i)) <> 0) Then
                        clbSetupFlag.SetItemChecked(i, True)
                    Else
                        clbSetupFlag.SetItemChecked(i, False)
                    End If
                Next

                Me.Close()
            End If
        Else
            Call Disable_Enable_Input("Disable", "ALL")
            Me.Close()
        End If

    End Sub

    ''' <summary>
    ''' Lets only the digits 0–9 through and blocks every key while the box is red. Backspace (8)
    ''' and 127 are let through anyway, because the second test runs after the first and overrides
    ''' it, which lets the user shorten a red value.
    ''' </summary>
    Private Sub txtDevNo_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtDevNo.KeyPress
        If Asc(e.KeyChar) < 48 Or Asc(e.KeyChar) > 57 Or txtDevNo.ForeColor = Drawing.Color.Red Then
            e.Handled = True
        End If
        If Asc(e.KeyChar) = 8 Or Asc(e.KeyChar) = 127 Then ' xxxx Backspace
            e.Handled = False
        End If
    End Sub
    ''' <summary>
    ''' Valid numbers run from 1 to 4194304, so 0 or 5000000 turns the box red and disables the
    ''' write button. Text that cannot be converted, such as an empty box, pasted letters or a value
    ''' too large for Integer, goes to the Catch. There only an empty box disables writing, and the
    ''' colour is left as it was.
    ''' </summary>
    Private Sub txtDevNo_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDevNo.TextChanged
        Try
            Dim MyD As Integer = Convert.ToInt64(txtDevNo.Text)
            If MyD > 4194304 Or MyD < 1 Then
                txtDevNo.ForeColor = Drawing.Color.Red
                btnWrite.Enabled = False
            Else
                txtDevNo.ForeColor = Drawing.Color.Green
            End If
            Call Check_Write_Button()
        Catch ex As Exception
            If txtDevNo.Text = "" Then
                btnWrite.Enabled = False
            End If

        End Try
    End Sub
    ''' <summary>
    ''' Same filter as the device number: digits only, blocked while red, with backspace and 127
    ''' always allowed.
    ''' </summary>
    Private Sub txtBOP_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtBOP.KeyPress
        If Asc(e.KeyChar) < 48 Or Asc(e.KeyChar) > 57 Or txtBOP.ForeColor = Drawing.Color.Red Then
            e.Handled = True
        End If
        If Asc(e.KeyChar) = 8 Or Asc(e.KeyChar) = 127 Then ' xxxx Backspace
            e.Handled = False
        End If
    End Sub
    ''' <summary>
    ''' Valid offsets run from 0 to 4192255. Conversion failures are handled in the Catch as for the
    ''' device number.
    ''' </summary>
    Private Sub txtBOP_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtBOP.TextChanged
        Try
            Dim MyB As Integer = Convert.ToInt64(txtBOP.Text)
            If MyB > 4192255 Or MyB < 0 Then
                txtBOP.ForeColor = Drawing.Color.Red
                btnWrite.Enabled = False
            Else
                txtBOP.ForeColor = Drawing.Color.Green
            End If
            Call Check_Write_Button()
        Catch ex As Exception

            If txtBOP.Text = "" Then
                btnWrite.Enabled = False
            End If

        End Try
    End Sub
    ''' <summary>
    ''' Allows the character codes 32–127, and while the box is red only backspace and 127 get
    ''' through.
    ''' </summary>
    Private Sub txtDevName_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtDevName.KeyPress
        If Asc(e.KeyChar) < 32 Or Asc(e.KeyChar) > 127 Or txtDevName.ForeColor = Drawing.Color.Red Then
            e.Handled = True
        End If
        If Asc(e.KeyChar) = 8 Or Asc(e.KeyChar) = 127 Then ' xxxx Backspace
            e.Handled = False
        End If
    End Sub
    ''' <summary>
    ''' Names longer than 24 characters turn red and disable the write button. The empty-name check
    ''' sits outside the Try, so it applies on every change.
    ''' </summary>
    Private Sub txtDevName_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDevName.TextChanged
        Dim strLen As Integer
        Try
            strLen = Len(txtDevName.Text)
            If strLen > 24 Then
                txtDevName.ForeColor = Drawing.Color.Red
                btnWrite.Enabled = False
            Else
                txtDevName.ForeColor = Drawing.Color.Green
            End If
            Call Check_Write_Button()
        Catch ex As Exception

        End Try

        If txtDevName.Text = "" Then
            btnWrite.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Sends a pending reset, disables the EXIT input during the write and uploads with the routine
    ''' that matches the caption. A 9.3+ write is followed by a reset and a fresh read of the card.
    ''' </summary>
    Private Sub btnWrite_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnWrite.Click
        If ForcedRebuildWithoutUpload Then
            Call resetBACnet("")
            ForcedRebuildWithoutUpload = False
        End If
        Call Disable_Enable_Input("Disable", "EXIT")
        Call Clear_Form("Test")



        Select Case btnWrite.Text
            Case "Write 9.3 +"
                Call uploadSetting_9_3()
                Call resetBACnet("")
                ' The read button is enabled first because PerformClick raises no Click on a
                ' disabled button.
                Me.btnReadBACnet.Enabled = True
                Application.DoEvents()
                Me.btnReadBACnet.PerformClick()
            Case "Write 8.5 - 9.2"
                Call uploadSetting_7_8()
            Case "Write 8.0 - 8.4"
                Call uploadSetting_7_8()
            Case "Please Upgrade"
                btnWrite.Enabled = False
            Case Else
                btnWrite.Enabled = False
        End Select

        ' The "Auto Reset" caption works only once: it reverts to "Reset Card" and sends a reset
        ' with the "RESET" action.
        If btnReset.Text = "Auto Reset" Then
            btnReset.Text = "Reset Card"
            Call resetBACnet("RESET")
        End If

        Call Disable_Enable_Input("Enable", "EXIT")
    End Sub

    ''' <summary>
    ''' Builds a single write frame from the prefix request and the encoded device number, offset,
    ''' name, a "00" separator, the return IP and the setting string, closed with "0D". It sends the
    ''' frame with up to three tries. Cards above version 114 then receive separate network
    ''' commands, and the reply to the main write decides success.
    ''' </summary>
    Private Sub uploadSetting_9_3()
        Dim I As Integer
        Dim myBufString As String = ""
        Try

            InvalidIP = False
            SystemParams.ConnectionIP = strAddrIP
            SystemParams.ConnectionPort = Val(txtPort.Text)
            Call PX.GetProxyPort()
            If Not InvalidIP Then
                OutBufPtr = 0
                OutBufString = ""
                'clear out buffer for ease of viewing errors
                Call ClearBuffer(0, 100)
                Call PlaceIntoBuffer(0, "454449544C43440D31", 0, 0)
                ' The pieces are joined into one string and handed to PlaceIntoBuffer in the same
                ' way as the prefix.
                myBufString = sendDeviceNumber(txtDevNo.Text)

                myBufString = myBufString & sendBOP(txtBOP.Text)
                myBufString = myBufString & sendDeviceName(txtDevName.Text)
                myBufString = myBufString & "00" & sendReturnIP(txtRetIP_1.Text & "." & txtRetIP_2.Text & "." & txtRetIP_3.Text & "." & txtRetIP_4.Text)
                myBufString = myBufString & sendSetting() & "0D"

                Call PlaceIntoBuffer(0, myBufString, 0, 0)
                myBufString = ""
                For I = 0 To OutBufPtr - 1
                    myBufString = myBufString & Chr(OutBuf(I))
                Next
                SendAndWait_config(myBufString, 3, 2000)
                Call displaySend(OutBufString)
                ' The card's answer to the write, kept before the network commands below replace it.
                Dim WriteFailed As Boolean = GotApplicationFlag
                Dim WriteReply As String = ProxyApplicationString


                ' The net flag is always sent here, and the net number only while UseNet is
                ' checked. The IP mask goes only above version 120 and the skip flag only above
                ' 122; each Send* checks its own read-back value.
                If MyVerNumber > 114 Then
                    Call SendNetFlag()
                    If UseNet.CheckState = CheckState.Checked Then
                        Call SendNetNumber()
                    End If
                    Call SendSubNetMask()
                    If MyVerNumber > 120 Then
                        Call SendIPMask()
                    End If
                    If MyVerNumber > 122 Then
                        Call SendSkipObjectNotSupported()
                    End If
                End If

                ' Each Send* call above runs its own SendAndWait_config, so the outcome and the
                ' settings string are those of the main parameter write, kept above.
                If Not WriteFailed Then
                    ProxyApplicationString = WriteReply
                    Clear_Form("Read")
                    decodeBACnetREAD(ProxyApplicationString)
                    ' Disabled after a successful write so btnExit_Click closes without asking to
                    ' write again.
                    btnWrite.Enabled = False
                    MsgBox("Successfully Wrote Parameters", MsgBoxStyle.OkOnly, Nothing)
                Else
                    MessageBox.Show("Write Operation Failed", "Error Uploading", MessageBoxButtons.OK)
                End If

            End If

        Catch ex As Exception
            MsgBox(ex.ToString, MsgBoxStyle.OkOnly, "Error in Writing Settings")
        End Try
    End Sub

    ''' <summary>
    ''' Sends "EDITLCD" and a carriage return, then "I" with the network number as four hex digits,
    ''' a check character from GetAsciiCheckSum and a closing carriage return. It reads the number
    ''' back with GetNetNumber and shows an error if the value differs from the box.
    ''' </summary>
    Private Sub SendNetNumber()
        Dim myString As String = ""
        Dim myDigit As Integer
        myString = "I" & GetXDigitHex(Val(NetNumber.Text), 4)
        myDigit = GetAsciiCheckSum(myString, True)
        myString = myString & Chr(myDigit)
        myString = myString & Chr(&HD)
        myString = "EDITLCD" & Chr(&HD) & myString

        Call SendAndWait_config(myString, 1, 2000)

        Dim myFeedBackNumber As Integer
        myFeedBackNumber = GetNetNumber()
        If Not myFeedBackNumber = Val(NetNumber.Text) Then
            MsgBox("Net Number did not Upload", MsgBoxStyle.OkOnly, "Error")
        End If

    End Sub


    ''' <summary>
    ''' Same frame pattern with command "U" and "01" or "00" for the skip-vendor-ID box. The flag
    ''' read back from the card must equal the box, or an error is shown.
    ''' </summary>
    Private Sub SendSkipObjectNotSupported()
        Dim myString As String = ""

        Dim myDigit As Integer ' the check digit
        Dim mySupValue As Boolean
        myString = "U"
        If SkipVIDError.CheckState = CheckState.Checked Then
            myString = myString & "01"
            mySupValue = True
        Else
            myString = myString & "00"
            mySupValue = False
        End If
        myDigit = GetAsciiCheckSum(myString, True)

        myString = myString & Chr(myDigit)
        myString = myString & Chr(&HD)

        myString = "EDITLCD" & Chr(&HD) & myString
        Call SendAndWait_config(myString, 1, 2000)

        Dim myFeedBackString As Boolean = GetSkipObjectNotSupportedFlag(True)
        If Not myFeedBackString = mySupValue Then
            MsgBox("Skip Vendor ID Error Flag did not Upload", MsgBoxStyle.OkOnly, "Error")
        End If


    End Sub

    ''' <summary>
    ''' Same frame pattern with command "G" and "01" or "00" for UseNet. The flag read back from the
    ''' card must equal the box, or an error is shown.
    ''' </summary>
    Private Sub SendNetFlag()
        Dim myString As String = ""

        Dim myDigit As Integer ' the check digit
        Dim myNetValue As Boolean

        myString = "G"
        If UseNet.CheckState = CheckState.Checked Then
            myString = myString & "01"
            myNetValue = True
        Else
            myString = myString & "00"
            myNetValue = False
        End If


        myDigit = GetAsciiCheckSum(myString, True)

        myString = myString & Chr(myDigit)
        myString = myString & Chr(&HD)

        myString = "EDITLCD" & Chr(&HD) & myString
        Call SendAndWait_config(myString, 1, 2000)
        Dim myFeedBackString As Boolean = GetNetFlag(True)
        If Not myFeedBackString = myNetValue Then
            MsgBox("Net Usage Flag did not Upload", MsgBoxStyle.OkOnly, "Error")
        End If


    End Sub
    ''' <summary>
    ''' Same frame as uploadSetting_9_3 without the setting string, so "0D" follows the return IP
    ''' directly, and no network commands are sent. A reply is decoded into the form, but the write
    ''' button is not disabled and no success message is shown.
    ''' </summary>
    Private Sub uploadSetting_7_8()
        Dim I As Integer
        Dim myBufString As String = ""
        Try

            InvalidIP = False
            SystemParams.ConnectionIP = strAddrIP
            SystemParams.ConnectionPort = Val(txtPort.Text)
            Call PX.GetProxyPort()
            If Not InvalidIP Then
                OutBufPtr = 0
                OutBufString = ""
                'clear out buffer for ease of viewing errors
                Call ClearBuffer(0, 100)
                Call PlaceIntoBuffer(0, "454449544C43440D31", 0, 0)

                myBufString = sendDeviceNumber(txtDevNo.Text)

                myBufString = myBufString & sendBOP(txtBOP.Text)
                myBufString = myBufString & sendDeviceName(txtDevName.Text)
                myBufString = myBufString & "00" & sendReturnIP(txtRetIP_1.Text & "." & txtRetIP_2.Text & "." & txtRetIP_3.Text & "." & txtRetIP_4.Text) & "0D"

                Call PlaceIntoBuffer(0, myBufString, 0, 0)
                myBufString = ""
                For I = 0 To OutBufPtr - 1
                    myBufString = myBufString & Chr(OutBuf(I))
                Next
                Call displaySend(OutBufString)
                Call SendAndWait_config(myBufString, 3, 2000)

                ' GotApplicationFlag still True after SendAndWait_config means the card never
                ' answered the write.
                If Not GotApplicationFlag Then
                    Clear_Form("Read")
                    decodeBACnetREAD(ProxyApplicationString)
                Else
                    MessageBox.Show("Your parameter hasn't been able to upload to the CARD", "Error Uploading")

                End If

            End If

        Catch ex As Exception
            MsgBox(ex.ToString, MsgBoxStyle.OkOnly, "Error in Writing Settings")
        End Try
    End Sub


End Class
