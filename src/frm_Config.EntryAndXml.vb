' Turns the form's entries into hex payloads for a device write, checks address and port entry,
' shows sent and received traffic as a hex and text dump, and keeps a small XML settings file.
' Each send function first makes a string of characters, then emits each character's code as two
' lowercase hex digits, so the output is always twice the length of that string. Text box fore
' colours act as validity flags: the TextChanged handlers set them, and Check_IP_Connect and
' Check_Write_Button read them. The XML file has a root with Tech_Name, Port and Last_IP children
' in that order; createXMLnew writes it, the update routines rewrite children by position, and
' loadXMLSetting reads them by name.
Imports System.Threading 'for thread
Imports System.IO.Ports 'for serialPort
Imports System.IO 'for input/output
Imports System.Xml 'for xml file processing
Imports System.Runtime.InteropServices
Imports Microsoft.Win32
Partial Public Class frm_Config
    Inherits System.Windows.Forms.Form

#Region "Setting Processing Code"
    ''' <summary>
    ''' Parses the decimal text, writes it as 8 uppercase hex digits, then outputs each digit's
    ''' character code in hex, 16 characters in all. For example "100" gives 64 hex, padded to
    ''' "00000064", sent as "3030303030303634". Empty or non-numeric text makes Convert.ToInt32
    ''' throw.
    ''' </summary>
    Public Function sendDeviceNumber(ByVal IsString As String) As String
        Dim sum As Integer
        Dim strReturn As String = ""

        ' The same variable serves as the parsed value here and as the loop counter below.
        sum = Convert.ToInt32(IsString)
        IsString = Convert.ToString(sum, 16).ToUpper
        IsString = IsString.PadLeft(8, "0"c)

        For sum = 0 To 7  'each byte in string
            Dim j As Char
            j = IsString.Substring(sum, 1)
            strReturn = strReturn & Asc(j).ToString("x2") 'convert each byte to hex and add to send 
        Next
        Return strReturn

    End Function

    ''' <summary>
    ''' Encodes the same way as sendDeviceNumber: 8 hex digits of the parsed value, each sent as its
    ''' two-digit character code.
    ''' </summary>
    Public Function sendBOP(ByVal IsString As String) As String
        Dim sum As Integer
        Dim strReturn As String = ""

        sum = Convert.ToInt32(IsString)
        IsString = Convert.ToString(sum, 16).ToUpper
        IsString = IsString.PadLeft(8, "0"c)

        For sum = 0 To 7  'each byte in string
            Dim j As Char
            j = IsString.Substring(sum, 1)
            strReturn = strReturn & Asc(j).ToString("x2") 'convert each byte to hex and add to send 
        Next
        Return strReturn

    End Function

    ''' <summary>
    ''' Output is always 48 hex characters: shorter names are padded with spaces to 24 characters,
    ''' and only the first 24 characters of longer names are encoded.
    ''' </summary>
    Public Function sendDeviceName(ByVal IsString As String) As String
        Dim sum As Integer
        Dim strReturn As String = ""
        Dim j As Char

        IsString = IsString.PadRight(24, " "c)
        For sum = 0 To 23  'each byte in string
            j = IsString.Substring(sum, 1)
            strReturn = strReturn & Asc(j).ToString("x2") 'convert each byte to hex and add to send 
        Next
        Return strReturn

    End Function

    Public Function sendReturnIP(ByVal IsString As String) As String
        Dim sum, j As Integer
        Dim strReturn As String = ""
        Dim c As Char
        ' With the return address switched off, the field is sent as eight '0' characters, which
        ' is "3030303030303030".
        If cbxReturnIP.Checked = False Then 'not checked
            IsString = "00000000"
        Else
            ' Expects four dotted parts; fewer parts raise an index error inside the loop.
            Dim IsArr() As String = IsString.Split("."c)
            Dim k As String
            IsString = ""
            For sum = 0 To 3
                j = Convert.ToInt16(IsArr(sum))
                k = Convert.ToString(j, 16).ToUpper
                k = k.PadLeft(2, "0"c)
                IsString = IsString & k
            Next
        End If
        For sum = 0 To 7  'each byte in string
            c = IsString.Substring(sum, 1)
            strReturn = strReturn & Asc(c).ToString("x2") 'convert each byte to hex and add to send 
        Next
        Return strReturn

    End Function

    ''' <summary>
    ''' Reads the setup bits from the checked list, asks before changing a card value that differs,
    ''' puts the list back in line with the final value, and returns it as two hex digits sent as
    ''' character codes.
    ''' </summary>
    Public Function sendSetting() As String
        Dim sum As Integer
        Dim strReturn As String = ""
        Dim setup_flag As Integer = 0
        ' Each checked index i adds 2^i. For example, with items 0 and 3 checked, the flag is 1 +
        ' 8 = 9.
        For sum = 0 To clbSetupFlag.CheckedItems.Count - 1
            setup_flag = setup_flag + (2 ^ clbSetupFlag.CheckedIndices(sum))
        Next
        ' txtCardSetupFlag holds the value the card last reported. A mismatch is written only
        ' after the user agrees, because the card has to be reset to rebuild its object list.
        If txtCardSetupFlag.Text <> setup_flag.ToString Then
            Dim result As DialogResult = System.Windows.Forms.MessageBox.Show("Different setting has been detected, a card RESET is required in order to create correct object list.  Hit OK will proceed to change and RESET, hit Cancel will leave setting unchange.", "RESET Card?", MessageBoxButtons.OKCancel)
            If result = System.Windows.Forms.DialogResult.OK Then
                btnReset.Text = "Auto Reset"
                txtCardSetupFlag.Text = setup_flag.ToString
            ElseIf result = System.Windows.Forms.DialogResult.Cancel Then
                ' Cancel, which is also what closing the dialog returns, goes back to the stored
                ' card value, so the boxes below are reset to match it.
                setup_flag = CInt(Val(txtCardSetupFlag.Text))
            End If
        End If
        ' Keeps the first six list items in step with the bits that will be sent.
        For sum = 0 To 5
            If (setup_flag And 2 ^ sum) <> 0 Then 'flag is not zero
                clbSetupFlag.SetItemChecked(sum, True)
            Else
                clbSetupFlag.SetItemChecked(sum, False)
            End If
        Next
        ' The flag becomes two uppercase hex digits, then four output characters. For example 9
        ' becomes "09", sent as "3039".
        Dim strFlag As String = Convert.ToString(setup_flag, 16).ToUpper
        strFlag = strFlag.PadLeft(2, "0"c)
        Dim c As Char
        For sum = 0 To 1
            c = strFlag.Substring(sum, 1)
            strReturn = strReturn & Asc(c).ToString("x2") 'convert each byte to hex and add to send 
        Next
        Return strReturn
    End Function


#End Region

    ''' <summary>
    ''' Checking fills the four return-address boxes from the last known return address, or from the
    ''' current target address when none is known. Setting their text fires their TextChanged
    ''' handlers.
    ''' </summary>
    Private Sub cbxReturnIP_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbxReturnIP.CheckedChanged
        If cbxReturnIP.Checked Then  '======  checked ================
            Panel2.Enabled = True
            ' Falls back to strAddrIP, the address published by Check_IP_Connect.
            If txtLastReturnIP.Text = "" Then 'empty
                txtLastReturnIP.Text = strAddrIP
            End If
            ' The address must have four dotted parts, or the assignments below raise an index
            ' error.
            Dim strIP() As String = txtLastReturnIP.Text.Split("."c)
            txtRetIP_1.Text = strIP(0)
            txtRetIP_2.Text = strIP(1)
            txtRetIP_3.Text = strIP(2)
            txtRetIP_4.Text = strIP(3)
        Else  '============  NOT checked ==========
            ' Emptying the boxes lets Check_Write_Button join them into "...", which it treats as
            ' no return address.
            Panel2.Enabled = False
            txtRetIP_1.Text = ""
            txtRetIP_2.Text = ""
            txtRetIP_3.Text = ""
            txtRetIP_4.Text = ""
        End If
    End Sub

