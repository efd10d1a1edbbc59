Imports BacnetConfigurator

''' <summary>
''' The object list built, uploaded into the stand-in's flash, cloned and compared,
''' and the rules they rest on.
''' </summary>
Public Class ObjectListTests

    Private Shared Function Grid(ByVal Window As frm_Config) As String()
        ' Flattens each grid row into its cell values joined by "|", with Nothing as an empty
        ' field; the grid's placeholder new row is skipped so only real rows count.
        Return Window.objEditLV.Rows.Cast(Of DataGridViewRow)().Where(Function(r) Not r.IsNewRow).Select(Function(r) String.Join("|", r.Cells.Cast(Of DataGridViewCell)().Select(Function(c) If(c.Value Is Nothing, "", c.Value.ToString())))).ToArray()
    End Function

    ''' <summary>
    ''' Connects, turns to the Create Object List tab and forces the rebuild, answering Yes.
    ''' </summary>
    Private Shared Function Rebuilt() As frm_Config
        Dim Window = TestCard.Connect(Ui.MainWindow())
        Ui.ShowTab(Window, Window.tabObjectList)
        ' The answer is queued before the click because the click shows a message box, which the
        ' Ui timer answers from Answers in order.
        Ui.Answers.Enqueue(DialogResult.Yes)
        Window.btnForceListBuild.PerformClick()
        Return Window
    End Function

    ''' <summary>
    ''' Uploads the grid's checked rows, answering Yes, optionally saving them as a clone file.
    ''' </summary>
    Private Shared Sub Upload(ByVal Window As frm_Config, Optional ByVal SaveAs As String = Nothing)
        Window.ckbSaveUpload.Checked = SaveAs IsNot Nothing
        If SaveAs IsNot Nothing Then Window.txtFileToSave.Text = SaveAs
        Ui.Answers.Enqueue(DialogResult.Yes)
        ' PerformClick raises no Click on a disabled button, so the button is enabled here
        ' whatever state the grid left it in.
        Window.btnUploadObjects.Enabled = True
        Window.btnUploadObjects.PerformClick()
    End Sub

    <Fact>
    Public Sub ForceRebuildFillsTheGridFromTheRamListWithoutTheSuppressedKinds()
        ' With setup=16 the grid holds seven rows and none of the group kind; the device row comes
        ' last, unchecked, read-only and greyed, and the card's scanning is on after the rebuild.
        Dim Card = TestCard.Start("version=123", "setup=16")
        ' Messages is shared by every test, so it is cleared before each test that checks it.
        Ui.Messages.Clear()
        Ui.Run(Sub()
                   Dim Window = Rebuilt()
                   Dim Rows = Grid(Window)
                   Assert.Equal(7, Rows.Length)
                   ' The check cell's text is rewritten from Checked to True before comparing, so
                   ' either form matches the expected row.
                   Assert.Equal("True|01000001|BOP|LCP 1:1||1|1|1", Rows(0).Replace("Checked", "True"))
                   Assert.Equal("True|004003F9|AOP|LCP 2: Dim Out 1||1017|2|1", Rows(3).Replace("Checked", "True"))
                   Assert.DoesNotContain(Rows, Function(r) r.Contains("Grp."))
                   Dim Device = Window.objEditLV.Rows(6)
                   Assert.StartsWith("Unchecked|020003E8|DEV|Dev. 020003E8", Rows(6))
                   Assert.True(Device.ReadOnly)
                   Assert.Equal(Color.Gray, Device.Cells(1).Style.ForeColor)
                   Assert.True(Card.Scanning)
               End Sub)
        Assert.DoesNotContain(Ui.Messages, Function(m) m.StartsWith("Error|"))
    End Sub

    <Fact>
    Public Sub ForceRebuildOnACardWithoutABusTellsOfBadComm()
        ' With bus=none and no objects set, the grid stays empty and an error box says the card
        ' does not appear to be communicating.
        TestCard.Start("version=123", "bus=none")
        Ui.Messages.Clear()
        Ui.Run(Sub()
                   Dim Window = Rebuilt()
                   Assert.Empty(Grid(Window))
               End Sub)
        Assert.Contains(Ui.Messages, Function(m) m.StartsWith("Error|The Bacnet Card does not appear to be communicating"))
    End Sub

    <Fact>
    Public Sub SelectAllAndNoneLeaveTheDeviceRowOut()
        TestCard.Start("version=123")
        Ui.Run(Sub()
                   Dim Window = Rebuilt()
                   ' Neither button touches the last, device row: None leaves every row unchecked
                   ' and All checks every row but that one.
                   Window.SelNone.PerformClick()
                   Assert.All(Grid(Window), Sub(r) Assert.StartsWith("Unchecked", r))
                   Window.SelAll.PerformClick()
                   Dim Rows = Grid(Window)
                   Assert.All(Rows.Take(Rows.Length - 1), Sub(r) Assert.StartsWith("Checked", r))
                   Assert.StartsWith("Unchecked", Rows.Last())
               End Sub)
    End Sub

    <Fact>
    Public Sub UploadPutsTheCheckedRowsIntoFlashAndTheScanShowsTheirDescriptions()
        Dim Card = TestCard.Start("version=123")
        Ui.Messages.Clear()
        Dim CloneFile As String = Nothing
        Ui.Run(Sub()
                   Dim Window = Rebuilt()
                   ' Rows 1 and 5 are left out and rows 0 and 2 get descriptions; the scan
                   ' afterwards lists the uploaded objects in order, with these two descriptions
                   ' and empty ones for the rest.
                   Window.objEditLV.Rows(1).Cells("SelObject").Value = CheckState.Unchecked
                   Window.objEditLV.Rows(5).Cells("SelObject").Value = CheckState.Unchecked
                   Window.objEditLV.Rows(0).Cells("objDesc").Value = "Lobby Lights"
                   Window.objEditLV.Rows(2).Cells("objDesc").Value = "Stair"
                   ' Passing a name ticks ckbSaveUpload, so the upload also writes plant.cln in
                   ' the program's data folder, which this test reads and deletes at the end.
                   Upload(Window, "plant")
                   Assert.Contains(Ui.Messages, Function(m) m.EndsWith("|Upload of Objects Complete!"))
                   CloneFile = BacTestModule.MyDataPath & "\plant.cln"
                   Ui.ShowTab(Window, Window.tabBACTest)
                   Window.btnReadScan.PerformClick()
                   Dim Names = Window.lvwObjectBACnet.Items.Cast(Of ListViewItem)().Select(Function(r) r.Text & " " & r.SubItems(2).Text).ToArray()
                   Assert.Equal({"0x01000001 (BO 1) Lobby Lights", "0x01000003 (BO 3) Stair", "0x004003F9 (AO 1017) ", "0x000005F5 (AI 1525) ", "0x010010E0 (BO 4320) "}, Names)
               End Sub)
        ' The bytes as the card received them: four-byte records, the string index and the strings.
        Assert.Equal(5, Card.FlashCount)
        Assert.Equal({0, 1, 1, 1, 0, 3, 1, 3, 3, &HF9, 2, 1}, Card.Flash(0).Take(12).Select(Function(b) CInt(b)).ToArray())
        Assert.Equal({0, 0, 9, 12, 0, 12, 9, 5, 0, 17, 9, 0}, Card.Flash(8).Take(12).Select(Function(b) CInt(b)).ToArray())
        ' The two descriptions lie back to back with no separator: 12 bytes of Lobby Lights and 5
        ' of Stair make the 17 read here.
        Assert.Equal("Lobby LightsStair", CardStandIn.Card.Latin1.GetString(Card.Flash(9), 0, 17))
        Assert.Equal(3, Card.FlashBits)
        Dim Saved = IO.File.ReadAllLines(CloneFile)
        IO.File.Delete(CloneFile)
        ' The clone file starts with the grid's column names joined by tabs.
        Assert.Equal("SelObject" & vbTab & "ObjID2" & vbTab & "ObjType2" & vbTab & "ObjName2" & vbTab & "objDesc" & vbTab & "DecimalNumber" & vbTab & "ObjLCP" & vbTab & "ObjAbs", Saved(0))
        Assert.Equal(5, Array.IndexOf(Saved, "[END OBJECTS]") - 1)
        ' Each bracketed key is followed by its value on the next line.
        Assert.Equal("1000", Saved(Array.IndexOf(Saved, "[DEVICE NUMBER]") + 1))
    End Sub

    <Fact>
    Public Sub DescriptionsBeyondAFlashPageGoOnTheNextPage()
        Dim Card = TestCard.Start({"version=123", "bus=none"}.Concat(Enumerable.Range(1, 70).Select(Function(n) "object=" & n & ",1," & n & ",R" & n)).ToArray())
        Ui.Messages.Clear()
        Ui.Run(Sub()
                   Dim Window = Rebuilt()
                   For Row = 0 To 69
                       ' Mod binds tighter than +, so row n gets the letter 65 + n Mod 26, which
                       ' gives A to both row 0 and row 26.
                       Window.objEditLV.Rows(Row).Cells("objDesc").Value = New String(ChrW(65 + Row Mod 26), 240)
                   Next
                   Upload(Window)
               End Sub)
        Assert.Contains(Ui.Messages, Function(m) m.EndsWith("|Upload of Objects Complete!"))
        ' 67 descriptions fill 16080 bytes of page 9; the 68th would pass 16300, so it starts page 10.
        Assert.Equal({&H3D, &HE0, 9, 240, 0, 0, 10, 240}, Card.Flash(8).Skip(66 * 4).Take(8).Select(Function(b) CInt(b)).ToArray())
        ' Row 67, the 68th description, gets 65 + 67 Mod 26 = 80, a P, so page 10 opens with 240
        ' of them.
        Assert.Equal(New String("P"c, 240), CardStandIn.Card.Latin1.GetString(Card.Flash(10), 0, 240))
    End Sub

    <Fact>
    Public Sub UploadThatTheCardRefusesIsNotReportedComplete()
        ' Matching requests get the reply "NO"; Matching is set only after the rebuild, so the
        ' rebuild sees ordinary answers and only the upload's request meets the refusal.
        Dim Card As New CardThatFails With {.Reply = "NO"}
        TestCard.Start(Card, "version=123")
        Ui.Messages.Clear()
        Ui.Run(Sub()
                   Dim Window = Rebuilt()
                   ' The card refuses to stop its object scanning.
                   Card.Matching = Function(Request) Request.StartsWith("EDITLCD" & vbCr & "A" & Chr(0))
                   Upload(Window)
               End Sub)
        ' The refusal is reported as an error, and no completion message appears.
        Assert.Contains(Ui.Messages, Function(m) m.StartsWith("Error|Failed to Disable Object Scanning in Card"))
        Assert.DoesNotContain(Ui.Messages, Function(m) m.EndsWith("|Upload of Objects Complete!"))
    End Sub

    ''' <summary>
    ''' A clone file made by uploading from a card of device 1000 with one description.
    ''' </summary>
    Private Shared Function MadeClone(ByVal Name As String) As String
        TestCard.Start("version=123", "device=1000", "name=Source Card")
        Ui.Run(Sub()
                   Dim Window = Rebuilt()
                   Window.objEditLV.Rows(0).Cells("objDesc").Value = "Lobby Lights"
                   Upload(Window, Name)
               End Sub)
        Return BacTestModule.MyDataPath & "\" & Name & ".cln"
    End Function

    <Fact>
    Public Sub CloneFileWithAllInfoGivesTheCardTheFilesNumberNameAndObjects()
        Dim CloneFile = MadeClone("allinfo")
        Dim Card = TestCard.Start("version=123", "device=2000", "name=Other Card")
        Ui.Messages.Clear()
        Ui.Run(Sub()
                   Dim Window = TestCard.Connect(Ui.MainWindow())
                   Ui.ShowTab(Window, Window.tabObjectList)
                   Window.ckbSaveUpload.Checked = False
                   ' The file dialog gets the clone path, the two MyMsgForm dialogs get buttons 2
                   ' then 1, and the last message box gets Yes, each taken in that order by the Ui
                   ' timer.
                   Ui.FileAnswers.Enqueue(CloneFile)
                   Ui.MyMsgAnswers.Enqueue(2)
                   Ui.MyMsgAnswers.Enqueue(1)
                   Ui.Answers.Enqueue(DialogResult.Yes)
                   Window.btnLoadUpload.PerformClick()
               End Sub)
        IO.File.Delete(CloneFile)
        ' The comparison message shows the card's 2000 beside the file's 1000; afterwards the card
        ' holds the file's number, name and first object description.
        Assert.Contains(Ui.Messages, Function(m) m.Contains("Current Device # = 2000   Desired Device # = 1000"))
        Assert.Equal(1000, Card.DeviceNumber)
        Assert.Equal("Source Card", Card.DeviceName.Trim())
        Assert.Equal("Lobby Lights", Card.Online(0).Name)
    End Sub

    <Theory>
    <InlineData(1, 3, 7)>
    <InlineData(3, 0, 0)>
    Public Sub CloneFileObjectsOnlyOrAbort(ByVal Mode As Integer, ByVal Second As Integer, ByVal RowsAfter As Integer)
        ' Mode 1 followed by button 3 fills the emptied grid with seven rows from the file, while
        ' mode 3 alone leaves it empty; either way the card keeps 2000 and its first object stays
        ' Relay 1.
        Dim CloneFile = MadeClone("partial")
        Dim Card = TestCard.Start("version=123", "device=2000")
        Ui.Run(Sub()
                   Dim Window = TestCard.Connect(Ui.MainWindow())
                   Ui.ShowTab(Window, Window.tabObjectList)
                   ' The grid is cleared first so RowsAfter counts only what the load adds.
                   Window.objEditLV.Rows.Clear()
                   Ui.FileAnswers.Enqueue(CloneFile)
                   Ui.MyMsgAnswers.Enqueue(Mode)
                   ' A Second of 0 queues no second button.
                   If Second <> 0 Then Ui.MyMsgAnswers.Enqueue(Second)
                   Window.btnLoadUpload.PerformClick()
                   Assert.Equal(RowsAfter, Grid(Window).Length)
                   Assert.Equal("2000", Window.txtDevNo.Text)
               End Sub)
        IO.File.Delete(CloneFile)
        Assert.Equal(2000, Card.DeviceNumber)
        Assert.Equal("Relay 1", Card.Online(0).Name)
    End Sub

    <Fact>
    Public Sub AFileThatIsNotAnObjectFileIsRefused()
        TestCard.Start("version=123")
        ' A .cln file in the temp folder whose text is neither the column header nor any bracketed
        ' key.
        Dim NotClone = IO.Path.Combine(IO.Path.GetTempPath(), "notes.cln")
        IO.File.WriteAllText(NotClone, "just some notes" & vbCrLf)
        Ui.Messages.Clear()
        Ui.Run(Sub()
                   Dim Window = TestCard.Connect(Ui.MainWindow())
                   Ui.ShowTab(Window, Window.tabObjectList)
                   Ui.FileAnswers.Enqueue(NotClone)
                   Ui.MyMsgAnswers.Enqueue(1)
                   Window.btnLoadUpload.PerformClick()
               End Sub)
        IO.File.Delete(NotClone)
        ' Both the missing device number and the bad object header are reported.
        Assert.Contains(Ui.Messages, Function(m) m.EndsWith("|Couldn't Extract DEVICE NUMBER"))
        Assert.Contains(Ui.Messages, Function(m) m.EndsWith("|This does not appear to be a valid Object file"))
    End Sub
    <Fact>
    Public Sub ForceRebuildTellsOfATimeOutWhenTheCardStopsAnswering()
        Dim Card = TestCard.Start("version=123")
        Ui.Messages.Clear()
        Ui.Run(Sub()
                   Dim Window = TestCard.Connect(Ui.MainWindow())
                   Ui.ShowTab(Window, Window.tabObjectList)
                   ' The card goes quiet once it has turned its scanning off.
                   Dim Watch As New Timer With {.Interval = 20, .Enabled = True}
                   AddHandler Watch.Tick, Sub()
                                              If Not Card.Scanning Then
                                                  ' The timer stops before the card so Card.Stop is
                                                  ' called just once.
                                                  Watch.Stop()
                                                  Card.Stop()
                                              End If
                                          End Sub
                   Ui.Answers.Enqueue(DialogResult.Yes)
                   Window.btnForceListBuild.PerformClick()
               End Sub)
        ' The silence is reported as a time-out and then as the failure to re-enable scanning.
        Assert.Contains(Ui.Messages, Function(m) m.StartsWith("Error|Timed out waiting for a response."))
        Assert.Contains(Ui.Messages, Function(m) m.StartsWith("Error|Failed to Re-Enable Object Scanning in Card"))
    End Sub

    <Fact>
    Public Sub CloneFileReadersTakeGoodFilesAndRefuseBadOnes()
        ' Column header, one object row, [END OBJECTS], then each setting as a bracketed key and a
        ' value line, ending with [END].
        Dim Good = "SelObject" & vbTab & "ObjID2" & vbTab & "ObjType2" & vbTab & "ObjName2" & vbTab & "objDesc" & vbTab & "DecimalNumber" & vbTab & "ObjLCP" & vbTab & "ObjAbs" & vbCrLf &
                   "True" & vbTab & "01000001" & vbTab & "BOP" & vbTab & "LCP 1:1" & vbTab & "Lobby" & vbTab & "1" & vbTab & "1" & vbTab & "1" & vbCrLf &
                   "[END OBJECTS]" & vbCrLf & "[DEVICE NUMBER]" & vbCrLf & "1000" & vbCrLf & "[BASE NUMBER]" & vbCrLf & "0" & vbCrLf & "[DEVICE NAME]" & vbCrLf & "LCD Stand-In" & vbCrLf &
                   "[OBJECT SUPRESS]" & vbCrLf & "0" & vbCrLf & "[END CONFIG]" & vbCrLf & "[IP ADDRESS]" & vbCrLf & "127.0.0.2" & vbCrLf & "[PORT]" & vbCrLf & "47808" & vbCrLf & "[VERSION]" & vbCrLf & "123" & vbCrLf & "[END]" & vbCrLf
        TestCard.Start("version=123")
        Ui.Messages.Clear()
        Ui.Run(Sub()
                   Dim Window = TestCard.Connect(Ui.MainWindow())
                   ' A file that matches the card yields an empty string; a differing name yields
                   ' one Current/Desired line ending in vbCrLf.
                   Assert.Equal("", Window.CheckConfigSettings(Good))
                   Assert.Equal("Current Device Name = LCD Stand-In   Desired Device Name = East" & vbCrLf, Window.CheckConfigSettings(Good.Replace("LCD Stand-In", "East")))
                   ' The third argument picks a number or a string; a missing key gives -1 and a
                   ' message box, a value with no line break after it gives an empty string, and a
                   ' value that is not a number throws FormatException.
                   Assert.Equal(1000, Window.GetMyVal(Good, "DEVICE NUMBER", True))
                   Assert.Equal("LCD Stand-In", Window.GetMyVal(Good, "DEVICE NAME", False))
                   Assert.Equal(-1, Window.GetMyVal(Good, "NO SUCH KEY", True))
                   Assert.Equal("", Window.GetMyVal("[DEVICE NAME]" & vbCrLf & "East", "DEVICE NAME", False))
                   Assert.Throws(Of FormatException)(Sub() Window.GetMyVal(Good.Replace("1000", "ten"), "DEVICE NUMBER", True))

                   ' ReadCloneFile reads from any TextReader, and Good puts exactly one row in the
                   ' grid with its check, ID and description.
                   Window.ReadCloneFile(New IO.StringReader(Good))
                   Assert.Equal({"True", "01000001", "Lobby"}, {CStr(Window.objEditLV.Rows(0).Cells(0).Value), CStr(Window.objEditLV.Rows(0).Cells(1).Value), CStr(Window.objEditLV.Rows(0).Cells("objDesc").Value)})
                   Assert.Equal(1, Window.objEditLV.Rows.Cast(Of DataGridViewRow)().Count(Function(r) Not r.IsNewRow))
                   ' A header that is not the column list makes it return False and leaves the
                   ' grid's earlier row in place.
                   Assert.False(Window.ReadCloneFile(New IO.StringReader("a" & vbTab & "b" & vbCrLf)))
                   Assert.Equal(1, Window.objEditLV.Rows.Cast(Of DataGridViewRow)().Count(Function(r) Not r.IsNewRow))
               End Sub)
        Assert.Contains(Ui.Messages, Function(m) m.EndsWith("|Couldn't Extract NO SUCH KEY"))
        Assert.Contains(Ui.Messages, Function(m) m.EndsWith("|This does not appear to be a valid Object file"))
    End Sub
End Class
