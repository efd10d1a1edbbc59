' Handles the configuration form's events: checks the return IP octet boxes, sends Who-Is and
' object scans through BacTest, finds vendor names in a saved HTML table, writes object values,
' shows help text, and runs a confirmed forced rebuild of the card's object list. Most actions sit
' between Disable_Enable_Input("Disable", "EXIT") and the matching "Enable" call, so a second
' action cannot start while one is running. Octet edits and leaving the setup flag list call
' Check_Write_Button, so the write button follows the inputs. A forced rebuild sets
' ForcedRebuildWithoutUpload, and MyTabClick clears that flag once it has reset the card.
Option Strict Off
Option Explicit On

Imports System.IO

Partial Public Class frm_Config
    Inherits System.Windows.Forms.Form

    Private Sub txtRetIP_2_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtRetIP_2.TextChanged
        If txtRetIP_2.Text <> "" Then
            ' Red marks a value over 255 and green a valid octet. txtLastReturnIP keeps the address
            ' read from the card, which Check_Write_Button compares with the four octets. Yellow
            ' marks an empty octet.
            If Convert.ToInt16(txtRetIP_2.Text) > 255 Or Convert.ToInt16(txtRetIP_2.Text) < 0 Then
                txtRetIP_2.ForeColor = Color.Red
            Else
                txtRetIP_2.ForeColor = Color.Green
            End If
        Else
            txtRetIP_2.ForeColor = Color.Yellow
        End If
        ' This runs on every text change, including text set by code, so the write button is
        ' checked again after each edit.
        Check_Write_Button()
    End Sub

    ''' <summary>
    ''' Keys are filtered in order. Any key outside ASCII 48-57 is swallowed, and so is every key
    ''' once the box is red. A period (46) moves focus to the fourth octet instead of being typed.
    ''' Backspace (8) and 127 are allowed last, so they still work on a red box, and that is how the
    ''' user fixes an out-of-range value.
    ''' </summary>
    Private Sub txtRetIP_3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtRetIP_3.KeyPress
        If Asc(e.KeyChar) < 48 Or Asc(e.KeyChar) > 57 Or txtRetIP_3.ForeColor = Color.Red Then
            e.Handled = True
        End If
        If Asc(e.KeyChar) = 46 Then
            e.Handled = True
            txtRetIP_4.Focus()
        End If
        If Asc(e.KeyChar) = 8 Or Asc(e.KeyChar) = 127 Then
            e.Handled = False
        End If
    End Sub

    ''' <summary>
    ''' Example: typing "2", "5", "6" gives 2 (green), 25 (green), then 256 (red). After that,
    ''' KeyPress blocks further digits until the value is deleted.
    ''' </summary>
    Private Sub txtRetIP_3_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtRetIP_3.TextChanged
        If txtRetIP_3.Text <> "" Then
            If Convert.ToInt16(txtRetIP_3.Text) > 255 Or Convert.ToInt16(txtRetIP_3.Text) < 0 Then
                txtRetIP_3.ForeColor = Color.Red
            Else
                txtRetIP_3.ForeColor = Color.Green
            End If
        Else
            txtRetIP_3.ForeColor = Color.Yellow
        End If
        Check_Write_Button()
    End Sub

    ''' <summary>
    ''' Same key filter as the third octet, except that a period wraps focus back to the first
    ''' octet. This lets the user cycle through all four boxes.
    ''' </summary>
    Private Sub txtRetIP_4_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtRetIP_4.KeyPress
        If Asc(e.KeyChar) < 48 Or Asc(e.KeyChar) > 57 Or txtRetIP_4.ForeColor = Color.Red Then
            e.Handled = True
        End If
        If Asc(e.KeyChar) = 46 Then
            e.Handled = True
            txtRetIP_1.Focus()
        End If
        If Asc(e.KeyChar) = 8 Or Asc(e.KeyChar) = 127 Then
            e.Handled = False
        End If
    End Sub

    Private Sub txtRetIP_4_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtRetIP_4.TextChanged
        If txtRetIP_4.Text <> "" Then
            If Convert.ToInt16(txtRetIP_4.Text) > 255 Or Convert.ToInt16(txtRetIP_4.Text) < 0 Then
                txtRetIP_4.ForeColor = Color.Red
            Else
                txtRetIP_4.ForeColor = Color.Green
            End If
        Else
            txtRetIP_4.ForeColor = Color.Yellow
        End If
        Check_Write_Button()
    End Sub

    Private Sub cbxPreVersion_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbxPreVersion.CheckedChanged
        ' Only the button caption changes here. The caption tells the user which connect mode the
        ' checkbox has picked.
        If cbxPreVersion.Checked = True Then
            btnReadBACnet.Text = "Connect Pre 7.7"
        Else
            btnReadBACnet.Text = "Connect"
        End If
    End Sub

    Private Sub cbxLCDTech_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbxLCDTech.CheckedChanged
        ' Checking the box shows the password field with an empty value. Unchecking it clears the
        ' text but leaves the field visible.
        If cbxLCDTech.Checked Then
            lblTechPWD.Visible = True
            txtTechPWD.Text = ""
            txtTechPWD.Visible = True
        Else
            txtTechPWD.Text = ""
        End If
    End Sub

    Private Sub btnActiveSet_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnActiveSet.Click
        ' SecondTimeTech is set before fileXML_AddTechName is called, so that call sees the flag
        ' already set.
        SecondTimeTech = True
        fileXML_AddTechName("")
    End Sub

    Private Sub cbxLCDTech_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cbxLCDTech.MouseClick
        ' The XML call only runs when the box is unchecked at the time of the click.
        If cbxLCDTech.Checked = False Then
            fileXML_AddTechName("")
        End If
    End Sub

    Private Sub clbSetupFlag_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles clbSetupFlag.MouseLeave
        ' Leaving the flag list with the mouse is the point where the write button is checked
        ' again after the user has toggled flags.
        Check_Write_Button()
    End Sub

    Private Sub btnWhoIs_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnWhoIs.Click

        Disable_Enable_Input("Disable", "EXIT")
        Clear_Form("Test")
        Panel1.Enabled = False
        txtPort.Enabled = False

        ' The stored address and the current port are copied into BacTest before sending, so each
        ' Who-Is uses the latest port entry.
        BacTest.IP.Text = strAddrIP
        BacTest.PortNum.Text = txtPort.Text

        Dim bln_WhoIsGlobal As Boolean
        Dim bln_WhoIsSadr As Boolean
        Dim bln_WhoIsDadr As Boolean

        ' The flag is set if either test is true. An indeterminate checkbox also counts, because
        ' its Checked property is True.
        If cbxWhoGlobal.CheckState = CheckState.Checked Or cbxWhoGlobal.Checked = True Then
            bln_WhoIsGlobal = True
        Else
            bln_WhoIsGlobal = False
        End If
        If USEDADR.CheckState = CheckState.Checked Or USEDADR.Checked = True Then
            bln_WhoIsDadr = True
        Else
            bln_WhoIsDadr = False
        End If
        If UseSADR.CheckState = CheckState.Checked Or UseSADR.Checked = True Then
            bln_WhoIsSadr = True
        Else
            bln_WhoIsSadr = False
        End If

        Call BacTest.sendWhoIs(bln_WhoIsGlobal, bln_WhoIsDadr, bln_WhoIsSadr)

        ' Only a non-empty vendor ID is looked up. An empty one leaves lblVendorName unchanged.
        If lblVendorID.Text <> "" Then
            lblVendorName.Text = nameVendorID(lblVendorID.Text)
        End If

        Disable_Enable_Input("Enable", "EXIT")

    End Sub

    ''' <summary>
    ''' Finds a vendor name by reading the saved vendor table, line by line, from the working
    ''' directory. The ID is wrapped as &lt;td&gt;ID&lt;/td&gt; and compared with whole lines, and
    ''' the line after the first match is taken as the name cell. It returns "Not Match" when no
    ''' line matches, and the "MISSING" message when any exception occurs, for example when the file
    ''' cannot be opened.
    ''' </summary>
    Public Function nameVendorID(ByVal Istr As String) As String

        Dim strRtrn As String = "Not Match"

        Try

            ' Get whats in Word
            Istr = "<td>" + Istr + "</td>"
            ' Run file search by looking for Word
            Dim objFile As New StreamReader("BACnet Vendor IDs.htm")
            Dim S As String = objFile.ReadLine
            ' In VB a Nothing string equals "", so the loop stops at end of file as well as at the
            ' first blank line. A match sets S to "" to end the loop.
            While S <> ""
                If S = Istr Then
                    strRtrn = objFile.ReadLine ' get the line where word found   
                    S = ""
                Else
                    S = objFile.ReadLine
                End If
            End While
            objFile.Close()

            'Clean up Remove the html tags around the name
            If strRtrn <> "Not Match" And strRtrn.Length > 9 Then
                ' This drops the first four characters and the last five. Example: "<td>A</td>"
                ' has length 10, so Substring(4, 1) gives "A". The length check needs at least one
                ' character between the tags.
                strRtrn = strRtrn.Substring(4, strRtrn.Length - 9)
            End If

            'Clean up Remove all middle html before & sign
            Dim i As Integer = 0
            Dim endi As Integer = 0
            ' endi is the last start index for a five-character window. A string shorter than five
            ' characters makes endi negative, so the loop is skipped.
            endi = strRtrn.Length - 5
            Do While i <= endi
                Select Case strRtrn.Substring(i, 5)
                    Case "&amp;" ' & sign
                        ' This keeps the "&" and drops the four characters after it. Example:
                        ' "A&amp;B" becomes "A&B". endi is recalculated because the string got
                        ' shorter.
                        Istr = strRtrn.Substring(0, i + 1) + strRtrn.Substring(i + 5)
                        strRtrn = Istr
                        endi = strRtrn.Length - 5
                End Select
                i = i + 1
            Loop

            ' A normal run returns here. The return after the Try block is reached only after the
            ' Catch has set the error text.
            Return strRtrn

        Catch ex As Exception
            strRtrn = "BACnet Vendor IDs.htm MISSING"
        End Try

        Return strRtrn

    End Function

    Private Sub cbxWhoGlobal_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbxWhoGlobal.CheckedChanged

        ' A global Who-Is needs no device number, so the number entry is disabled while this box
        ' is checked.
        If cbxWhoGlobal.Checked Then
            lblWhoDevNo.Enabled = False
            txtWhoDevNo.Enabled = False
        Else
            lblWhoDevNo.Enabled = True
            txtWhoDevNo.Enabled = True
        End If

    End Sub

    Private Sub txtWhoDevNo_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtWhoDevNo.LostFocus
        ' The device number reaches BacTest only when the box loses focus, so a value still being
        ' typed has not been applied yet.
        BacTest.DeviceNumber.Text = txtWhoDevNo.Text
    End Sub

    Private Sub cbxScanOutput_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbxScanOutput.CheckedChanged
        ' Checking the box restores the last file name the user typed, kept in txtHistObjectList.
        ' Unchecking disables the box before setting the default name, so TextChanged does not
        ' copy that default into the history.
        If cbxScanOutput.Checked Then
            txtObjectList.Text = txtHistObjectList.Text
            txtObjectList.Enabled = True
        Else
            txtObjectList.Enabled = False
            txtObjectList.Text = "BACnetObjectList.csv"
        End If
    End Sub

    ''' <summary>
    ''' Clears the selection display and the object list, then runs BacTest's scan. NotBacnet is
    ''' passed through to that scan, and when it is True the edit grid is cleared as well. Input is
    ''' disabled for the whole scan.
    ''' </summary>
    Private Sub ScanTheObjects(Optional ByVal NotBacnet As Boolean = False)
        Call Disable_Enable_Input("Disable", "EXIT")
        'clean up form
        txtObjectID.Text = ""
        lblBOPselected.Text = ""
        txtStatusDisplay.Text = "Not Selected"
        txtStatusDisplay.Visible = True
        txtObjCount.Text = "0"

        If NotBacnet = True Then
            objEditLV.Rows.Clear() ' clean up edit box
        End If

        btnStatusON.Visible = False
        btnStatusOFF.Visible = False
        btnStatusUpdate.Visible = False

        'clean up listview
        For Each item As ListViewItem In lvwObjectBACnet.Items
            item.Remove()
        Next

        'start scanning
        Call BacTest.scanBACnetObject(NotBacnet, 0, False, Nothing)

        ' bring back all a used pointers
        If lvwObjectBACnet.Items.Count <> 0 Then
            lvwObjectBACnet.Enabled = True
            btnUploadObjects.Enabled = True
        Else
            lvwObjectBACnet.Enabled = False
            btnUploadObjects.Enabled = True
        End If

        txtCommStatus.Text = ""
        Me.Refresh()

        Call Disable_Enable_Input("Enable", "EXIT")
    End Sub

    Private Sub btnReadScan_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnReadScan.Click
        Call ScanTheObjects()
    End Sub

    Private Sub lblVendorID_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblVendorID.TextChanged

        ' activate scan button
        If lblVendorID.Text <> "" Then
            btnReadScan.Enabled = True
            cbxScanOutput.Enabled = True
        Else
            btnReadScan.Enabled = False
            lvwObjectBACnet.Enabled = False
            cbxScanOutput.Enabled = False
        End If

    End Sub

    Private Sub txtObjectList_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles txtObjectList.MouseDoubleClick
        ' Only the dialog is opened here. Its result is not read in this handler.
        ofdObjectList.ShowDialog()
    End Sub

    Private Sub txtObjectList_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtObjectList.TextChanged
        ' update ghost text
        If txtObjectList.Enabled = True Then
            txtHistObjectList.Text = txtObjectList.Text
        End If

        'activate read back object into edit boxes

        If txtObjectList.Text = "" Or txtObjectList.Text = " " Then
            btnReadScan.Enabled = False
        Else
            btnReadScan.Enabled = True
        End If
    End Sub

