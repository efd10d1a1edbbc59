Imports System.IO
Imports System.Threading.Thread
Imports System.Text
Imports System.Runtime.InteropServices


Partial Public Class frm_Config
    Inherits System.Windows.Forms.Form

    ' Upload the Object List, default CLN file and .LCP file
    ' To the network card 
    Private Sub btnUploadObjects_Click(ByVal sender As System.Object, _
                       ByVal e As System.EventArgs) Handles btnUploadObjects.Click
        Dim I As Integer
        Dim J As Integer
        Dim ObjArr As New Collection

        Try


            btnUploadObjects.Enabled = False
            Dim S As String
            S = "Warning! This will completely overwrite whatever objects are currently resident in the Bacnet Interface Card. Continue? (Y/N)"
            Dim MyResult As MsgBoxResult
            MyResult = MsgBox(S, MsgBoxStyle.YesNo, "Upload List?")
            ObjArr.Clear()

            ' Are we shure?
            Dim QuitFlag As Boolean = False
            If MyResult = MsgBoxResult.Yes Then
                ' Both lists are cleared only once the user answers Yes.
                BacnetObjectList.Clear()
                ' Also erase the current compare objects
                CompareForm.ClearColumn(1)
                CompareForm.CurrentObjects1.Clear()


                ' The form stays disabled for the whole card exchange. Finally re-enables it on
                ' every path, including No and exceptions.
                Enabled = False

                ' Turn off scanning in the card
                If SetBacnetScanMode(False) = True Then
                    ' Clear the FLASH programming Bits
                    If SetOrClearFlashBits(127, False) = True Then
                        ' First sort all the rows by object ID
                        Dim myColumn As DataGridViewColumn = objEditLV.Columns("DecimalNumber")
                        ' Sorting before collecting makes ObjArr, the saved file and the card's
                        ' object list all ascend by DecimalNumber. The order comes from CompareEx
                        ' through the SortCompare handler.
                        objEditLV.Sort(myColumn, System.ComponentModel.ListSortDirection.Ascending)

                        objEditLV.Refresh()

                        ' First, collect the selected rows and let GoodRow = the # of good rows
                        Dim GoodRow As Integer = 0
                        Dim MyDataGridRow As DataGridViewRow
                        Dim MyDataGridCheckCell As DataGridViewCheckBoxCell
                        ' Do it the old way to move it
                        objEditLV.PerformLayout()
                        ' Loop through the dgv one row at a time
                        For I = 0 To objEditLV.Rows.Count - 1
                            MyDataGridRow = New DataGridViewRow
                            MyDataGridRow = objEditLV.Rows(I)
                            ' IDBase is a unique identifier for each object
                            If Val(MyDataGridRow.Cells("DecimalNumber").Value) <> -1 Then
                                MyDataGridCheckCell = MyDataGridRow.Cells("SelObject")
                                ' If the x is checked for the row, then ...
                                If MyDataGridCheckCell.Value = True Or _
                                    MyDataGridCheckCell.Value = CheckState.Checked Then
                                    GoodRow += 1
                                    ' Load this object to the collection
                                    ObjArr.Add(MyDataGridRow, Before:=Nothing, After:=Nothing, Key:=Nothing)
                                End If
                            End If

                        Next
                        ' Erase all objects
                        If EraseFlash(0) = True Then
                            ' if save the new config to file checked
                            If ckbSaveUpload.Checked = True Or _
                               ckbSaveUpload.CheckState = CheckState.Checked Then

                                Dim MyString As String
                                MyString = txtFileToSave.Text
                                ' The extension check ignores case. "plant.CLN" is kept as it is,
                                ' while "plant" becomes "plant.cln".
                                If Strings.Right(MyString.ToUpper, 4) <> ".CLN" Then
                                    MyString = MyString & ".cln"
                                End If
                                txtFileToSave.Text = MyString
                                MyString = MyDataPath & "\" & MyString

                                Dim outFile As System.IO.TextWriter
                                ' Passing False overwrites any existing file of that name instead
                                ' of appending.
                                outFile = My.Computer.FileSystem.OpenTextFileWriter(MyString, False)
                                outFile.NewLine = vbCrLf
                                ' File layout: a tab-separated header of column names, one line
                                ' per selected row, then bracketed sections with one value line
                                ' each. [END CONFIG] closes the device part and the network part
                                ' follows.
                                WriteRowHeader(outFile)
                                Dim LR As DataGridViewRow
                                For J = 1 To GoodRow
                                    LR = ObjArr(J)
                                    WriteRow(outFile, LR)
                                Next J
                                outFile.WriteLine("[END OBJECTS]")
                                outFile.WriteLine("[DEVICE NUMBER]")
                                outFile.WriteLine(txtDevNo.Text)

                                outFile.WriteLine("[BASE NUMBER]")
                                outFile.WriteLine(txtBOP.Text)

                                outFile.WriteLine("[DEVICE NAME]")
                                outFile.WriteLine(txtDevName.Text)

                                outFile.WriteLine("[OBJECT SUPRESS]")
                                ' The suppress flags are written as a decimal integer.
                                outFile.WriteLine(SupressFlag.ToString)

                                outFile.WriteLine("[END CONFIG]")

                                ' Now write the network file
                                outFile.WriteLine("[IP ADDRESS]")
                                Dim IpAddress As String
                                IpAddress = txtIP_1.Text & "." & txtIP_2.Text & _
                                "." & txtIP_3.Text & "." & txtIP_4.Text
                                outFile.WriteLine(IpAddress)

                                outFile.WriteLine("[PORT]")
                                outFile.WriteLine(txtPort.Text)

                                outFile.WriteLine("[VERSION]")
                                outFile.WriteLine(txtVer.Text)

                                outFile.WriteLine("[END]")
                                outFile.Flush()
                                outFile.Close()
                                outFile.Dispose()

                            End If

                            ' Upload to the Card
                            ProgressBar1.Visible = True
                            lblProgBarDesc.Visible = True
                            lblProgBarDesc.Text = "Uploading Object List"
                            ProgressBar1.Minimum = 0
                            ProgressBar1.Maximum = GoodRow
                            ProgressBar1.Value = 0
                            ProgressBar1.Style = ProgressBarStyle.Continuous
                            lblProgDesc2.Visible = True
                            Dim ObjectID As Integer
                            Dim LCPVal As Integer
                            Dim ABSVal As Integer
                            For I = 1 To GoodRow
                                MyDataGridRow = ObjArr(I)
                                ' 1) Clear the Debug buffer
                                ClearBuffer(0, 100)
                                ' 2) Clear pointer to Debug Buffer
                                OutBufPtr = 0
                                ' 3) Form the OutBufString
                                OutBufString = ""
                                ' 4) Place the Finished string into the Debug Buffer
                                Dim ByteString As String
                                ByteString = ""
                                ObjectID = Val(MyDataGridRow.Cells("DecimalNumber").Value)
                                LCPVal = Val(MyDataGridRow.Cells("ObjLCP").Value)
                                ABSVal = Val(MyDataGridRow.Cells("ObjAbs").Value)
                                ' Save New Two Byte ObjectID 
                                ' by Converting the Object Number MSB and LSB to Two Bytes
                                lblProgDesc2.Text = "Loading " & MyDataGridRow.Cells("ObjID2").Value
                                lblProgDesc2.Refresh()
                                Dim MyAdd As Integer
                                ' Records are packed back to back from address 0 on page 0. The
                                ' third selected object lands at address 8.
                                MyAdd = (I - 1) * 4
                                ' Each object record is four bytes: object number high byte,
                                ' object number low byte, LCP, ABS. Object 1000 gives Chr(3) &
                                ' Chr(232), since Int(1000 / 256) = 3 and 1000 And 255 = 232. The
                                ' split only holds object numbers up to 65535.
                                ByteString = Chr(Int(ObjectID / 256)) & Chr(ObjectID And 255) & Chr(LCPVal) & Chr(ABSVal)
                                ' Each send is tried twice. Only the second failure aborts, and it
                                ' sets QuitFlag so the string stage, the rebuild and the scan
                                ' re-enable are skipped.
                                If Not SendNameString(ByteString, 0, MyAdd) Then
                                    If Not SendNameString(ByteString, 0, MyAdd) Then
                                        Dim ErrString As String
                                        ErrString = "Failed to Upload to RAM: Object " & _
                                        MyDataGridRow.Cells("ObjID2").Value & vbCrLf
                                        ErrString = ErrString & "Aborting Upload. " & _
                                        "If necessary, please re-create the Object List"
                                        MsgBox(ErrString, MsgBoxStyle.OkOnly, "Error")
                                        ' Reset the no good variable
                                        QuitFlag = True
                                        Exit For
                                    End If
                                End If
                                ' Set the counter
                                ProgressBar1.Value = I
                            Next
                            ' Clear the Status text
                            lblProgBarDesc.Visible = False
                            lblProgDesc2.Visible = False
                            ' Now set the number of Good Objects
                            If SetTotalObjectsInFlash(GoodRow) = False Then
                                If SetTotalObjectsInFlash(GoodRow) = False Then
                                    Dim ErrString As String
                                    ErrString = "Failed to Set EEPROM Value = Number of Flash Objects" & vbCrLf
                                    ErrString = ErrString & "Aborting Upload. "
                                    MsgBox(ErrString, MsgBoxStyle.OkOnly, "Error")
                                    ' Reset the no good variable
                                    QuitFlag = True
                                End If
                            End If

                            ' The object list is in RAM and In EEPROM
                            ' Now, create the string index
                            ' Form the Name string
                            Dim MyDataPage As Integer
                            Dim MyIndexPage As Integer
                            Dim TotBytes As Integer
                            If QuitFlag = False Then
                                ' Flag value 1 is set only after the object records and the count
                                ' are written. The string flag, value 2, waits until every string
                                ' and index entry has been sent.
                                If SetOrClearFlashBits(1, True) = True Then
                                    MyIndexPage = 8
                                    MyDataPage = 9
                                    '   Set the Flash ctrl bits - First erase the index Flash page
                                    ' Flash page is 32 for Strings
                                    lblProgBarDesc.Visible = True
                                    lblProgBarDesc.Text = "Erasing String Index Page Of Flash"
                                    If EraseFlash(32) = True Then
                                        lblProgBarDesc.Text = "Uploading Strings + Index Table"
                                        Dim ix As Integer
                                        Dim MyPtr As Integer
                                        ' Keep track of the page nunmbers
                                        Dim MyAddPage As Integer

                                        ' Start at address 0 in both the Index Page and the String page of FLASH
                                        TotBytes = 0
                                        MyPtr = 0
                                        MyAddPage = 0
                                        For ix = 1 To GoodRow

                                            Dim MyString As String
                                            Dim MyDataGridRow2 As DataGridViewRow
                                            Dim ByteString As String
                                            MyString = ""
                                            MyDataGridRow2 = ObjArr(ix)
                                            If MyDataGridRow2.Cells("objDesc").Value IsNot Nothing Then
                                                MyString = MyDataGridRow2.Cells("objDesc").Value
                                            End If

                                            ' Error checking
                                            ' need to find out if the next string is going to run over the
                                            ' Flash page boundry.
                                            If MyPtr + MyString.Length > 100 * 163 Then
                                                MyPtr = 0
                                                MyDataPage = MyDataPage + 1
                                                MyAddPage = 0
                                            End If
                                            ' Each index entry is four bytes: the string's address
                                            ' within its data page (high, low), the data page, and
                                            ' the length. A 12-character description at address 40
                                            ' on page 9 gives Chr(0) & Chr(40) & Chr(9) & Chr(12).
                                            ' The length occupies a single byte.
                                            ByteString = Chr(Int(MyAddPage / 256)) & Chr(MyAddPage And 255) & Chr(MyDataPage) & Chr(MyString.Length)
                                            ' Index entry ix sits at (ix - 1) * 4 on index page 8.
                                            ' Entry order therefore matches record order on page
                                            ' 0, and both follow ObjArr.
                                            If SendNameString(ByteString, MyIndexPage, (ix - 1) * 4) = False Then
                                                If SendNameString(ByteString, MyIndexPage, (ix - 1) * 4) = False Then
                                                    Dim ErrString As String
                                                    ErrString = "Failed to Upload to RAM: String Index " & ix.ToString
                                                    ErrString = ErrString & "Aborting Upload. If necessary, please re-create the Object List"
                                                    MsgBox(ErrString, MsgBoxStyle.OkOnly, "Error")
                                                    ' Reset the no good variable
                                                    QuitFlag = True
                                                    Exit For
                                                End If
                                            End If

                                            ' Save New String to Flash control bits
                                            ByteString = MyString
                                            ' Dont send anything if no characters
                                            If MyString.Length > 0 Then
                                                If SendNameString(ByteString, MyDataPage, MyAddPage) = False Then
                                                    If SendNameString(ByteString, MyDataPage, MyAddPage) = False Then
                                                        Dim ErrString As String
                                                        ErrString = "Failed to Upload to RAM: String @ Index " & ix.ToString
                                                        ErrString = ErrString & "Aborting Upload. If necessary, please re-create the Object List"
                                                        MsgBox(ErrString, MsgBoxStyle.OkOnly, "Error")
                                                        ' Reset the no good variable
                                                        QuitFlag = True
                                                        Exit For
                                                    End If
                                                End If
                                            End If
                                            ' Set the pointer for the next string
                                            MyAddPage = MyAddPage + MyString.Length
                                            MyPtr = MyPtr + MyString.Length
                                            ' Set the progress bar
                                            ProgressBar1.Value = ix
                                            lblProgDesc2.Text = "Total = " & TotBytes.ToString & " Bytes"
                                            lblProgDesc2.Refresh()

                                        Next
                                        ' Set the string ctrl bits
                                        If QuitFlag = False Then
                                            If SetOrClearFlashBits(2, True) = False Then
                                                Dim ErrString As String
                                                ErrString = "Failed to Set Flash Control Bit 1 - Name Strings Enabled" & vbCrLf
                                                ErrString = ErrString & "Aborting Upload. "
                                                MsgBox(ErrString, MsgBoxStyle.OkOnly, "Error")
                                                QuitFlag = True
                                            Else
                                                ' Rebuild the online list from the contents of the Flash object list
                                                If ReBuildInternalArrays() = False Then
                                                    Dim ErrString As String
                                                    ErrString = "Failed To Build Internal Arrays In Card " & vbCrLf
                                                    ErrString = ErrString & "Card Cannot Function In This Mode. Polling Will Remain Disabled"
                                                    MsgBox(ErrString, MsgBoxStyle.OkOnly, "Error")
                                                    ' Reset the no good variable
                                                    QuitFlag = True
                                                Else
                                                    ' If cloning, then Rewrite the CLN file info
                                                    If UploadMode = 7 Then
                                                        txtBOP.Text = CloneBaseNumber
                                                        txtDevName.Text = CloneDeviceName
                                                        txtDevNo.Text = CloneDeviceNumber
                                                        Dim HI As Integer
                                                        For HI = 0 To 5
                                                            If CloneObjectSuppress And (2 ^ HI) Then
                                                                clbSetupFlag.SetItemChecked(HI, True)
                                                            Else
                                                                clbSetupFlag.SetItemChecked(HI, False)
                                                            End If
                                                        Next
                                                        btnWrite_Click(Nothing, Nothing)

                                                    End If

                                                End If
                                            End If
                                        End If
                                    Else
                                        Dim ErrString As String
                                        ErrString = "Failed to Erase Flash Name Storage "
                                        ErrString = ErrString & "Aborting Upload."
                                        MsgBox(ErrString, MsgBoxStyle.OkOnly, "Error")
                                        QuitFlag = True
                                    End If
                                Else
                                    Dim ErrString As String
                                    ErrString = "Failed to Set Flash Control Bit 0 - Object List Enabled" & vbCrLf
                                    ErrString = ErrString & "Aborting Upload. "
                                    MsgBox(ErrString, MsgBoxStyle.OkOnly, "Error")
                                    QuitFlag = True
                                End If
                            End If

                        Else
                            Dim ErrString As String
                            ErrString = "Failed to Erase Flash Object Index Page "
                            ErrString = ErrString & "Aborting Upload."
                            MsgBox(ErrString, MsgBoxStyle.OkOnly, "Error")
                            QuitFlag = True
                        End If
                    Else
                        Dim ErrString As String
                        ErrString = "Failed to Clear Flash Control Bits " & vbCrLf
                        ErrString = ErrString & "Aborting Upload. "
                        MsgBox(ErrString, MsgBoxStyle.OkOnly, "Error")
                        QuitFlag = True
                    End If
                Else
                    Dim ErrString As String
                    ErrString = "Failed to Disable Object Scanning in Card" & vbCrLf
                    ErrString = ErrString & "Aborting Upload. If necessary, Re-Initialize Card"
                    MsgBox(ErrString, MsgBoxStyle.OkOnly, "Error")
                    QuitFlag = True
                End If

                ' Upload has completed, hide the progress display
                ProgressBar1.Visible = False
                lblProgBarDesc.Visible = False
                lblProgDesc2.Visible = False

                ' Turn scanning back on in the card
                If QuitFlag = False Then
                    If SetBacnetScanMode(True) = False Then
                        Dim ErrString As String
                        ErrString = "Failed to Re-Enable Object Scanning in Card" & vbCrLf
                        ErrString = ErrString & "If necessary, Re-Initialize Card"
                        MsgBox(ErrString, MsgBoxStyle.OkOnly, "Error")
                    End If
                    ' Reset the global object suppress variables
                    ForcedRebuildWithoutUpload = False
                    MsgBox("Upload of Objects Complete!", MsgBoxStyle.OkOnly, "Upload Sucessful")
                End If
                ' This runs on every path after the user answers Yes, whether the upload succeeded
                ' or not.
                resetBACnet("")
            End If
        Catch ex As Exception
            Enabled = True
            SetTabColor(True)
            tabNetwork.Enabled = True
            MsgBox(ex.ToString, MsgBoxStyle.OkOnly, "Error")
        Finally
            Enabled = True
            SetTabColor(True)
            tabNetwork.Enabled = True
        End Try


    End Sub

    ' For the ASCII write to file function
    Public Sub WriteRow(ByRef t As System.IO.TextWriter, ByRef r As DataGridViewRow)
        Dim rcolval As DataGridViewCell
        Dim i As Integer
        Dim s As String
        s = ""
        For i = 1 To r.Cells.Count
            rcolval = r.Cells(i - 1)
            ' Empty cells are set to "" in the grid itself, so writing a row changes its cells.
            If rcolval.Value = Nothing Then
                rcolval.Value = ""
            End If
            s = s & rcolval.Value.ToString & vbTab
        Next
        ' This drops the trailing tab. A row with no cells makes Substring throw.
        s = s.Substring(0, s.Length - 1)
        t.WriteLine(s)
    End Sub
    Public Sub WriteRowHeader(ByRef t As System.IO.TextWriter)
        Dim rcolval As DataGridViewColumn
        Dim i As Integer
        Dim s As String
        s = ""
        For i = 1 To objEditLV.ColumnCount
            rcolval = objEditLV.Columns(i - 1)
            s = s & rcolval.Name & vbTab
        Next
        ' This drops the trailing tab. A grid with no columns makes Substring throw.
        s = s.Substring(0, s.Length - 1)
        t.WriteLine(s)
    End Sub

    ' Erase FLASH memory on the card by writing an 'Enter' to the unit.
    ' This will erase the objects prior to an EEPROM write
    Public Function EraseFlash(ByVal Page As Integer) As Boolean

        Dim OutString As String
        OutString = ""

        ' There are two pages to choose from, either Obj list or string data
        If Page = 0 Or Page = 32 Then
            ' Chr(66 + Page) is the checksum of the two bytes before it, since Asc("B") is 66 and
            ' the sum is Asc("B") + Page. Page 32 gives 98. Any page other than 0 or 32 sends
            ' nothing and the function returns False.
            OutString = "EDITLCD" & vbCr & "B" & Chr(Page) & Chr(66 + Page) & vbCr
            ' Erasing gets a 10000 ms wait, compared with 5000 for a string and 2000 for the other
            ' commands.
            SendAndWait_config(OutString, 2, 10000)
            If ProxyApplicationString.Contains("OK") <> True Then
                Return False
            Else
                Return True
            End If
        End If

    End Function
    ' Funtion which when passed a string and an address, uploads
    ' One string to Flash
    ' Format is:@<Hi Add> <Lo Add> <Data Page> <Length> <Istr> <CkSum> <CR>
    Public Function SendNameString(ByVal Istr As String, ByVal MyPage As Integer, ByVal j As Integer) As Boolean
        Dim k As Integer
        Dim ByteString As String
        ' Frame: "@", address high, address low, page, length, data, checksum, CR, all preceded by
        ' "EDITLCD" and CR. The checksum covers the "@" as well. Address 300 is sent as Chr(1) &
        ' Chr(44).
        ByteString = "@" & (Chr(Int(j / 256)) & Chr(j And 255) & Chr(MyPage) & Chr(Istr.Length) & Istr)
        k = GetAsciiCheckSum(ByteString, True)
        ByteString = ByteString & Chr(k) & vbCr
        ByteString = "EDITLCD" & vbCr & ByteString
        SendAndWait_config(ByteString, 1, 5000)

        ' Success is judged only by "OK" appearing in ProxyApplicationString after the send.
        If ProxyApplicationString.Contains("OK") <> True Then
            Return False
        Else
            Return True
        End If
    End Function

    ' Set the total number of objects in FLASH, There are
    ' Two bytes stored in FLASH, the MSB and the LSB
    Public Function SetTotalObjectsInFlash(ByVal Inval As Integer) As Boolean
        Dim ByteString As String
        Dim k As Integer
        ' '3' sets one byte
        ' '8' Sets two bytes in flash
        ' Amount Val #
        ByteString = "8" & Chr(Int(Inval / 256)) & Chr((Inval And 255))
        k = GetAsciiCheckSum(ByteString, True)
        ByteString = ByteString + Chr(k) & vbCr
        ByteString = "EDITLCD" & vbCr & ByteString
        SendAndWait_config(ByteString, 1, 2000)
        If ProxyApplicationString.Contains("OK") <> True Then
            Return False
        Else
            Return True
        End If

    End Function

    ' If uploading to Flash or when called from frmcompare in the type=(something)
    ' Case, call this unction to set the card objects to the current
    ' internal array settings
    Public Function ReBuildInternalArrays() As Boolean
        Dim ByteString As String
        Dim k As Integer
        ' '7' Creates the online table based on the contents of Nvram
        ' Amount Val #
        ByteString = "7" & Chr(0)
        k = GetAsciiCheckSum(ByteString, True)
        ByteString = ByteString + Chr(k) & vbCr
        ByteString = "EDITLCD" & vbCr & ByteString
        SendAndWait_config(ByteString, 1, 2000)
        If ProxyApplicationString.Contains("OK") <> True Then
            Return False
        Else
            Return True
        End If

    End Function
    ' Called to load the current internal arrays into RAM from FLASH
    Public Function LoadFromFlash() As Boolean
        Dim ByteString As String
        Dim k As Integer
        ByteString = "C" & Chr(0)
        k = GetAsciiCheckSum(ByteString, True)
        ByteString = ByteString + Chr(k) & vbCr
        ByteString = "EDITLCD" & vbCr & ByteString
        SendAndWait_config(ByteString, 1, 2000)
        If ProxyApplicationString.Contains("OK") <> True Then
            Return False
        Else
            Return True
        End If

    End Function
    ' Valid Bits are:
    ' bit 0 (1) Default list available
    ' bit 1 (2) implied network AT this net#, namestrings available for all objects
    ' others are reserverd and should be zero
    Public Function SetOrClearFlashBits(ByVal Inval As Integer, ByVal SetOrClear As Boolean) As Boolean
        Dim ByteString As String
        Dim k As Integer
        If SetOrClear = True Then
            ' Bit 7 tells the card whether to set or clear the bits given in the low seven.
            ' SetOrClearFlashBits(2, True) sends Chr(130).
            Inval = Inval Or 128
        End If
        ByteString = "9" & Chr(Inval)
        k = GetAsciiCheckSum(ByteString, True)
        ByteString = ByteString + Chr(k) & vbCr
        ByteString = "EDITLCD" & vbCr & ByteString
        SendAndWait_config(ByteString, 1, 2000)
        If ProxyApplicationString.Contains("OK") <> True Then
            Return False
        Else
            Return True
        End If

    End Function
    ' Turn scanning off or on for polls or changes of value
    ' This command has nothing to do with saving config to the card
    Public Function SetBacnetScanMode(ByVal OnOff As Boolean) As Boolean
        Dim ByteString As String
        Dim ByteString2 As String
        Dim k As Integer
        If OnOff = True Then
            ByteString2 = Chr(1)
        Else
            ByteString2 = Chr(0)
        End If
        ' Chr(1) turns scanning on and Chr(0) turns it off.
        ByteString = "A" & ByteString2
        k = GetAsciiCheckSum(ByteString, True)
        ByteString = ByteString + Chr(k) & vbCr
        ByteString = "EDITLCD" & vbCr & ByteString
        SendAndWait_config(ByteString, 1, 2000)
        If ProxyApplicationString.Contains("OK") <> True Then
            Return False
        Else
            Return True
        End If

    End Function

    ' Send the IP Mask to the Netburner
    Public Function SendIPMask() As Boolean
        Dim IPString As String
        IPString = ""

        Dim NumberList As String()
        NumberList = Split(CheckIPMask, ".")
        Dim I As Integer
        ' Format = Exx (43-byte string, 8 digits)

        ' Set the new IP Mask
        If NumberList.GetLength(0) = 4 Then
            Dim ByteString As String
            ByteString = ""
            ' Val turns a non-numeric part into 0.
            IPString = "T" & Get2DigitHex(Val(NumberList(0))) & Get2DigitHex(Val(NumberList(1))) & _
                Get2DigitHex(Val(NumberList(2))) & Get2DigitHex(Val(NumberList(3)))
            I = GetAsciiCheckSum(IPString, True)
            IPString = IPString & Chr(I) & vbCr
            ' Send it to the temp IP ADDRESS
            IPString = "EDITLCD" & vbCr & IPString
            SendAndWait_config(IPString, 1, 2000)
            If ProxyApplicationString.Contains("OK") <> True Then
                Return False
            Else
                Return True
            End If
        End If
    End Function
    ' Send the SubNETMask to the Netburner
    Public Function SendSubNetMask() As Boolean
        Dim IPString As String
        IPString = ""

        Dim NumberList As String()
        NumberList = Split(CheckSubNetMask, ".")
        Dim I As Integer

        ' Format = Exx (43-byte string, 8 digits)

        ' Set the new Subnet Mask
        If NumberList.GetLength(0) = 4 Then
            Dim ByteString As String
            ByteString = ""
            IPString = "E" & Get2DigitHex(Val(NumberList(0))) & Get2DigitHex(Val(NumberList(1))) & _
                Get2DigitHex(Val(NumberList(2))) & Get2DigitHex(Val(NumberList(3)))
            I = GetAsciiCheckSum(IPString, True)
            IPString = IPString & Chr(I) & vbCr
            ' Send it to the temp IP ADDRESS
            IPString = "EDITLCD" & vbCr & IPString
            SendAndWait_config(IPString, 1, 2000)


            If ProxyApplicationString.Contains("OK") <> True Then
                Return False
            Else
                Return True
            End If

        End If
    End Function

    ' Create a hex number (as a string) from an ex ascii number
    Public Function CreateNumberStringFromAscii(ByVal Istr As String) As String
        ' Take the input string and create the hex number necessary to
        ' send the string to the netburner, two hex digits per character
        Dim i As Integer
        Dim k As Integer
        Dim TempString As String
        Dim BackString As String
        TempString = ""
        BackString = ""
        For i = 1 To Istr.Length
            k = Asc(Mid(Istr, i, 1))
            ' The high and low nibbles each become one hex digit, so "A" (65) gives "41". Division
            ' by 16 is exact here because the low nibble has already been masked off.
            TempString = Hex((k And 240) / 16) & Hex(k And 15)
            BackString = BackString & TempString
        Next
        Return BackString
    End Function
    Public Function GetCVal(ByVal IVal As Integer, ByVal ILen As Integer) As Integer
        Select Case ILen
            Case 2
                ' Return the LSB
                Return (IVal And 255)
            Case 4
                ' Length 4 adds the high and low bytes together, so &H1234 gives &H12 + &H34 = 70.
                ' Lengths other than 2 and 4 return 0.
                Return ((IVal And 65280) / 256) + (IVal And 255)
            Case Else
        End Select
    End Function
    Public Function GetObjectString(ByVal dgvr As DataGridViewRow, ByVal ObjectPosition As String) As String
        Dim s As String
        Dim OurImage As String
        OurImage = ""
        s = ""
        Try
            ClearBuffer(0, 100)
            OutBufPtr = 0
            FormEdit()
            'Form the first part of the response, EDITLCD
            Dim UNum1 As Integer
            UNum1 = Val(dgvr.Cells("DecimalNumber").Value)

            Dim SVal As String
            ' The checksum is computed over the hex text characters, not over the byte values they
            ' spell.
            SVal = "34" & GetXDigitHex(ObjectPosition, 4) & GetXDigitHex(UNum1, 8)
            ' SVal has the 4 digit object suffix + Data to be sent to the card
            SVal = SVal + (Get2DigitHex(GetAsciiCheckSum(SVal, True)) & "0D")
            ' Now place this into the buffer
            PlaceIntoBuffer(0, SVal, 0, 0)
            ' Now create the outstring

            s = ""
            ' Get the string to send to the card
            Dim J As Integer
            For J = 0 To (OutBufPtr - 1)
                s = s & Chr(OutBuf(J))
            Next
            displaySend(OutBufString)
            SendAndWait_config(s, 1, 2000)
        Catch ex As Exception
            MsgBox(ex.ToString, MsgBoxStyle.OkOnly, "Error")
        End Try
        Return OurImage
    End Function

    ''' <summary>
    ''' The checksum is the sum of character codes. With AndIt set, only the low 8 bits are kept:
    ''' "9" &amp; Chr(127) gives 57 + 127 = 184, and sums of 256 or more wrap.
    ''' </summary>
    Public Function GetAsciiCheckSum(ByVal Istr As String, Optional ByVal AndIt As Boolean = True) As Integer
        Dim checksum As Integer = 0
        For lp = 1 To Istr.Length
            checksum = checksum + Asc(Mid(Istr, lp, 1))
        Next
        If AndIt = True Then
            checksum = checksum And &HFF
        End If
        Return checksum
    End Function

    Public Function GetXDigitHex(ByVal INNum As Integer, ByVal PadNum As Integer) As String
        Dim TS As String
        ' Conver the input number to a string of hex characters
        TS = Hex(INNum)
        ' PadLeft never shortens, so a number with more hex digits than PadNum comes back longer
        ' than PadNum.
        Return (TS.PadLeft(PadNum, "0"))
    End Function

    ' Overload the SortCompare event
    Private Sub objeditlv_SortCompare(ByVal sender As Object, _
                                                ByVal e As DataGridViewSortCompareEventArgs) Handles _
                    objEditLV.SortCompare

        ' Setting Handled to True makes the grid use CompareEx's result instead of its own
        ' comparison. This controls the order that the upload relies on.
        e.SortResult = CompareEx(e.CellValue1, e.CellValue2, False)

        e.Handled = True

    End Sub
End Class
