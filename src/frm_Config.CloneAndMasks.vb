#Region "Imports"
Imports System
Imports System.IO
Imports System.IO.Ports
Imports System.Globalization
Imports System.ComponentModel

Imports Microsoft.Win32
Imports Microsoft.VisualBasic.DateAndTime
Imports System.Runtime.InteropServices

Imports System.Drawing

#End Region

Partial Public Class frm_Config
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns -1, 0 or 1. Nothing on either side, a failed parse and any other exception all count
    ''' as equal (0).
    ''' </summary>
    Public Function CompareEx(ByVal s1 As Object, ByVal s2 As Object, Optional ByVal ItsHex As Boolean = False) As Integer
        Try
            Dim S1T As String, S2T As String
            Dim N1 As Int64, N2 As Int64

            If s1 Is Nothing Or s2 Is Nothing Then
                Return 0
            End If

            S1T = CStr(s1)
            S2T = CStr(s2)

            If s1 = s2 Then
                Return 0
            End If

            If ItsHex = True Then
                ' Both are parsed before the numeric test, so text that is not valid hex throws
                ' and the Catch returns 0.
                N1 = Int64.Parse(S1T, System.Globalization.NumberStyles.HexNumber)
                N2 = Int64.Parse(S2T, System.Globalization.NumberStyles.HexNumber)
            End If

            Dim N1B, N2B As Boolean
            ' IsNumeric is applied even in hex mode, so hex text with a letter such as "1A" is not
            ' numeric and is ordered by the branches below, not by its parsed value.
            N1B = IsNumeric(S1T)
            N2B = IsNumeric(S2T)
            If N1B = True And N2B = True Then
                If ItsHex = True Then
                    If N1 > N2 Then
                        Return 1
                    ElseIf N1 < N2 Then
                        Return -1
                    ElseIf N1 = N2 Then
                        Return 0
                    End If
                Else
                    ' Numeric text compares by value: "10" against "9" gives 1, where
                    ' String.Compare would give -1.
                    If Double.Parse(s1) > Double.Parse(s2) Then
                        Return 1
                    ElseIf Double.Parse(s1) < Double.Parse(s2) Then
                        Return -1
                    Else
                        Return 0
                    End If
                End If

            ElseIf N1B = True And N2B = False Then
                ' Numeric text always sorts before non-numeric text.
                Return -1
            ElseIf N1B = False And N2B = True Then
                Return 1
            Else
                ' Only when neither side is numeric are they compared as plain strings.
                Return String.Compare(CStr(s1), CStr(s2))
            End If