#Region "Component: SerialPort"
    ''' <summary>
    ''' Dumps an outgoing hex string two characters per byte, in red. Hex goes to txtRecHex, and the
    ''' matching readable character goes to txtRecDec. Expects an even-length hex string, because
    ''' each step reads two characters.
    ''' </summary>
    Public Sub displaySend(ByVal strSend As String)
        Dim i As Integer
        Dim iCount As Integer = 0
        Dim iDec As Integer = 0
        ' One character of this readable text is shown per byte while any remain; after that, only
        ' the hex column keeps growing.
        Dim hDM As String = GetReadableCharacterFromHex(strSend)

        txtCommStatus.Visible = True
        txtCommStatus.ForeColor = Color.Green
        txtCommStatus.Text = "Sending DATA"
        Refresh()

        ' The For step and the extra increment at the end together advance i by 2, one byte per
        ' pass.
        For i = 0 To Len(strSend) - 1
            txtRecHex.SelectionColor = Color.Red
            txtRecDec.SelectionColor = Color.Red
            ' Lets the form repaint during long dumps; the selection colour set above applies to
            ' the text appended next.
            Application.DoEvents()
            txtRecHex.AppendText(strSend.Substring(i, 2) + " ")
            If iCount < Len(hDM) Then
                ' Line-breaking characters are shown as '#', so they cannot break the 16-per-row
                ' layout of the text column.
                If hDM.Substring(iCount, 1) = vbCr Or hDM.Substring(iCount, 1) = vbFormFeed Or hDM.Substring(iCount, 1) = vbVerticalTab Or hDM.Substring(iCount, 1) = vbLf Then
                    txtRecDec.AppendText("#")
                Else
                    txtRecDec.AppendText(hDM.Substring(iCount, 1))
                End If
                iCount = iCount + 1
            End If
            ' iDec counts bytes in the row: after 8 a wide gap is added, and after 16 a new line
            ' starts. For example, byte 17 begins row two.
            i = i + 1
            iDec = iDec + 1
            ' The hex and text panes get the same separators, so rows line up between them.
            If iDec = 16 Then
                iDec = 0
                txtRecHex.AppendText(vbCrLf)
                txtRecDec.AppendText(vbCrLf)
            ElseIf iDec = 8 Then
                txtRecHex.AppendText("    ")
                txtRecDec.AppendText("    ")
            End If
        Next
        txtRecHex.AppendText(vbCrLf)
        txtRecDec.AppendText(vbCrLf)
    End Sub

    ''' <summary>
    ''' Mirror of displaySend for incoming data, shown in green: strReceive holds the raw
    ''' characters, and dispRec holds their hex form, read two characters per byte.
    ''' </summary>
    Public Sub displayRecieve(ByVal strReceive As String)
        Dim i As Integer
        Dim iCount As Integer = 0
        Dim iDec As Integer = 0
        Dim dispRec As String = GetReadableHexString(strReceive)

        txtCommStatus.Visible = True
        txtCommStatus.ForeColor = Color.Red
        txtCommStatus.Text = "Receiving DATA"
        Refresh()

        ' Loops over the hex string, not the raw string; the raw column stops adding characters
        ' once strReceive is used up.
        For i = 0 To Len(dispRec) - 1
            txtRecHex.SelectionColor = Color.Green
            txtRecDec.SelectionColor = Color.Green
            txtRecHex.AppendText(dispRec.Substring(i, 2) + " ")
            ' Control line characters are replaced with '#' here too, keeping the text column's
            ' rows aligned with the hex column.
            If iCount < Len(strReceive) Then
                If strReceive.Substring(iCount, 1) = vbCr Or strReceive.Substring(iCount, 1) = vbFormFeed Or strReceive.Substring(iCount, 1) = vbVerticalTab Or strReceive.Substring(iCount, 1) = vbLf Then
                    txtRecDec.AppendText("#")
                Else
                    txtRecDec.AppendText(strReceive.Substring(iCount, 1))
                End If
                iCount = iCount + 1
            End If
            i = i + 1
            iDec = iDec + 1
            If iDec = 16 Then
                iDec = 0
                txtRecHex.AppendText(vbCrLf)
                txtRecDec.AppendText(vbCrLf)
            ElseIf iDec = 8 Then
                txtRecHex.AppendText("    ")
                txtRecDec.AppendText("    ")
            End If
        Next
        txtRecHex.AppendText(vbCrLf)
        txtRecDec.AppendText(vbCrLf)
    End Sub

#End Region

#Region "Textbox Change Input"

    ''' <summary>
    ''' Only digits are typed while the box is not red, so a value already over 255 accepts no more
    ''' digits until some are deleted.
    ''' </summary>
    Private Sub txtIP_1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtIP_1.KeyPress
        ' Codes 48 to 57 are the digits '0' to '9'.
        If (Asc(e.KeyChar) < 48 Or Asc(e.KeyChar) > 57) Or txtIP_1.ForeColor = Color.Red Then 'Letter or bigger than 255
            e.Handled = True
        End If
        ' A period is never inserted; it moves focus to the next octet box, like typing a dotted
        ' address.
        If Asc(e.KeyChar) = 46 Then 'if period then go next
            e.Handled = True
            txtIP_2.Focus()
        End If
        ' Runs last so backspace (8) and delete (127) are allowed even when the first test
        ' rejected them.
        If Asc(e.KeyChar) = 8 Or Asc(e.KeyChar) = 127 Then
            e.Handled = False
        End If
    End Sub

    ''' <summary>
    ''' Colour is the validity state: green for 0 to 255, red when out of range, yellow when empty.
    ''' Check_IP_Connect reads it afterwards.
    ''' </summary>
    Private Sub txtIP_1_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtIP_1.TextChanged
        If txtIP_1.Text <> "" Then
            ' Only digits can be typed, so values below 0 cannot occur.
            If Convert.ToInt16(txtIP_1.Text) > 255 Or Convert.ToInt16(txtIP_1.Text) < 0 Then
                txtIP_1.ForeColor = Color.Red
            Else
                txtIP_1.ForeColor = Color.Green
            End If
        Else
            txtIP_1.ForeColor = Color.Yellow
        End If
        Check_IP_Connect()
    End Sub

    ''' <summary>
    ''' Same rules as the first octet box; in addition, backspace in an empty box moves focus back
    ''' to the previous box.
    ''' </summary>
    Private Sub txtIP_2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtIP_2.KeyPress
        If (Asc(e.KeyChar) < 48 Or Asc(e.KeyChar) > 57) Or txtIP_2.ForeColor = Color.Red Then 'Letter or bigger than 255
            e.Handled = True
        End If
        If Asc(e.KeyChar) = 46 Then 'if period then go next
            e.Handled = True
            txtIP_3.Focus()
        End If
        If Asc(e.KeyChar) = 8 Or Asc(e.KeyChar) = 127 Then 'backspace key then back one
            e.Handled = False
            ' The key is still passed on, but it lands in an empty box, so nothing is deleted
            ' here.
            If txtIP_2.Text = "" Then txtIP_1.Focus()
        End If
    End Sub

    Private Sub txtIP_2_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtIP_2.TextChanged
        If txtIP_2.Text <> "" Then
            If Convert.ToInt16(txtIP_2.Text) > 255 Or Convert.ToInt16(txtIP_2.Text) < 0 Then
                txtIP_2.ForeColor = Color.Red
            Else
                txtIP_2.ForeColor = Color.Green
            End If
        Else
            txtIP_2.ForeColor = Color.Yellow
        End If
        Check_IP_Connect()
    End Sub

    Private Sub txtIP_3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtIP_3.KeyPress
        If (Asc(e.KeyChar) < 48 Or Asc(e.KeyChar) > 57) Or txtIP_3.ForeColor = Color.Red Then 'Letter or bigger than 255
            e.Handled = True
        End If
        If Asc(e.KeyChar) = 46 Then 'if period then go next
            e.Handled = True
            txtIP_4.Focus()
        End If
        If Asc(e.KeyChar) = 8 Or Asc(e.KeyChar) = 127 Then 'backspace key then back one
            e.Handled = False
            If txtIP_3.Text = "" Then txtIP_2.Focus()
        End If
    End Sub

    Private Sub txtIP_3_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtIP_3.TextChanged
        If txtIP_3.Text <> "" Then
            If Convert.ToInt16(txtIP_3.Text) > 255 Or Convert.ToInt16(txtIP_3.Text) < 0 Then
                txtIP_3.ForeColor = Color.Red
            Else
                txtIP_3.ForeColor = Color.Green
            End If
        Else
            txtIP_3.ForeColor = Color.Yellow
        End If
        Check_IP_Connect()
    End Sub

    Private Sub txtIP_4_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtIP_4.KeyPress
        If (Asc(e.KeyChar) < 48 Or Asc(e.KeyChar) > 57) Or txtIP_4.ForeColor = Color.Red Then 'Letter or bigger than 255
            e.Handled = True
        End If
        If Asc(e.KeyChar) = 46 Then 'if period then go next
            e.Handled = True
            txtPort.Focus()
        End If
        If Asc(e.KeyChar) = 8 Or Asc(e.KeyChar) = 127 Then 'backspace key then back one
            e.Handled = False
            If txtIP_4.Text = "" Then txtIP_3.Focus()
        End If
    End Sub

    Private Sub txtIP_4_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtIP_4.TextChanged
        If txtIP_4.Text <> "" Then
            If Convert.ToInt16(txtIP_4.Text) > 255 Or Convert.ToInt16(txtIP_4.Text) < 0 Then
                txtIP_4.ForeColor = Color.Red
            Else
                txtIP_4.ForeColor = Color.Green
            End If
        Else
            txtIP_4.ForeColor = Color.Yellow
        End If
        Check_IP_Connect()
    End Sub

    Private Sub txtPort_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtPort.KeyPress
        If (Asc(e.KeyChar) < 48 Or Asc(e.KeyChar) > 57) Or txtPort.ForeColor = Color.Red Then 'Letter or bigger than 65535
            e.Handled = True
        End If
        If Asc(e.KeyChar) = 46 Then 'if period then go next
            e.Handled = True
            btnReadBACnet.Focus()
        End If
        If Asc(e.KeyChar) = 8 Or Asc(e.KeyChar) = 127 Then 'backspace key then back one
            e.Handled = False
            If txtPort.Text = "" Then txtIP_4.Focus()
        End If
    End Sub

    ''' <summary>
    ''' The port is parsed as Int32 so that values up to 65535 fit, and it uses the same green, red
    ''' and yellow scheme as the octet boxes.
    ''' </summary>
    Private Sub txtPort_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPort.TextChanged
        If txtPort.Text <> "" Then
            ' For example "65536" turns red and blocks further digits until one is deleted.
            If Convert.ToInt32(txtPort.Text) > 65535 Or Convert.ToInt32(txtPort.Text) < 0 Then
                txtPort.ForeColor = Color.Red
            Else
                txtPort.ForeColor = Color.Green
            End If
        Else
            txtPort.ForeColor = Color.Yellow
        End If
        Check_IP_Connect()
    End Sub

    ''' <summary>
    ''' Called after every change to the four target-address boxes and the port box, so the read
    ''' buttons follow the current validity colours.
    ''' </summary>
    Private Sub Check_IP_Connect()
        ' All five must be green. Any empty (yellow) or out-of-range (red) box disables both
        ' buttons and leaves strAddrIP and strPort as they were.
        If txtPort.ForeColor = Color.Green And txtIP_4.ForeColor = Color.Green And txtIP_3.ForeColor = Color.Green And txtIP_2.ForeColor = Color.Green And txtIP_1.ForeColor = Color.Green Then
            btnReadBACnet.Enabled = True
            btnWhoIs.Enabled = True
            ' Publishes the target in shared fields that fileXML_AddIP writes to the file and
            ' cbxReturnIP_CheckedChanged uses as a fallback.
            strAddrIP = txtIP_1.Text + "." + txtIP_2.Text + "." + txtIP_3.Text + "." + txtIP_4.Text
            strPort = txtPort.Text
        Else
            btnReadBACnet.Enabled = False
            btnWhoIs.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Return-address boxes follow the same key rules as the target-address boxes, but they feed
    ''' Check_Write_Button instead of Check_IP_Connect.
    ''' </summary>
    Private Sub txtRetIP_1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtRetIP_1.KeyPress
        If (Asc(e.KeyChar) < 48 Or Asc(e.KeyChar) > 57) Or txtRetIP_1.ForeColor = Color.Red Then 'Letter or bigger than 255
            e.Handled = True
        End If
        If Asc(e.KeyChar) = 46 Then 'if period then go next
            e.Handled = True
            txtRetIP_2.Focus()
        End If
        If Asc(e.KeyChar) = 8 Or Asc(e.KeyChar) = 127 Then
            e.Handled = False
        End If
    End Sub

    ''' <summary>
    ''' Uses the same colour rules as the other octet boxes, then updates the write button.
    ''' </summary>
    Private Sub txtRetIP_1_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtRetIP_1.TextChanged
        If txtRetIP_1.Text <> "" Then
            If Convert.ToInt16(txtRetIP_1.Text) > 255 Or Convert.ToInt16(txtRetIP_1.Text) < 0 Then
                txtRetIP_1.ForeColor = Color.Red
            Else
                txtRetIP_1.ForeColor = Color.Green
            End If
        Else
            txtRetIP_1.ForeColor = Color.Yellow
        End If
        Check_Write_Button()
    End Sub

    Private Sub txtRetIP_2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtRetIP_2.KeyPress
        If (Asc(e.KeyChar) < 48 Or Asc(e.KeyChar) > 57) Or txtRetIP_2.ForeColor = Color.Red Then 'Letter or bigger than 255
            e.Handled = True
        End If
        If Asc(e.KeyChar) = 46 Then 'if period then go next
            e.Handled = True
            txtRetIP_3.Focus()
        End If
        If Asc(e.KeyChar) = 8 Or Asc(e.KeyChar) = 127 Then
            e.Handled = False
        End If
    End Sub

    ''' <summary>
    ''' Enables Write only when the button shows one of the three write labels, at least one field
    ''' differs from its last-read value, and every checked entry box is green.
    ''' </summary>
    Private Sub Check_Write_Button()
        ' Starts disabled, so the button stays off unless a change is found below.
        btnWrite.Enabled = False
        ' The comparison uses the button text exactly, so any other text leaves Write disabled.
        If btnWrite.Text = "Write 9.3 +" Or btnWrite.Text = "Write 8.5 - 9.2" Or btnWrite.Text = "Write 8.0 - 8.4" Then
            '==== At least one item has changed and it is OK to write ===
            If txtDevNo.Text <> txtLastDevNo.Text Then btnWrite.Enabled = True
            If txtBOP.Text <> txtLastBOP.Text Then btnWrite.Enabled = True
            If txtDevName.Text <> txtLastDevName.Text Then btnWrite.Enabled = True
            Dim tempNetState, tempSkipState As Boolean
            If UseNet.CheckState = CheckState.Checked Then
                tempNetState = True
            Else
                tempNetState = False
            End If
            ' Check boxes are turned into Booleans so they can be compared with the stored last
            ' states.
            If tempNetState <> LastNetState Then btnWrite.Enabled = True
            If SkipVIDError.CheckState = CheckState.Checked Then
                tempSkipState = True
            Else
                tempSkipState = False
            End If
            If tempSkipState <> LastSkipState Then btnWrite.Enabled = True
            Dim tempRetIP As String = txtRetIP_1.Text + "." + txtRetIP_2.Text + "." + txtRetIP_3.Text + "." + txtRetIP_4.Text
            ' Four empty boxes join to "..."; this becomes "", so it matches an empty last return
            ' address.
            If tempRetIP = "..." Then tempRetIP = ""
            If txtLastReturnIP.Text <> tempRetIP Then btnWrite.Enabled = True
            If CheckSubNetMask <> LastSubnetMask.Text Then btnWrite.Enabled = True
            If CheckIPMask <> LastIPMask.Text Then btnWrite.Enabled = True
            ' Builds the bit mask the same way sendSetting does, so a pending setup change also
            ' enables Write.
            Dim setup_flag, sum As Integer
            setup_flag = 0
            For sum = 0 To clbSetupFlag.CheckedItems.Count - 1
                setup_flag = setup_flag + (2 ^ clbSetupFlag.CheckedIndices(sum))
            Next
            ' Change tests come first and error tests after them, so any non-green field overrides
            ' an enable set above.
            If txtCardSetupFlag.Text <> setup_flag.ToString Then btnWrite.Enabled = True
            '==== if text box has error then stop write note that skip does not do anything to error check ==
            If txtDevNo.ForeColor <> Color.Green Then btnWrite.Enabled = False
            If txtBOP.ForeColor <> Color.Green Then btnWrite.Enabled = False
            If txtDevName.ForeColor <> Color.Green Then btnWrite.Enabled = False
            If cbxReturnIP.Checked Then
                If txtRetIP_1.ForeColor <> Color.Green Then btnWrite.Enabled = False
                If txtRetIP_2.ForeColor <> Color.Green Then btnWrite.Enabled = False
                If txtRetIP_3.ForeColor <> Color.Green Then btnWrite.Enabled = False
                If txtRetIP_4.ForeColor <> Color.Green Then btnWrite.Enabled = False
            End If
        End If

    End Sub

