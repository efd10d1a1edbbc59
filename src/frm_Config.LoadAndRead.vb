' Handles the configuration form's startup and shutdown, and decodes a fixed-layout hex string
' into a device number, BOP, name, return IP, version and setup flag. It also queries single card
' settings over the config link. Load clears the form, lists the local network adapters, and
' prepares the data folder and XML path before calling loadXMLSetting. It also records the port so
' that a later successful read can tell whether fileXML_AddIP must store a new connection.
' Disable_Enable_Input wraps each read, locking the inputs and recolouring the tab controls
' through SetTabColor, which sets the shared TabCol field. The Get query functions build an
' EDITLCD command with a checksum and read the answer from ProxyApplicationString after
' SendAndWait_config returns.
Imports System.Net.NetworkInformation
Imports System.Net
Imports System.Xml
Partial Public Class frm_Config
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' End stops the whole application, not just this form, so closing the configuration window
    ''' shuts down every other open form as well.
    ''' </summary>
    Private Sub frm_Config_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles Me.FormClosed
        End
    End Sub
    ''' <summary>
    ''' FormClosing runs before FormClosed, so the card link is reset and the BacTest window is
    ''' closed while the application is still running.
    ''' </summary>
    Private Sub frm_Config_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        resetBACnet("")
        If BacTest.Visible Then
            BacTest.Close()
        End If
    End Sub
    Private Sub BACnet_Config_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        ' The Tick handler is attached on each Load, so loading this form a second time would
        ' attach SendApplicationTimerTimeout again.
        AddHandler SendApplicationTimer.Tick, New EventHandler(AddressOf SendApplicationTimerTimeout)

        ' Clear_Form("All") calls lvwEthernet.Clear, which drops the columns as well as the rows,
        ' so it has to run before Local_Network_Read adds the adapter columns.
        Clear_Form("All")
        Local_Network_Read()
        MyDataPath = System.Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\BacnetTest"
        ' The folder is created under the common application data folder when it is missing, so
        ' that the XML file can be written there.
        If (System.IO.Directory.Exists(MyDataPath) = False) Then System.IO.Directory.CreateDirectory(MyDataPath)
        ' MyXMLPath has to be set before loadXMLSetting below, which reads the saved settings from
        ' this path.
        MyXMLPath = MyDataPath & "\LCD_Bacnet.xml"
        Dim strToolTip As String
        strToolTip = "Force Card into Idle Mode and Re-Scan Bus."
        toolTip1.SetToolTip(btnForceListBuild, strToolTip)
        toolTip1.Active = True
        strToolTip = "This downloads newly created object data from RAM. This is NOT in a BacNet Format!"
        toolTip2.SetToolTip(btnScanObjects, strToolTip)
        toolTip2.Active = True
        strToolTip = "This downloads existing object data from FLASH. This is NOT in a BacNet Format!"

        toolTip3.Active = True
        strToolTip = "This Uploads the Object List at left into FLASH on the card for future use"

        toolTip4.Active = True
        loadXMLSetting("")

        ' This value is compared in btnReadBACnet_Click with the port in use after a successful
        ' read; if they differ, fileXML_AddIP saves the new connection.
        OldConnectionPort = Val(txtPort.Text) 'Save for XML processing
        ' Setting the minimum and maximum to the current size keeps the form from being resized.
        Me.MinimumSize = Size
        Me.MaximumSize = Size
        ' The tab controls are recoloured once at startup, with the colour chosen inside
        ' SetTabColor.
        SetTabColor(False)
        ' SelectionColor makes the capture boxes' handles on Windows, not under Mono, where a box
        ' made later, when Data Capture is first shown, loses its colours: make them here.
        Dim CaptureHandles() As IntPtr = {txtRecHex.Handle, txtRecDec.Handle}
        lblSoftwareVersion.Text = "Software Version " & My.Application.Info.Version.ToString

    End Sub

    ''' <summary>
    ''' Reads the first 8 characters as one hex number and returns it as decimal text, so "0000002A"
    ''' gives "42". Non-hex characters give the message text instead. Substring runs before the Try,
    ''' so input shorter than 8 characters throws instead of returning the message.
    ''' </summary>
    Public Function GetDeviceNumber(ByVal IsString As String) As String
        Dim ReturnString As String
        ReturnString = ""
        Dim ErrorFlag As Integer
        ErrorFlag = 0
        'First 4 bytes contain Vendor ID and 4 bytes contain device Number
        ReturnString = IsString.Substring(0, 8)
        Dim ReturnLong As Long
        Try
            ReturnLong = Long.Parse(ReturnString, System.Globalization.NumberStyles.HexNumber)
        Catch Ex As Exception
            ErrorFlag = 1
            'Panic because cant resolve return information
        End Try
        If ErrorFlag = 0 Then
            ReturnString = ReturnLong.ToString
        ElseIf ErrorFlag = 1 Then
            ReturnString = "String is not Hexdecimal"
        End If
        Return ReturnString

    End Function
    ''' <summary>
    ''' Uses the same decoding as GetDeviceNumber on characters 8 to 15, so "000000FF" there gives
    ''' "255". The input must hold at least 16 characters.
    ''' </summary>
    Public Function GetBOP(ByVal IsString As String) As String
        Dim ReturnString As String
        ReturnString = ""
        Dim ErrorFlag As Integer
        ErrorFlag = 0
        'First 4 bytes contain Vendor ID and 4 bytes contain device Number
        ReturnString = IsString.Substring(8, 8)
        Dim ReturnLong As Long
        Try
            ReturnLong = Long.Parse(ReturnString, System.Globalization.NumberStyles.HexNumber)
        Catch Ex As Exception
            ErrorFlag = 1
            'Panic because cant resolve return information
        End Try
        If ErrorFlag = 0 Then
            ReturnString = ReturnLong.ToString
        ElseIf ErrorFlag = 1 Then
            ReturnString = "String is not Hexdecimal"
        End If
        Return ReturnString
    End Function
    Public Function GetDeviceName(ByVal IsString As String) As String
        Dim ReturnString As String
        ReturnString = ""
        'First 16 bytes contain Vendor ID and Device Number and Baud rate
        'Next 16 bytes contain device name
        Dim strChar As String
        Dim counter As Integer
        ' Copies characters from index 16 until a Chr(0) or index 63. Setting counter to 63 lets
        ' the increment end the loop. When there is no null, the string must be at least 64
        ' characters long.
        counter = 16
        Do Until counter > 63
            strChar = IsString.Substring(counter, 1)
            If Asc(strChar) = 0 Then
                counter = 63
            Else
                ReturnString = ReturnString & strChar
            End If
            counter = counter + 1
        Loop
        'Now compress spaces and Trim
        'return string will have spaces removed so test in xml is that object name matches the
        'compressed string for LCD1, LCD2... etc
        Dim TmpArray() As String
        ' Splitting on single spaces leaves an empty entry for each extra space. Dropping those
        ' entries and rejoining with one space collapses the runs, so "LCD  1 " becomes "LCD 1".
        TmpArray = ReturnString.Split(" ")
        ReturnString = ""
        For counter = 0 To TmpArray.Length - 1
            If TmpArray(counter) <> "" Then
                ReturnString = ReturnString & TmpArray(counter) & " "
            End If
        Next
        ' Removes the trailing space added after the last word; an empty or all-space name stays
        ' "".
        If ReturnString.Length > 0 Then
            ReturnString = ReturnString.Substring(0, ReturnString.Length - 1)
        End If
        Return ReturnString
    End Function
    ''' <summary>
    ''' Finds the null that ends the name, starting at index 16, then reads the next 8 characters as
    ''' four hex byte pairs. All zeros unchecks cbxReturnIP and returns "". Any other value checks
    ''' the box and returns dotted text. The return IP boxes are cleared in both cases.
    ''' </summary>
    Public Function GetReturnIP(ByVal IsString As String) As String
        Dim ReturnString As String
        ReturnString = ""
        Dim counter As Integer
        Dim strChar As String
        'next 17 bytes are version number aphanumeric
        'and last byte is setup flag
        counter = 16
        Dim NextByte As Integer = counter + 1
        Do Until counter > 63
            strChar = IsString.Substring(counter, 1)
            ' NextByte ends as the index just past the terminating null, or 64 when no null is
            ' found up to index 63.
            NextByte = counter + 1
            If Asc(strChar) = 0 Then
                counter = 63
            End If
            counter = counter + 1
        Loop
        'Lets decode the setup flag
        strChar = IsString.Substring(NextByte, 8)
        If strChar <> "00000000" Then
            'Lets get the return IP for Setup flag = 7
            cbxReturnIP.Checked = True
            txtLastReturnIP.Text = ""
            txtRetIP_1.Text = ""
            txtRetIP_2.Text = ""
            txtRetIP_3.Text = ""
            txtRetIP_4.Text = ""
            counter = 0
            Dim ReturnTmp As Integer
            Do Until counter > 7
                ReturnTmp = Convert.ToInt32(strChar.Substring(counter, 2), 16)
                counter = counter + 1
                If counter <> 7 Then
                    ReturnString = ReturnString & ReturnTmp.ToString & "."
                Else
                    ReturnString = ReturnString & ReturnTmp.ToString
                End If
                counter = counter + 1
            Loop
        Else
            cbxReturnIP.Checked = False
            txtLastReturnIP.Text = ""
            txtRetIP_1.Text = ""
            txtRetIP_2.Text = ""
            txtRetIP_3.Text = ""
            txtRetIP_4.Text = ""
        End If
        'Returns IP string or an empty string if the setup flag doesn't indicate return address
        Return ReturnString
    End Function
    ''' <summary>
    ''' Skips the name in the same way as GetReturnIP, then skips the 8-character IP field, and
    ''' copies up to 11 version characters, stopping at a null.
    ''' </summary>
    Public Function GetVersionNumber(ByVal IsString As String) As String
        Dim ReturnString As String
        ReturnString = ""
        Dim counter As Integer
        Dim strChar As String
        'next 17 bytes are version number aphanumeric
        'and last byte is setup flag
        counter = 16
        Dim NextByte As Integer = counter + 1
        Do Until counter > 63
            strChar = IsString.Substring(counter, 1)
            NextByte = counter + 1
            If Asc(strChar) = 0 Then
                counter = 63
            End If
            counter = counter + 1
        Loop
        'Lets get the version number
        Dim counter2 As Integer = NextByte + 8
        For counter = counter2 To counter2 + 10
            strChar = IsString.Substring(counter, 1)
            If Asc(strChar) = 0 Then
                ' Setting counter to the loop limit makes Next step past it and end the loop,
                ' which works like Exit For.
                counter = counter2 + 10
            Else
                ReturnString = ReturnString & strChar
            End If
        Next
        Return ReturnString
    End Function
    ''' <summary>
    ''' Walks the same layout as GetVersionNumber: the name, the 8-character IP field, then the
    ''' version up to its null. ReturnTmp holds the index after each version character read, so it
    ''' ends just past the version's null, or after 11 characters.
    ''' </summary>
    Public Function GetSetupFlag(ByVal IsString As String) As Integer
        Dim ReturnTmp As Integer
        ReturnTmp = 0
        Dim counter As Integer
        Dim strChar As String
        'next 17 bytes are version number aphanumeric
        'and last byte is setup flag
        counter = 16
        Dim NextByte As Integer = counter + 1
        Do Until counter > 63
            strChar = IsString.Substring(counter, 1)
            NextByte = counter + 1
            If Asc(strChar) = 0 Then
                counter = 63
            End If
            counter = counter + 1
        Loop
        'Lets get the version number
        Dim counter2 As Integer = NextByte + 8
        For counter = counter2 To counter2 + 10
            strChar = IsString.Substring(counter, 1)
            ReturnTmp = counter + 1
            If Asc(strChar) = 0 Then
                counter = counter2 + 10
            End If
        Next
        'Lets decode the setup flag
        NextByte = ReturnTmp
        ' The flag is two hex characters, so "07" gives 7. Non-hex text throws from
        ' Convert.ToInt16, and nothing here catches it.
        strChar = IsString.Substring(NextByte, 2)
        ReturnTmp = Convert.ToInt16(strChar, 16)
        Return ReturnTmp
    End Function
    ''' <summary>
    ''' Sets Enabled on every control inside every tab page, and ForeColor on all but the two capture
    ''' boxes, whose text keeps its sent and received colours. tabNetwork is enabled for
    ''' the work, and its previous Enabled state is restored at the end.
    ''' </summary>
    Private Sub SetTabColor(ByVal ItsEnabled As Boolean)
        Dim NewTabCol As Drawing.Color
        Dim TabText As String
        Dim tabOrigEnabled As Boolean
        ' The original state is saved so it can be put back at the end. The tab control is enabled
        ' in the meantime so that its child controls can be changed and repainted.
        tabOrigEnabled = tabNetwork.Enabled
        tabNetwork.Enabled = True
        gbxSetting.Enabled = True
        cbxWhoGlobal.Enabled = True
        cbxWhoGlobal.ForeColor = NewTabCol
        tabNetwork.Refresh()
        ItsEnabled = True
        Try
            If ItsEnabled Then
                NewTabCol = Drawing.Color.Black
            Else
                NewTabCol = Drawing.Color.Silver
            End If
            ' TabCol keeps the colour chosen here for other members of the class to use.
            TabCol = NewTabCol

            ' OwnerDrawFixed makes the tab control raise DrawItem for its headers instead of
            ' drawing them itself.
            tabNetwork.DrawMode = TabDrawMode.OwnerDrawFixed
            For Each tb As TabPage In tabNetwork.TabPages
                For Each ct As Control In tb.Controls
                    ct.Enabled = ItsEnabled
                    ' The two capture boxes are skipped so that the colours already on their text
                    ' are not replaced.
                    If ct IsNot txtRecHex And ct IsNot txtRecDec Then ct.ForeColor = NewTabCol
                Next
                TabText = tb.Text
                tb.Text = TabText

            Next
            cbxWhoGlobal.ForeColor = NewTabCol

            tabNetwork.Refresh()
            ' tabNetwork is put back the way it was, so a caller that had it disabled keeps it
            ' disabled.
            tabNetwork.Enabled = tabOrigEnabled
        Catch ex As Exception
            ' Any exception is shown in a message box and then swallowed, so the caller carries
            ' on.
            MsgBox(ex.ToString, , "Error")
        End Try
    End Sub
    ''' <summary>
    ''' strState is "Enable", "Disable" or anything else. strActive matters only when it is "ALL",
    ''' which also switches btnExit.
    ''' </summary>
    Private Sub Disable_Enable_Input(ByVal strState As String, _
                                    Optional ByVal strActive As String = "EXIT")
        Select Case strState
            Case "Enable" 'Enable basic input for this application only
                gbxSetting.Enabled = True
                tabNetwork.Enabled = True
                SetTabColor(True)
                If strActive = "ALL" Then btnExit.Enabled = True
                ' Force list build needs a version of 100 or later. Val("114") gives 114, while an
                ' empty box gives 0 and leaves the button as it was.
                If Val(txtVer.Text) >= 100 Then
                    btnForceListBuild.Enabled = True
                End If
            Case "Disable"
                gbxSetting.Enabled = False
                ' SetTabColor runs before tabNetwork is disabled, so the state it saves and
                ' restores is still the enabled one.
                SetTabColor(False)
                If strActive = "ALL" Then btnExit.Enabled = False
                btnForceListBuild.Enabled = False
                tabNetwork.Enabled = False
            ' Any other state enables everything, including btnForceListBuild, without the version
            ' check.
            Case Else
                gbxSetting.Enabled = True
                tabNetwork.Enabled = True
                SetTabColor(True)
                btnForceListBuild.Enabled = True

        End Select

    End Sub
    ''' <summary>
    ''' "All" resets every field and list. "Read" locks the connection inputs and opens the device
    ''' fields for editing. "Test" clears only the test-screen fields. Any other level does nothing.
    ''' </summary>
    Public Sub Clear_Form(ByVal strLevel As String)
        Dim counter As Integer
        Select Case strLevel
            Case "All"
                txtIP_1.Text = ""
                txtIP_2.Text = ""
                txtIP_3.Text = ""
                txtIP_4.Text = ""
                txtPort.Text = ""
                Panel1.Enabled = True
                txtPort.Enabled = True
                cbxPreVersion.Checked = False
                cbxPreVersion.Enabled = True
                txtRecDec.Text = ""
                txtRecHex.Text = ""

                txtVer.Text = ""
                txtVer.Enabled = False
                txtDevNo.Text = ""
                txtDevNo.Enabled = False
                txtDevName.Text = ""
                txtDevName.Enabled = False
                txtBOP.Text = ""
                txtBOP.Enabled = False
                txtLastReturnIP.Text = ""
                txtRetIP_1.Text = ""
                txtRetIP_2.Text = ""
                txtRetIP_3.Text = ""
                txtRetIP_4.Text = ""
                Panel2.Enabled = False

                txtLastReturnIP.Enabled = False
                cbxReturnIP.Checked = False
                cbxReturnIP.Enabled = False

                txtCardSetupFlag.Text = ""
                For counter = 0 To clbSetupFlag.Items.Count - 1
                    clbSetupFlag.SetItemChecked(counter, False)
                Next
                clbSetupFlag.Visible = False
                lblNAsetupFlag.Visible = False
                btnReset.Enabled = False
                btnWrite.Enabled = False
                btnReadBACnet.Enabled = False
                ' Clear removes the columns of the adapter list too; Local_Network_Read adds them
                ' again.
                lvwEthernet.Clear()
                'NEW BACTEST Screen stuff
                cbxLCDTech.Checked = False
                txtTechPWD.Text = ""
                txtWhoDevNo.Text = ""
                lblMaxAPDU.Text = ""
                lblSegSupport.Text = ""
                lblVendorID.Text = ""
                lblVendorName.Text = ""
                cbxScanOutput.Checked = False
                lblBOPselected.Text = ""

                txtObjectID.Text = ""
                txtObjType.Text = ""
                txtStatusDisplay.Visible = True
                btnStatusON.Visible = False
                btnStatusOFF.Visible = False
                btnStatusUpdate.Visible = False
                txtStatusDisplay.Text = "Not Selected"
                txtObjCount.Text = "0"
                For Each thing As ListViewItem In lvwObjectBACnet.Items
                    thing.Remove()
                Next


            Case "Read"
                ' Panel1, the port box and the pre-version box are locked, so the connection
                ' settings stay fixed while the device fields are open.
                Panel1.Enabled = False
                txtPort.Enabled = False
                cbxPreVersion.Enabled = False
                txtVer.Text = ""
                txtVer.Enabled = False
                txtDevNo.Text = ""
                txtDevNo.Enabled = True
                txtDevName.Text = ""
                txtDevName.Enabled = True
                txtBOP.Text = ""
                txtBOP.Enabled = True
                txtLastReturnIP.Text = ""
                txtRetIP_1.Text = ""
                txtRetIP_2.Text = ""
                txtRetIP_3.Text = ""
                txtRetIP_4.Text = ""
                txtLastReturnIP.Enabled = False
                cbxReturnIP.Checked = False
                cbxReturnIP.Enabled = True

                txtCardSetupFlag.Text = ""
                For counter = 0 To clbSetupFlag.Items.Count - 1
                    clbSetupFlag.SetItemChecked(counter, False)
                Next
                clbSetupFlag.Visible = False
                lblNAsetupFlag.Visible = False
                btnReset.Enabled = False
                btnWrite.Enabled = False
                btnReadBACnet.Enabled = False
            Case "Test"
                txtWhoDevNo.Text = ""
                lblMaxAPDU.Text = ""
                lblSegSupport.Text = ""
                lblVendorID.Text = ""
                lblVendorName.Text = ""
                cbxScanOutput.Checked = False
                lblBOPselected.Text = ""

                txtObjectID.Text = ""
                txtObjType.Text = ""
                txtStatusDisplay.Visible = True
                btnStatusON.Visible = False
                btnStatusOFF.Visible = False
                btnStatusUpdate.Visible = False
                txtStatusDisplay.Text = "Not Selected"
                txtObjCount.Text = "0"
                For Each thing As ListViewItem In lvwObjectBACnet.Items
                    thing.Remove()
                Next

        End Select
    End Sub
    ''' <summary>
    ''' Lists every adapter with its status, and replaces an "Up" status with one of the host's
    ''' addresses, taken in order.
    ''' </summary>
    Public Sub Local_Network_Read()
        'Get current machine name
        Dim CPU_HOSTNAME As String
        Dim CPU_ADDRESS As IPAddress() 'IP Address
        Dim host As IPHostEntry

        ' Get a list of all network interfaces (usually one per network card, dialup, and VPN connection) 
        Dim adapters As NetworkInterface() = NetworkInterface.GetAllNetworkInterfaces()
        Dim itm As ListViewItem
        Dim strItms(1) As String
        Dim counter As Integer
        Dim status As OperationalStatus
        CPU_HOSTNAME = Dns.GetHostName()
        txtMachine.Text = CPU_HOSTNAME

        host = Dns.GetHostEntry(CPU_HOSTNAME)
        CPU_ADDRESS = host.AddressList

        lvwEthernet.Columns.Add("Ethernet Adapter", 380, HorizontalAlignment.Left)
        lvwEthernet.Columns.Add("Status", 100, HorizontalAlignment.Left)

        counter = 0

        ' With no adapters, a single placeholder row is shown and the method returns.
        If adapters Is Nothing OrElse adapters.Length < 1 Then
            strItms(0) = "No network interfaces found"
            strItms(1) = "Down"
            itm = New ListViewItem(strItms)
            lvwEthernet.Items.Add(itm)
            Return
        End If
        For Each adapter As NetworkInterface In adapters
            status = adapter.OperationalStatus
            strItms(0) = adapter.Description
            strItms(1) = status.ToString
            ' The addresses come from the host's DNS entry, not from the adapter, so the nth "Up"
            ' adapter shows the nth address. With two adapters up and only one address, the second
            ' adapter keeps "Up".
            If strItms(1) = "Up" And CPU_ADDRESS.Length > counter Then
                strItms(1) = CPU_ADDRESS(counter).ToString
                counter = counter + 1
            End If
            itm = New ListViewItem(strItms)
            lvwEthernet.Items.Add(itm)
        Next

    End Sub

    Private Sub btnReadBACnet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReadBACnet.Click
        ' A forced list rebuild that was never uploaded resets the card first. The flag is then
        ' cleared, so this reset happens only once.
        If ForcedRebuildWithoutUpload Then
            resetBACnet("")
            ForcedRebuildWithoutUpload = False
        End If
        ' The inputs stay disabled for the whole read; the Enable at the end runs whether or not
        ' the read worked.
        Disable_Enable_Input("Disable")
        If readBACnet() = True Then
            ' Even after readBACnet succeeds, the object list is filled only when the status box
            ' reads exactly "Data Received".
            If txtCommStatus.Text = "Data Received" Then
                Me.txtCommStatus.ForeColor = System.Drawing.Color.Green
                txtCommStatus.Text = "Data Received"
                Call btnWhoIs_Click(sender, e) 'Fills object List
                Me.tabNetwork.Enabled = True
                ' A changed port, or an IP that differs from txtLastIP, is saved to the XML file
                ' through fileXML_AddIP.
                If (OldConnectionPort <> Val(txtPort.Text)) Or (strAddrIP <> txtLastIP.Text) Then
                    fileXML_AddIP("")
                End If
                If (MyVerNumber > 114) Then

                End If
            End If
        Else
            MsgBox("Could not connect with these parameters", , "Error")
        End If
        Disable_Enable_Input("Enable")

    End Sub
    ''' <summary>
    ''' Sends the command "P" followed by its checksum character and a carriage return, all prefixed
    ''' by "EDITLCD" and a carriage return. It then takes the first four reply characters as hex, so
    ''' "00C8" gives 200.
    ''' </summary>
    Public Function GetNetNumber() As Integer
        Dim MyNet As Integer
        Dim strOutString As String
        Dim Checksum As Integer
        strOutString = ""
        strOutString = "P"
        Checksum = GetAsciiCheckSum(strOutString, True)
        'Build final test string
        strOutString = strOutString & Chr(Checksum) & vbCr
        strOutString = "EDITLCD" & vbCr & strOutString
        SendAndWait_config(strOutString, 1, 2000)
        ' The answer is read from the shared ProxyApplicationString right after
        ' SendAndWait_config, so this line has to follow the send.
        MyNet = Val("&h" & Microsoft.VisualBasic.Left(ProxyApplicationString, 4))
        Return MyNet
    End Function
    ''' <summary>
    ''' Runs the same exchange with the command "V" and reads the first two reply characters as hex;
    ''' any nonzero value counts as set.
    ''' </summary>
    Public Function GetSkipObjectNotSupportedFlag(Optional ByVal SetSkipFlag As Boolean = True) As Boolean
        Dim MyValue As Integer
        Dim strOutString As String
        Dim Checksum As Integer
        strOutString = ""
        strOutString = "V"
        Checksum = GetAsciiCheckSum(strOutString, True)
        'Build final test string
        strOutString = strOutString & Chr(Checksum) & vbCr
        strOutString = "EDITLCD" & vbCr & strOutString
        SendAndWait_config(strOutString, 1, 2000)
        MyValue = Val("&h" & Microsoft.VisualBasic.Left(ProxyApplicationString, 2))
        ' With SetSkipFlag, the value is copied into SkipVIDError and the result is read back from
        ' that box, which gives the same answer as MyValue <> 0. Otherwise the checkbox is left
        ' alone.
        If SetSkipFlag Then
            If MyValue <> 0 Then
                SkipVIDError.CheckState = System.Windows.Forms.CheckState.Checked
            Else
                SkipVIDError.CheckState = System.Windows.Forms.CheckState.Unchecked
            End If
            If SkipVIDError.CheckState = System.Windows.Forms.CheckState.Checked Then
                Return True
            Else
                Return False
            End If
        Else
            If MyValue <> 0 Then
                Return True
            Else
                Return False
            End If

        End If

    End Function
    ''' <summary>
    ''' Follows the same pattern with the command "H" and copies the result into UseNet when
    ''' SetCheck is True. A reply starting "01" returns True, and "00" returns False.
    ''' </summary>
    Public Function GetNetFlag(Optional ByVal SetCheck As Boolean = True) As Boolean
        Dim MyValue As Integer
        Dim strOutString As String
        Dim Checksum As Integer
        strOutString = ""
        strOutString = "H"
        Checksum = GetAsciiCheckSum(strOutString, True)
        'Build final test string
        strOutString = strOutString & Chr(Checksum) & vbCr
        strOutString = "EDITLCD" & vbCr & strOutString
        SendAndWait_config(strOutString, 1, 2000)
        MyValue = Val("&h" & Microsoft.VisualBasic.Left(ProxyApplicationString, 2))
        If SetCheck Then
            If MyValue <> 0 Then
                UseNet.CheckState = System.Windows.Forms.CheckState.Checked
            Else
                UseNet.CheckState = System.Windows.Forms.CheckState.Unchecked
            End If
            If UseNet.CheckState = System.Windows.Forms.CheckState.Checked Then
                Return (True)
            Else
                Return (False)
            End If
        Else
            If MyValue <> 0 Then
                Return (True)
            Else
                Return (False)
            End If
        End If

    End Function

End Class