Leave_Cool:

        Catch ex As Exception
        End Try
        Return 0

    End Function

    Private Sub SelAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SelAll.Click
        Dim SC As Integer = 0
        Dim row As DataGridViewRow
        Dim i As Integer
        Dim tmps As String
        For i = SC To objEditLV.Rows.Count - 1
            row = objEditLV.Rows(i)
            tmps = row.Cells("ObjID2").Value
            ' Rows whose ObjID2 begins "02" are never selected and are made read-only. Neither
            ' this handler nor SelNone sets ReadOnly back to False.
            If Strings.Left(tmps, 2) = "02" Then
                row.Cells("SelObject").Value = CheckState.Unchecked
                row.ReadOnly = True
            Else
                row.Cells("SelObject").Value = CheckState.Checked
            End If
        Next

    End Sub

    Private Sub SelNone_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SelNone.Click
        Dim SC As Integer = 0
        Dim row As DataGridViewRow
        Dim i As Integer
        Dim tmps As String
        For i = SC To objEditLV.Rows.Count - 1
            row = objEditLV.Rows(i)
            row.Cells("SelObject").Value = CheckState.Unchecked
            tmps = row.Cells("ObjID2").Value
            ' The same "02" rows stay locked here, so they cannot be checked by hand afterwards.
            If Strings.Left(tmps, 2) = "02" Then
                row.ReadOnly = True
            End If
        Next

    End Sub

    Private Sub btnScanObjects_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnScanObjects.Click
        ' Each list is shown only when it holds objects, in the order bus file (3), system (2),
        ' current (1).
        CompareForm.Show()
        CompareForm.TopMost = True
        If CompareForm.BusFileObjects.Count > 0 Then
            CompareForm.DisplayObjects(CompareForm.BusFileObjects, 3)
        End If
        If CompareForm.SystemObjects.Count > 0 Then
            CompareForm.DisplayObjects(CompareForm.SystemObjects, 2)
        End If
        If CompareForm.CurrentObjects1.Count > 0 Then
            CompareForm.DisplayObjects(CompareForm.CurrentObjects1, 1)
        End If

    End Sub

    Private Sub btnScanExistingObjects_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Return

    End Sub

    Private Sub Button2_Click_1(ByVal sender As Object, ByVal e As System.EventArgs)
        LoadFromFlash()
    End Sub

    ''' <summary>
    ''' The chosen clone file is read twice: once whole for the settings check, then again line by
    ''' line into the grid, because the first reader is already at its end.
    ''' </summary>
    Public Sub btnLoadUpload_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnLoadUpload.Click

        Try
            btnUploadObjects.Enabled = False
            Dim OpenCloneFileDialog As New OpenFileDialog()

            OpenCloneFileDialog.AddExtension = True
            OpenCloneFileDialog.CheckFileExists = True
            OpenCloneFileDialog.DefaultExt = ".cln"
            OpenCloneFileDialog.Filter = "Clone Files (*.cln)|*.cln"
            OpenCloneFileDialog.Multiselect = False
            OpenCloneFileDialog.SupportMultiDottedExtensions = True
            Dim DialogResult As DialogResult = OpenCloneFileDialog.ShowDialog()
            Dim myReader As System.IO.TextReader
            Dim AllData As String
            If (DialogResult = Windows.Forms.DialogResult.OK) Then
                myReader = My.Computer.FileSystem.OpenTextFileReader(OpenCloneFileDialog.FileName)
                AllData = myReader.ReadToEnd()
                myReader.Close()
                myReader.Dispose()
                Dim ccdiff As String
                ccdiff = ""
                ccdiff = CheckConfigSettings(AllData)

                Dim MyResult As MsgBoxResult
                ' With no differences no dialog is shown, and UploadMode keeps No, the same value
                ' the "All Info" button returns.
                MyResult = MsgBoxResult.No

                UploadMode = MyResult
                Dim Message As String
                If ccdiff <> "" Then
                    Message = "Warning! Some differences were found between the Clone File "
                    Message += "and the current interface card." + vbNewLine + _
                           "Please determine in what manner you wish to upload " + _
                          "this Clone File. The Differences are shown below:" + vbNewLine
                    Message += "**********" + vbNewLine
                    Message += ccdiff + vbNewLine
                    Message += "**********" + vbNewLine
                    Message += "You may:" + vbNewLine
                    Message += " a) Upload Objects Only" + vbNewLine
                    Message += " b) Upload Objects, Device Number, Name, and Base Number" + vbNewLine
                    Message += " c) Abort Upload" + vbNewLine

                    Dim theMsg As New MyMsgForm
                    With theMsg
                        .NumberOfButtons = 3
                        .Button1.Text = "Objects Only"
                        .Button2.Text = "All Info"
                        .Button3.Text = "Abort Upload"
                        .Button1ReturnValue = MsgBoxResult.Yes ' 6
                        .Button2ReturnValue = MsgBoxResult.No ' 7
                        ' Abort returns 3, which is neither Yes nor No, so nothing is loaded.
                        .Button3ReturnValue = 3
                        .PBar.Visible = False
                        .Text = "Choose Upload Mode"
                        .MsgText = Message
                    End With
                    theMsg.TopMost = True
                    theMsg.ShowDialog()
                    MyResult = theMsg.MsgResult
                    UploadMode = MyResult
                    theMsg.Hide()
                    theMsg.Dispose()

                End If

                ' Only the two upload choices load the file, and otherwise the grid keeps its
                ' rows.
                If MyResult = MsgBoxResult.Yes Or MyResult = MsgBoxResult.No Then
                    myReader = My.Computer.FileSystem.OpenTextFileReader(OpenCloneFileDialog.FileName)
                    ' The file is closed even when a malformed line makes ReadCloneFile throw.
                    Try
                        ReadCloneFile(myReader)
                    Finally
                        myReader.Close()
                        myReader.Dispose()
                    End Try
                    ' This must come before PerformClick, which raises Click only on a button that
                    ' can be selected, so a disabled button would ignore it.
                    Me.btnUploadObjects.Enabled = True
                    Dim theMsg As New MyMsgForm
                    Message = "Do you want to modify the current Clone File? (i.e. changing any Object Descriptions, etc.)"
                    Message += " You can click the 'Upload Object List' button after modification, if desired"
                    With theMsg
                        ' With two buttons the texts and return values go on Button1 and Button3,
                        ' and Button2 is not set here.
                        .NumberOfButtons = 2
                        .Button1.Text = "Upload Now"
                        .Button3.Text = "Modify First"
                        .Button1ReturnValue = MsgBoxResult.Yes ' 6
                        .Button3ReturnValue = MsgBoxResult.No ' 7
                        .PBar.Visible = False
                        .Text = "Choose Upload Mode"
                        .MsgText = Message
                    End With
                    theMsg.TopMost = True
                    theMsg.ShowDialog()
                    MyResult = theMsg.MsgResult
                    theMsg.Hide()
                    theMsg.Dispose()
                    If MyResult = MsgBoxResult.Yes Then
                        btnUploadObjects.PerformClick()
                    Else
                        Me.btnUploadObjects.Enabled = True
                    End If
                End If


            End If

            Return

        Catch ex As Exception
            MsgBox(ex.ToString, Microsoft.VisualBasic.MsgBoxStyle.OkOnly, "Error")
        Finally
            ' This runs on every exit, including abort, cancel and the Return above, so the upload
            ' button is off only while this method runs.
            Me.btnUploadObjects.Enabled = True
        End Try


    End Sub

    ''' <summary>
    ''' Loads a tab-separated clone file into objEditLV: a header line of exactly eight fields, then
    ''' one row per line until end of file, a blank line or "[END OBJECTS]".
    ''' </summary>
    Public Function ReadCloneFile(ByVal t As TextReader) As Boolean
        Dim s As String, cells() As Object
        ' An empty file gives Nothing here and Split throws, and the caller's Catch shows it.
        s = t.ReadLine()
        cells = s.Split(CChar(vbTab))
        If cells.GetLength(0) <> 8 Then
            MsgBox("This does not appear to be a valid Object file", MsgBoxStyle.OkOnly, "Error")
            Return False
        End If
        ' The grid is cleared only after the header passes, so a rejected file leaves the current
        ' rows in place.
        objEditLV.Rows.Clear()

        ' read program level variables into the interface
        Do
            s = t.ReadLine()
            ' In Visual Basic a String equals Nothing when it is empty, so a blank line ends the
            ' read as well as end of file.
            If s = Nothing Then
                Exit Do
            End If
            cells = s.Split(CChar(vbTab))
            If cells(0) = "[END OBJECTS]" Then Exit Do

            objEditLV.Rows.Add()
            Dim row As DataGridViewRow = objEditLV.Rows(objEditLV.Rows.Count - 1)
            Dim cChk As DataGridViewCheckBoxCell
            cChk = row.Cells(0)
            cChk.Value = True
            Dim i As Integer
            ' Each data line needs at least eight fields. Field 0 is not used, column 0 is the
            ' select box, set checked, and a shorter line throws IndexOutOfRangeException.
            For i = 1 To 7

                row.Cells(i).Value = cells(i)
            Next
        Loop

    End Function

    ''' <summary>
    ''' Returns one line per setting where the clone file differs from the card, or "" when all
    ''' match, which the caller takes as no differences.
    ''' </summary>
    Public Function CheckConfigSettings(ByVal s As String)
        Dim dispString As String = ""

        '************
        ' Check the gross values
        '************
        Dim str As String = "", rtn As Integer
        rtn = GetMyVal(s, "DEVICE NUMBER", True)
        ' Device number, base number, name, suppress flag and version are kept in the Clone
        ' fields, while IP address and port are only compared.
        CloneDeviceNumber = rtn
        ' A card field that is empty or not a whole number throws here, and the caller's Catch
        ' reports it.
        If rtn <> Convert.ToInt32(txtDevNo.Text) Then
            dispString = dispString + "Current Device # = " + txtDevNo.Text + _
               "   Desired Device # = " + rtn.ToString + vbNewLine
        End If
        rtn = GetMyVal(s, "BASE NUMBER", True)
        CloneBaseNumber = rtn
        If rtn <> Convert.ToInt32(txtBOP.Text) Then
            dispString = dispString + "Current Base # = " + txtBOP.Text + _
               "   Desired Base # = " + rtn.ToString + vbNewLine
        End If
        str = GetMyVal(s, "DEVICE NAME", False)
        CloneDeviceName = str
        ' A missing name comes back as "", so it shows as a difference unless the card name is
        ' also empty.
        If str <> txtDevName.Text Then
            dispString = dispString + "Current Device Name = " + txtDevName.Text + _
               "   Desired Device Name = " + str + vbNewLine
        End If
        rtn = GetMyVal(s, "OBJECT SUPRESS", True)
        CloneObjectSuppress = rtn
        If rtn <> SupressFlag Then
            dispString = dispString + "Current Suppress = " + SupressFlag.ToString + _
               "   Desired Suppress = " + rtn.ToString + vbNewLine
        End If
        str = GetMyVal(s, "IP ADDRESS", False)
        If str <> GetIPString() Then
            dispString = dispString + "Warning! Current IP Address = " + GetIPString() + _
               "   Desired IP Address = " + str + vbNewLine
        End If
        rtn = GetMyVal(s, "PORT", True)
        ' A missing key returns -1, which shows as a difference against any real card value.
        If rtn <> Convert.ToInt32(txtPort.Text) Then
            dispString = dispString + "Warning! Current Port = " + txtPort.Text + _
               "   Desired Port = " + rtn.ToString + vbNewLine
        End If
        rtn = GetMyVal(s, "VERSION", True)
        CloneVersion = rtn
        If rtn <> Convert.ToInt32(txtVer.Text) Then
            dispString = dispString + "Warning! Current Version = " + txtVer.Text + _
               "   Desired Version " + rtn.ToString + vbNewLine
        End If

        Return dispString


    End Function

    Public Function GetIPString() As String
        Dim adr As String
        ' The address is joined from the four txtIP boxes in order 1 to 4, as text, so it matches
        ' the clone file value only character for character.
        adr = txtIP_1.Text + "." + txtIP_2.Text + "." + txtIP_3.Text + "." + txtIP_4.Text