#End Region

#Region "Create XML File"
    ''' <summary>
    ''' Trims the text, reverses it, and maps each printable non-space character c (33 to 126) to
    ''' 159 - c; other characters stay as they are. For example "AB" becomes "]^". Applying it twice
    ''' returns the trimmed text, so the same function both writes and reads Tech_Name.
    ''' </summary>
    Public Function encrypTechName(ByVal strTechName As String) As String
        Dim strlen As Integer = 0
        Dim strLoop As Integer = 0
        Dim strChar As Char = " "c
        Dim strAashii As Integer = 0
        strlen = strTechName.Length()
        encrypTechName = ""
        ' Empty input returns "" at once; text made only of spaces trims to nothing, so the loop
        ' does not run and "" is returned.
        If strlen = 0 Then Exit Function
        strTechName = Trim(strTechName)
        strlen = strTechName.Length()
        ' Walking from the last character to the first produces the reversed order.
        For strLoop = strlen - 1 To 0 Step -1
            strChar = strTechName.Chars(strLoop)
            strAashii = Asc(strChar)
            ' For example 'B' (66) becomes 126 - 33 = 93, which is ']'.
            If strAashii > 32 And strAashii < 127 Then
                strAashii = 126 - (strAashii - 33)
            End If
            strChar = Chr(strAashii)
            encrypTechName = encrypTechName & strChar
        Next
    End Function

    ''' <summary>
    ''' Writes the encoded password box into the file's first child, or creates a new file when none
    ''' exists. Since the parameter is ByRef, a filled-in default path is also written back to the
    ''' caller's variable.
    ''' </summary>
    Private Sub fileXML_AddTechName(Optional ByRef strFilename As String = "") 'add new setting to xml file
        txtCommStatus.Visible = True
        txtCommStatus.Text = "Checking XML File"
        Refresh()
        ' An empty name means the default MyXMLPath.
        If strFilename = "" Then strFilename = MyXMLPath
        If File.Exists(strFilename) Then ' check if file exist
            Dim iLoop As Integer = 0 'start position
            Dim xmlDoc = New XmlDocument()
            ' With no resolver, the loader does not resolve external references while reading the
            ' file.
            xmlDoc.XmlResolver = Nothing
            xmlDoc.Load(strFilename)
            Dim xmlRoot As XmlElement = xmlDoc.DocumentElement
            Dim xmlnodelist As XmlNodeList = xmlRoot.ChildNodes
            ' Writes by position, so Tech_Name must stay the first child. Whitespace from
            ' indentation is not kept as nodes by default, so index 0 is the first element.
            xmlnodelist.Item(iLoop).InnerText = encrypTechName(txtTechPWD.Text)
            xmlDoc.Save(strFilename)
            Refresh()
        Else
            createXMLnew("")
            txtCommStatus.Text = "Create new XML File"
            Refresh()
        End If
    End Sub

    ''' <summary>
    ''' Stores the port and the published address in the last two children, which createXMLnew
    ''' writes as Port and Last_IP. A missing file is replaced by a new file with the default
    ''' values.
    ''' </summary>
    Private Sub fileXML_AddIP(Optional ByVal strFilename As String = "") 'add new setting to xml file
        txtCommStatus.Visible = True
        txtCommStatus.Text = "Checking XML File"
        Refresh()
        If strFilename = "" Then strFilename = MyXMLPath
        If File.Exists(strFilename) Then ' check if file exist
            Dim iLoop As Integer
            Dim xmlDoc = New XmlDocument()
            xmlDoc.XmlResolver = Nothing
            xmlDoc.Load(strFilename)
            Dim xmlRoot As XmlElement = xmlDoc.DocumentElement
            Dim xmlnodelist As XmlNodeList = xmlRoot.ChildNodes
            ' Counting back from the end makes the pair of writes rely on Port and Last_IP being
            ' the final two elements.
            iLoop = xmlnodelist.Count - 2
            xmlnodelist.Item(iLoop).InnerText = txtPort.Text
            xmlnodelist.Item(iLoop + 1).InnerText = strAddrIP
            xmlDoc.Save(strFilename)
            Refresh()
        Else
            createXMLnew("")
        End If

    End Sub

    ''' <summary>
    ''' Returns True only when the file exists and the password box matches txtMachine, ignoring
    ''' case. A match also shows btnBACnetTest. The password box is cleared whenever the file
    ''' exists.
    ''' </summary>
    Private Function checkTechPWD(Optional ByVal strFilename As String = "") As Boolean
        checkTechPWD = False
        If strFilename = "" Then strFilename = MyXMLPath
        If File.Exists(strFilename) Then ' check if file exist
            Dim strName As String = ""
            Dim xmlDoc = New XmlDocument()
            xmlDoc.XmlResolver = Nothing
            xmlDoc.Load(strFilename)
            Dim xmlRoot As XmlElement = xmlDoc.DocumentElement
            Dim xmlnodelist As XmlNodeList = xmlRoot.ChildNodes
            strName = encrypTechName(xmlnodelist.Item(0).InnerText)

            ' ToUpper on both sides makes the comparison ignore case.
            If txtTechPWD.Text.ToUpper() = txtMachine.Text.ToUpper() Then
                btnBACnetTest.Visible = True
                checkTechPWD = True
                txtTechPWD.Text = ""
            Else
                txtTechPWD.Text = ""
            End If
        End If
    End Function

    ''' <summary>
    ''' Reads the three settings by element name, so their order does not matter here, then fills
    ''' the target boxes. Each assignment fires the TextChanged validation and Check_IP_Connect.
    ''' </summary>
    Public Sub loadXMLSetting(Optional ByVal strFilename As String = "") 'add new setting to xml file
        If strFilename = "" Then strFilename = MyXMLPath
        If File.Exists(strFilename) Then ' check if file exist
            Dim iLoop As Integer
            Dim strName As String = ""
            Dim strPort As String = ""
            Dim strLastIP As String = ""
            Dim xmlDoc = New XmlDocument()
            xmlDoc.XmlResolver = Nothing
            xmlDoc.Load(strFilename)
            Dim xmlRoot As XmlElement = xmlDoc.DocumentElement
            Dim xmlnodelist As XmlNodeList = xmlRoot.ChildNodes
            ' Elements that are missing leave their value at "", and unknown elements are ignored.
            ' The strPort declared here is a local that hides the shared field of the same name.
            For iLoop = 0 To xmlnodelist.Count - 1
                Dim c As String = xmlnodelist.Item(iLoop).Name
                If c = "Tech_Name" Then
                    strName = encrypTechName(xmlnodelist.Item(iLoop).InnerText)
                ElseIf c = "Port" Then
                    strPort = xmlnodelist.Item(iLoop).InnerText
                ElseIf c = "Last_IP" Then
                    strLastIP = xmlnodelist.Item(iLoop).InnerText
                End If
            Next
            ' Only when SecondTimeTech is set, the decoded name is compared with txtMachine,
            ' case-sensitively, to show btnBACnetTest.
            If SecondTimeTech Then
                If strName = txtMachine.Text Then
                    btnBACnetTest.Visible = True
                    txtTechPWD.Text = ""
                Else
                    txtTechPWD.Text = ""
                End If
            End If
            ' Last_IP must have four dotted parts, or the box assignments below raise an index
            ' error.
            txtLastIP.Text = strLastIP
            strAddrIP = txtLastIP.Text
            Dim strIP() As String = strAddrIP.Split("."c)
            txtIP_1.Text = strIP(0)
            txtIP_2.Text = strIP(1)
            txtIP_3.Text = strIP(2)
            txtIP_4.Text = strIP(3)
            txtPort.Text = strPort
        Else
            ' With no file, the same defaults that createXMLnew writes are shown, and the file is
            ' then created.
            txtTechPWD.Text = ""
            txtPort.Text = "47808"
            txtIP_1.Text = "255"
            txtIP_2.Text = "255"
            txtIP_3.Text = "255"
            txtIP_4.Text = "255"
            createXMLnew("")
        End If
    End Sub

    ''' <summary>
    ''' Writes a new file, replacing any file already at that path. The Port and Last_IP values are
    ''' always the defaults, and Tech_Name comes from the current password box.
    ''' </summary>
    Private Sub createXMLnew(Optional ByVal strFilename As String = "") 'write new xml file at the path given
        If strFilename = "" Then strFilename = MyXMLPath
        Dim writer As XmlTextWriter = _
         New XmlTextWriter(strFilename, System.Text.Encoding.UTF8)
        ' Indenting only adds whitespace; the positional readers do not see it as nodes.
        writer.Formatting = System.Xml.Formatting.Indented
        writer.WriteStartDocument()
        ' The child order is what fileXML_AddTechName and fileXML_AddIP rely on: Tech_Name first,
        ' then Port and Last_IP last.
        writer.WriteStartElement("BACnet_Setting")
        writer.WriteStartElement("Tech_Name")
        writer.WriteString(encrypTechName(txtTechPWD.Text))
        writer.WriteEndElement()
        writer.WriteStartElement("Port")
        writer.WriteString("47808")
        writer.WriteEndElement()
        writer.WriteStartElement("Last_IP")
        writer.WriteString("255.255.255.255")
        writer.WriteEndElement()
        writer.WriteEndDocument()
        txtCommStatus.Text = "Finish Create XML File"
        Refresh()
        ' Close writes out any buffered output and releases the file, so later loads and saves can
        ' open it.
        writer.Flush()
        writer.Close()
    End Sub
#End Region

End Class