#Region "Object View"
    Private Sub lvwObjectBACnet_DrawColumnHeader(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DrawListViewColumnHeaderEventArgs) Handles lvwObjectBACnet.DrawColumnHeader
        Dim g As Graphics = e.Graphics
        ' The header text is drawn in TabCol, 2 pixels in from the top-left corner. The brush is
        ' disposed after each header.
        Dim brBrush As New SolidBrush(TabCol) 'setup brush color
        brBrush.Color = TabCol
        g.DrawString(e.Header.Text, e.Font, brBrush, e.Bounds.X + 2, e.Bounds.Y + 2)
        brBrush.Dispose()
    End Sub

    Private Sub lvwObjectBACnet_DrawItem(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DrawListViewItemEventArgs) Handles lvwObjectBACnet.DrawItem
        e.DrawBackground()
        ' DrawDefault = True makes the list view draw the item itself after this handler.
        e.DrawDefault = True
        e.DrawText()
    End Sub

    Private Sub lvwObjectBACnet_DrawSubItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawListViewSubItemEventArgs) Handles lvwObjectBACnet.DrawSubItem
        e.DrawBackground()
        e.DrawDefault = True
        e.DrawText()
    End Sub

    ''' <summary>
    ''' Reads the selected row's first column as "ID (type)". Example: "0x1A (Binary Output)" splits
    ''' at "(" into "0x1A " and "Binary Output)". "0x" is found, so the first two characters are
    ''' dropped and the rest is trimmed, giving "1A". The label gets "Binary Output ".
    ''' </summary>
    Private Sub lvwObjectBACnet_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lvwObjectBACnet.MouseUp
        Dim aryPntrn() As String ' pointer to array
        Dim strTemp As String = "ERROR."
        Dim objItem As ListView.SelectedListViewItemCollection
        objItem = lvwObjectBACnet.SelectedItems

        If objItem.Count <> 0 Then

            Dim strBuf As String
            strBuf = objItem(0).SubItems(0).Text

            aryPntrn = strBuf.Split("(")

            Dim elocation As Integer = InStr(aryPntrn(0), "0x")
            If elocation <> 0 Then
                txtObjectID.Text = Trim(Strings.Right(aryPntrn(0), aryPntrn(0).Length - 2))
            Else
                txtObjectID.Text = Trim(aryPntrn(0))
            End If
            lblBOPselected.Text = aryPntrn(1).Replace(")", " ")

        Else
            ' With no selection, "ERROR." is split on "." so that aryPntrn(0) becomes "ERROR". The
            ' check below then resets the display.
            aryPntrn = strTemp.Split(".")
        End If

        ' clean up the textbox
        If aryPntrn(0) = "ERROR" Then
            txtObjectID.Text = ""
            txtStatusDisplay.Text = "Not Selected"
            btnStatusON.Visible = False
            btnStatusOFF.Visible = False
            btnStatusUpdate.Visible = False
        Else
            ' A valid selection triggers BacTest's read, with this form's name passed as the
            ' caller.
            BacTest.DoTheRead("frm_Config")
        End If

    End Sub
#End Region

#Region "Change Value BO/BV"
    Private Sub btnStatusON_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnStatusON.Click
        Call Disable_Enable_Input("Disable", "EXIT")
        ' ON writes 1 as a binary value. OFF below writes 0 through the same path.
        writePropertyRequest(1, "B")
        Call Disable_Enable_Input("Enable", "EXIT")
    End Sub

    Private Sub btnStatusOFF_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnStatusOFF.Click
        Call Disable_Enable_Input("Disable", "EXIT")
        writePropertyRequest(0, "B")
        Call Disable_Enable_Input("Enable", "EXIT")
    End Sub

    Private Sub btnStatusUpdate_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnStatusUpdate.Click 'Only occurs for AO, AV
        Call Disable_Enable_Input("Disable", "EXIT")
        ' Val parses the leading number of the text. Example: "12.5abc" gives 12.5, and text with
        ' no leading digits gives 0.
        writePropertyRequest(Val(Me.txtStatusDisplay.Text), "A")
        Call Disable_Enable_Input("Enable", "EXIT")
    End Sub

    ''' <summary>
    ''' Builds a write request for the selected object and sends it with a 2000 ms wait. The reply
    ''' is shown and parsed only if GotApplicationFlag is False afterwards, and the object is then
    ''' read again to refresh the display. Both type branches call AssembleWriteProperty the same
    ''' way, and any other bacType leaves AppString empty. txtObjType must hold an integer, or
    ''' Convert.ToInt64 throws.
    ''' </summary>
    Private Sub writePropertyRequest(ByVal strValue As Single, ByVal bacType As Char)
        Dim AppString As String = ""

        Dim StatusFlag As Boolean = False

        Select Case bacType
            Case "A" 'AV, AO, ADC
                AppString = AssembleWriteProperty(txtObjectID.Text, strValue, Convert.ToInt64(txtObjType.Text), 8, StatusFlag)

            Case "B" 'BV, BO
                AppString = AssembleWriteProperty(txtObjectID.Text, strValue, Convert.ToInt64(txtObjType.Text), 8, StatusFlag)

        End Select

        txtCommStatus.ForeColor = Color.Green
        txtCommStatus.Text = "Sending Data - "
        Me.Refresh()
        displaySend(OutBufString)
        Call SendAndWait_config(AppString, 2, 2000) '2 sec
        If GotApplicationFlag = False Then
            txtCommStatus.ForeColor = Color.Green
            txtCommStatus.Text = "Data Received"
            Me.Refresh()
            displayRecieve(ProxyApplicationString)
            BacTest.GetBacnetString(ProxyApplicationString, True)

        End If
        ' The read back runs even when no reply was parsed, as long as an object is selected.
        If txtObjectID.Text <> "" Then
            BacTest.DoTheRead("frm_Config")
        End If
    End Sub