Leave_Cool:
        Return adr

    End Function

    Public Function GetMyVal(ByRef s As String, ByVal srch As String, ByVal IsNum As Boolean)
        Dim rtn As Object
        If IsNum = True Then
            rtn = -1
        Else
            rtn = ""
        End If
        Dim ii As Integer
        Dim tmp As String
        ' The key is matched as a substring anywhere in the text, so the first occurrence wins,
        ' even inside other text. A missing key shows a warning and returns -1 for numbers or ""
        ' for text.
        ii = InStr(s, srch)
        If ii <> 0 Then
            ' The value is the whole line after the first line that holds the key. For "DEVICE
            ' NUMBER" + CRLF + "1234" + CRLF, the key is at 1 and its CRLF at 14, so the value
            ' starts at 16 and jj is 20, giving Mid(s, 16, 4) = "1234".
            ii = InStr(ii, s, vbNewLine)
            If ii <> 0 Then
                ' Skipping two characters assumes CRLF line ends. The value line must itself end
                ' with CRLF, so a value on a last line with no line end is not extracted.
                ii = ii + 2
                Dim jj As Integer
                jj = InStr(ii, s, vbNewLine)
                If jj <> 0 Then
                    tmp = Mid(s, ii, jj - ii)
                    If IsNum = True Then
                        ' A value line that is not a whole number throws here. GetMyVal has no
                        ' handler, so the exception goes to the caller.
                        rtn = Convert.ToInt32(tmp)
                    Else
                        rtn = tmp
                    End If
                Else
                    MsgBox("Couldn't Extract " + srch, MsgBoxStyle.OkOnly, "Warning")
                End If
            Else
                MsgBox("Couldn't Extract " + srch, MsgBoxStyle.OkOnly, "Warning")
            End If
        Else
            MsgBox("Couldn't Extract " + srch, MsgBoxStyle.OkOnly, "Warning")
        End If