#End Region

#Region "Text"
    Private Sub btnAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAbout.Click
        ' The selection properties apply to the next appended text. So the title takes the centred
        ' blue title style, and the lines after it are left-aligned and black.
        rtbText.Clear()
        rtbText.SelectionAlignment = HorizontalAlignment.Center
        rtbText.SelectionColor = Color.Blue
        rtbText.SelectionFont = fontTitle
        rtbText.AppendText("Northwind Systems" & vbCrLf)
        rtbText.AppendText(vbCrLf & vbCrLf)
        rtbText.SelectionAlignment = HorizontalAlignment.Left
        rtbText.SelectionColor = Color.Black
        rtbText.AppendText("BACnet Configurator -- Version 1.0" & vbCrLf)
        rtbText.AppendText("Last Update: 11/10/2010" & vbCrLf)
        rtbText.AppendText("Software Created by: Alex Doe & Sam Roe" & vbCrLf)
        rtbText.AppendText(vbCrLf)
        rtbText.AppendText("BACnet Vendor ID from:" & vbCrLf)
        rtbText.AppendText("http://www.bacnet.org/VendorID/BACnet%20Vendor%20IDs.htm" & vbCrLf)
        rtbText.AppendText("File SaveAs BACnet Vendor IDs.htm" & vbCrLf)
    End Sub

    Private Sub Button1_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        rtbText.Clear()
        rtbText.SelectionAlignment = HorizontalAlignment.Center
        rtbText.SelectionColor = Color.Blue
        rtbText.SelectionFont = fontTitle
        rtbText.AppendText("Northwind Systems")
        rtbText.AppendText(vbCrLf)
        rtbText.AppendText("BACnet Configurator -- Version 1.0")
        rtbText.AppendText(vbCrLf)
        rtbText.AppendText(vbCrLf & vbCrLf)
        rtbText.SelectionAlignment = HorizontalAlignment.Left
        rtbText.SelectionColor = Color.Black
        ' fontBody is set here so the notes below are not drawn in the title font that was set
        ' above.
        rtbText.SelectionFont = fontBody
        rtbText.AppendText("This configurator support GARBETIA Link-2-BACnet-IP card.  However, " & _
                           "it is recommended to upgrade any Link-2-BACnet-IP card that is " & _
                           "Version 8 and below to the latest version available.  Below we " & _
                           "listed a few compatiability issues with some older Version.")
        rtbText.AppendText(vbCrLf)
        rtbText.AppendText(vbCrLf)
        rtbText.AppendText(" *** RESET button only support Link-2-BACnet-IP card Version 9.3 and later.")
        rtbText.AppendText(vbCrLf)
        rtbText.AppendText(" *** EDIT Link-2-BACnet configuration is not supported for Version lower than 8")
        rtbText.AppendText(vbCrLf)
        rtbText.AppendText(" *** Supress of certain object creation is only supported for" & _
                           " Version 9.3 and later, a card reset is require in order for" & _
                           " the new setting to take place.")
        rtbText.AppendText(vbCrLf)
        rtbText.AppendText(" *** If by any chance, a Version 7.7 and after receive connect" & _
                           " command for Pre-7.7 and Vice versa , a hardware RESET will be" & _
                           " require to bring the card back online.")
        rtbText.AppendText(vbCrLf)
    End Sub