Leave_Cool:
        Return rtn
    End Function

    Private Sub cbxWhoGlobal_ForeColorChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbxWhoGlobal.ForeColorChanged
    End Sub

    Private Sub cbxWhoGlobal_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles cbxWhoGlobal.Paint

    End Sub

    Private Sub lvwObjectBACnet_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvwObjectBACnet.SelectedIndexChanged

    End Sub

    Private Sub lblSoftwareVersion_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblSoftwareVersion.Click

    End Sub

    Private Sub txtCommStatus_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCommStatus.TextChanged
        ' Any text change starts the delay after which the status goes back to "Idle ...".
        tmrCommStatus.Enabled = True
    End Sub

    Private Sub tmrCommStatus_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmrCommStatus.Tick
        tmrCommStatus.Enabled = False
        ' Writing "Idle ..." raises TextChanged again when the text differed, so the timer is
        ' started once more.
        txtCommStatus.Text = "Idle ..."
    End Sub
    Private Sub Subnet2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Subnet2.KeyPress
        ' The order of the three checks matters. First every non-digit, and every key while the
        ' box is red, is rejected. The dot test then only moves focus. The backspace/delete test
        ' comes last so it overrides the first one and a red value can still be shortened.
        If Asc(e.KeyChar) < 48 Or Asc(e.KeyChar) > 57 Or Subnet2.ForeColor = Color.Red Then ' These characters denote Numbers ONLY. Any other character will cause an error to be displayed
            e.Handled = True
        End If
        ' Dots move focus SubNet4, SubNet3, Subnet2, Subnet1, the order the mask string is built
        ' in, and from Subnet1 back to SubNet4.
        If Asc(e.KeyChar) = 46 Then ' If a dot is pressed, the focuswill shift to the next textbox.
            e.Handled = True
            Subnet1.Focus()
        End If
        If Asc(e.KeyChar) = 8 Or Asc(e.KeyChar) = 127 Then ' Backspace or delete will erase characters
            e.Handled = False
        End If
        Return
    End Sub
    Private Sub Subnet2_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Subnet2.TextChanged
        If Not Subnet2.Text = "" Then ' Nothing should happen unless a text is present.
            ' Typed text always fits Int16. A box turns red as soon as it passes 255 and then
            ' takes no more digits, so it holds at most four digits, at most 9999.
            If Convert.ToInt16(Subnet2.Text) > 255 Or Convert.ToInt16(Subnet2.Text) < 0 Then ' Value should be between 0 - 255 else color will chage to red as an indication that something is wrong.
                Subnet2.ForeColor = Color.Red
            Else
                Subnet2.ForeColor = Color.Green
                ' Only an in-range change in this box rebuilds the string, and it takes the other
                ' three boxes as they stand, whatever their colour.
                CheckSubNetMask = SubNet4.Text + "." + SubNet3.Text + "." + Subnet2.Text + "." + Subnet1.Text

            End If
        Else
            ' Yellow marks an empty box. Check_Write_Button still runs on every change, whatever
            ' the colour.
            Subnet2.ForeColor = Color.Yellow
        End If
        Check_Write_Button()
    End Sub
    Private Sub SubNet4_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles SubNet4.KeyPress
        If Asc(e.KeyChar) < 48 Or Asc(e.KeyChar) > 57 Or SubNet4.ForeColor = Color.Red Then ' These characters denote Numbers ONLY. Any other character will cause an error to be displayed
            e.Handled = True
        End If
        If Asc(e.KeyChar) = 46 Then ' If a dot is pressed, the focus will shift to the next textbox.
            e.Handled = True
            SubNet3.Focus()
        End If
        If Asc(e.KeyChar) = 8 Or Asc(e.KeyChar) = 127 Then ' Backspace or delete will erase characters
            e.Handled = False
        End If
        Return
    End Sub
    Private Sub SubNet4_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles SubNet4.TextChanged
        If Not SubNet4.Text = "" Then ' Nothing should happen unless a text is present.
            If Convert.ToInt16(SubNet4.Text) > 255 Or Convert.ToInt16(SubNet4.Text) < 0 Then ' Value should be between 0 - 255 else color will chage to red as an indication that something is wrong.
                SubNet4.ForeColor = Color.Red
            Else
                SubNet4.ForeColor = Color.Green
                CheckSubNetMask = SubNet4.Text + "." + SubNet3.Text + "." + Subnet2.Text + "." + Subnet1.Text
            End If
        Else
            SubNet4.ForeColor = Color.Yellow
        End If
        Check_Write_Button()
    End Sub
    Private Sub SubNet3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles SubNet3.KeyPress
        If Asc(e.KeyChar) < 48 Or Asc(e.KeyChar) > 57 Or SubNet3.ForeColor = Color.Red Then ' These characters denote Numbers ONLY. Any other character will cause an error to be displayed
            e.Handled = True
        End If
        If Asc(e.KeyChar) = 46 Then ' If a dot is pressed, the focus will shift to the next textbox.
            e.Handled = True
            Subnet2.Focus()
        End If
        If Asc(e.KeyChar) = 8 Or Asc(e.KeyChar) = 127 Then ' Backspace or delete will erase characters
            e.Handled = False
        End If
        Return
    End Sub
    Private Sub SubNet3_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles SubNet3.TextChanged
        If Not SubNet3.Text = "" Then ' Nothing should happen unless a text is present.
            If Convert.ToInt16(SubNet3.Text) > 255 Or Convert.ToInt16(SubNet3.Text) < 0 Then ' Value should be between 0 - 255 else color will chage to red as an indication that something is wrong.
                SubNet3.ForeColor = Color.Red
            Else
                SubNet3.ForeColor = Color.Green
                CheckSubNetMask = SubNet4.Text + "." + SubNet3.Text + "." + Subnet2.Text + "." + Subnet1.Text
            End If
        Else
            SubNet3.ForeColor = Color.Yellow
        End If
        Check_Write_Button()
    End Sub
    Private Sub Subnet1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Subnet1.KeyPress
        If Asc(e.KeyChar) < 48 Or Asc(e.KeyChar) > 57 Or Subnet1.ForeColor = Color.Red Then ' These characters denote Numbers ONLY. Any other character will cause an error to be displayed
            e.Handled = True
        End If
        If Asc(e.KeyChar) = 46 Then ' If a dot is pressed, the focus will shift to the next textbox.
            e.Handled = True
            SubNet4.Focus()
        End If
        If Asc(e.KeyChar) = 8 Or Asc(e.KeyChar) = 127 Then ' Backspace or delete will erase characters
            e.Handled = False
        End If
        Return
    End Sub
    Private Sub Subnet1_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Subnet1.TextChanged
        If Not Subnet1.Text = "" Then ' Nothing should happen unless a text is present.
            If Convert.ToInt16(Subnet1.Text) > 255 Or Convert.ToInt16(Subnet1.Text) < 0 Then ' Value should be between 0 - 255 else color will chage to red as an indication that something is wrong.
                Subnet1.ForeColor = Color.Red
            Else
                Subnet1.ForeColor = Color.Green
                CheckSubNetMask = SubNet4.Text + "." + SubNet3.Text + "." + Subnet2.Text + "." + Subnet1.Text
            End If
        Else
            Subnet1.ForeColor = Color.Yellow
        End If
        Check_Write_Button()
    End Sub
    Private Sub IP2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles IP2.KeyPress
        If Asc(e.KeyChar) < 48 Or Asc(e.KeyChar) > 57 Or IP2.ForeColor = Color.Red Then ' These characters denote Numbers ONLY. Any other character will cause an error to be displayed
            e.Handled = True
        End If
        If Asc(e.KeyChar) = 46 Then ' If a dot is pressed, the focuswill shift to the next textbox.
            e.Handled = True
            IP1.Focus()
        End If
        If Asc(e.KeyChar) = 8 Or Asc(e.KeyChar) = 127 Then ' Backspace or delete will erase characters
            e.Handled = False
        End If
        Return
    End Sub
    Private Sub IP2_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles IP2.TextChanged
        If Not IP2.Text = "" Then ' Nothing should happen unless a text is present.
            If Convert.ToInt16(IP2.Text) > 255 Or Convert.ToInt16(IP2.Text) < 0 Then ' Value should be between 0 - 255 else color will chage to red as an indication that something is wrong.
                IP2.ForeColor = Color.Red
            Else
                IP2.ForeColor = Color.Green
                ' Same rule as the subnet boxes: the string is rebuilt only on an in-range change
                ' in this box, from all four boxes as they stand.
                CheckIPMask = IP4.Text + "." + IP3.Text + "." + IP2.Text + "." + IP1.Text
            End If
        Else
            IP2.ForeColor = Color.Yellow
        End If
        Check_Write_Button()
    End Sub
    Private Sub IP4_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles IP4.KeyPress
        If Asc(e.KeyChar) < 48 Or Asc(e.KeyChar) > 57 Or IP4.ForeColor = Color.Red Then ' These characters denote Numbers ONLY. Any other character will cause an error to be displayed
            e.Handled = True
        End If
        If Asc(e.KeyChar) = 46 Then ' If a dot is pressed, the focuswill shift to the next textbox.
            e.Handled = True
            IP3.Focus()
        End If
        If Asc(e.KeyChar) = 8 Or Asc(e.KeyChar) = 127 Then ' Backspace or delete will erase characters
            e.Handled = False
        End If
        Return
    End Sub
    Private Sub IP4_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles IP4.TextChanged
        If Not IP4.Text = "" Then ' Nothing should happen unless a text is present.
            If Convert.ToInt16(IP4.Text) > 255 Or Convert.ToInt16(IP4.Text) < 0 Then ' Value should be between 0 - 255 else color will chage to red as an indication that something is wrong.
                IP4.ForeColor = Color.Red
            Else
                IP4.ForeColor = Color.Green
                CheckIPMask = IP4.Text + "." + IP3.Text + "." + IP2.Text + "." + IP1.Text
            End If
        Else
            IP4.ForeColor = Color.Yellow
        End If
        Check_Write_Button()
    End Sub
    Private Sub IP3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles IP3.KeyPress
        If Asc(e.KeyChar) < 48 Or Asc(e.KeyChar) > 57 Or IP3.ForeColor = Color.Red Then ' These characters denote Numbers ONLY. Any other character will cause an error to be displayed
            e.Handled = True
        End If
        If Asc(e.KeyChar) = 46 Then ' If a dot is pressed, the focuswill shift to the next textbox.
            e.Handled = True
            IP2.Focus()
        End If
        If Asc(e.KeyChar) = 8 Or Asc(e.KeyChar) = 127 Then ' Backspace or delete will erase characters
            e.Handled = False
        End If
        Return
    End Sub
    Private Sub IP3_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles IP3.TextChanged
        If Not IP3.Text = "" Then ' Nothing should happen unless a text is present.
            If Convert.ToInt16(IP3.Text) > 255 Or Convert.ToInt16(IP3.Text) < 0 Then ' Value should be between 0 - 255 else color will chage to red as an indication that something is wrong.
                IP3.ForeColor = Color.Red
            Else
                IP3.ForeColor = Color.Green
                CheckIPMask = IP4.Text + "." + IP3.Text + "." + IP2.Text + "." + IP1.Text
            End If
        Else
            IP3.ForeColor = Color.Yellow
        End If
        Check_Write_Button()
    End Sub
    Private Sub IP1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles IP1.KeyPress
        If Asc(e.KeyChar) < 48 Or Asc(e.KeyChar) > 57 Or IP1.ForeColor = Color.Red Then ' These characters denote Numbers ONLY. Any other character will cause an error to be displayed
            e.Handled = True
        End If
        If Asc(e.KeyChar) = 46 Then ' If a dot is pressed, the focuswill shift to the next textbox.
            e.Handled = True
            IP4.Focus()
        End If
        If Asc(e.KeyChar) = 8 Or Asc(e.KeyChar) = 127 Then ' Backspace or delete will erase characters
            e.Handled = False
        End If
        Return
    End Sub
    Private Sub IP1_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles IP1.TextChanged

        If Not IP1.Text = "" Then ' Nothing should happen unless a text is present.
            If Convert.ToInt16(IP1.Text) > 255 Or Convert.ToInt16(IP1.Text) < 0 Then ' Value should be between 0 - 255 else color will chage to red as an indication that something is wrong.
                IP1.ForeColor = Color.Red
            Else
                IP1.ForeColor = Color.Green
                CheckIPMask = IP4.Text + "." + IP3.Text + "." + IP2.Text + "." + IP1.Text
            End If
        Else
            IP1.ForeColor = Color.Yellow
        End If
        Check_Write_Button()

    End Sub

    Private Sub sendnet_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles sendnet.Click
        Dim k As Boolean = SendSubNetMask()
    End Sub

End Class