#End Region

#Region "Force List"
    ''' <summary>
    ''' After a Yes answer, scanning in the card is turned off first, and a failure there aborts
    ''' everything. The card is then reset, local lists are cleared, a rebuild command is sent with
    ''' a 20 second wait, and the outcome is reported. The Finally block always tries to turn
    ''' scanning back on, whether the steps succeeded or threw.
    ''' </summary>
    Private Sub btnForceListBuild_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnForceListBuild.Click
        Dim StrRtrn As MsgBoxResult
        Dim Message As String

        Message = "THIS WILL FORCE THE CARD TO TOTALLY OVERWRITE ITS CURRENT OBJECT LIST!" & vbCrLf & vbCrLf
        Message += "Are you sure you want to Force Object List Rebuild? (Y/N)"

        StrRtrn = MsgBox(Message, vbYesNo, "Force Object Rebuild?")
        If StrRtrn = vbYes Then
            If SetBacnetScanMode(False) = True Then
                Try
                    Me.Cursor = Cursors.WaitCursor

                    ' Build the Bacnet objects
                    'Needed to reset so we apply display, supress properly
                    resetBACnet("")
                    ' All three local lists are cleared so that no objects from before the rebuild
                    ' stay on screen.
                    BacnetObjectList.Clear()
                    lvwObjectBACnet.Items.Clear()
                    objEditLV.Rows.Clear()
                    lblProgBarDesc.Text = "Building New Object List"
                    lblProgBarDesc.Visible = True
                    ProgressBar1.Style = ProgressBarStyle.Marquee
                    ProgressBar1.Visible = True
                    ' This flag makes MyTabClick reset the card if the user leaves for a tab other
                    ' than the object list.
                    ForcedRebuildWithoutUpload = True

                    'build the BACnet Command to read back ALL objects
                    Dim AppString As String = ""
                    Call ClearBuffer(0, 100) 'clean up the console screen
                    Call FormEdit()
                    ' The fixed command string is added to the buffer only when pre-7.7 mode is
                    ' off.
                    If cbxPreVersion.Checked = False Then 'Not Applicable to Pre7.7
                        PlaceIntoBuffer(0, "35202020202020202020202020202020202020202020202020202020202020202020202020202020202020202020202020200D", 0, 0)
                    End If
                    ' Each buffered byte up to OutBufPtr becomes one character through Chr, which
                    ' gives the string that SendAndWait_config sends.
                    For p As Integer = 0 To OutBufPtr - 1 Step 1
                        AppString = AppString & Chr(OutBuf(p))
                    Next
                    displaySend(OutBufString)

                    Call SendAndWait_config(AppString, 1, 20000) 'set to 20 seconds
                    ' When SendApplicationTimerFlag is True, a message appears only if the reply
                    ' contains "BAD COMM". When it is False, the timeout message is shown.
                    If SendApplicationTimerFlag = True Then 'Mystery Error
                        If InStr(ProxyApplicationString, "BAD COMM") Then
                            Dim strError As String = "The Bacnet Card does not appear to be communicating with the GR2400 hardware" & vbCrLf
                            strError += "It IS communicating with this software. Please check the GR2400 hardware."
                            MsgBox(strError, MsgBoxStyle.OkOnly, "Error")
                        End If
                    Else 'timed out on scan so let the user know...what the?
                        Dim strError As String = "Timed out waiting for a response. Please check the connection" & vbCrLf
                        strError += "from this computer to the Bacnet Card."
                        MsgBox(strError, MsgBoxStyle.OkOnly, "Error")
                    End If

                    ProgressBar1.Visible = False
                    lblProgBarDesc.Visible = False
                    'Upload into object editor.
                    If GotApplicationFlag = False Then
                        btnScanObjects.Enabled = True
                        ScanTheObjects(True)
                    End If

                Catch ex As Exception
                    MsgBox(ex.ToString, MsgBoxStyle.OkOnly, "Error")
                Finally
                    If SetBacnetScanMode(True) = False Then
                        Dim strError As String = "Failed to Re-Enable Object Scanning in Card" & vbCrLf
                        strError += "If necessary, Re-Initialize Card"
                        MsgBox(strError, MsgBoxStyle.OkOnly, "Error")
                    End If
                    Me.Cursor = Cursors.Default
                End Try
            Else
                Dim strError As String = "Failed to Disable Object Scanning in Card" & vbCrLf
                strError += "Aborting Upload. If necessary, Re-Initialize Card"
                MsgBox(strError, MsgBoxStyle.OkOnly, "Error")
            End If
        End If
    End Sub

#End Region

#Region "EXTRA TAB"
    ''' <summary>
    ''' Tab captions are drawn in TabCol, 2 pixels in from the tab's corner.
    ''' </summary>
    Private Sub tabNetwork_DrawItem(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles tabNetwork.DrawItem
        Dim g As Graphics = e.Graphics
        Dim brBrush As New SolidBrush(TabCol) 'setup brush color
        brBrush.Color = TabCol
        g.DrawString(tabNetwork.TabPages(e.Index).Text, e.Font, brBrush, e.Bounds.X + 2, e.Bounds.Y + 2)
        brBrush.Dispose()
    End Sub

    Private Sub MyTabClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabNetwork.SelectedIndexChanged
        Dim strTabName As String
        Dim tabCtrl As TabControl = CType(sender, TabControl)
        Dim selPage As TabPage = tabCtrl.TabPages(tabCtrl.SelectedIndex)
        strTabName = selPage.Name
        ' On the object list tab, uploading is allowed only when objEditLV has at least two rows.
        If strTabName = "tabObjectList" Then
            If objEditLV.Rows.Count < 2 Then
                btnUploadObjects.Enabled = False
            Else
                btnUploadObjects.Enabled = True
            End If
        ElseIf ForcedRebuildWithoutUpload Then
            resetBACnet("")
            ForcedRebuildWithoutUpload = False
        End If
    End Sub
#End Region

End Class
