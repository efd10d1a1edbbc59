Imports BacnetConfigurator

''' <summary>
''' The Compare form opened from the Create Object List tab, and the rules it rests on:
''' the bus export reader and the comparison's marking.
''' </summary>
Public Class CompareFormTests

    ''' <summary>
    ''' The bus export used by these tests, in the Data folder beside the test assembly.
    ''' </summary>
    Private Shared ReadOnly BusExport As String = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Data", "plant.bus1")

    ''' <summary>
    ''' Connects, opens the Create Object List tab and clicks its scan button. The click shows the
    ''' CompareForm default instance from My.Forms.
    ''' </summary>
    Private Shared Function OpenCompareForm() As CompareForm
        Dim Window = TestCard.Connect(Ui.MainWindow())
        Ui.ShowTab(Window, Window.tabObjectList)
        Window.btnScanObjects.PerformClick()
        Dim Compare = BacnetConfigurator.My.MyProject.Forms.CompareForm
        Assert.True(Compare.Visible)
        Return Compare
    End Function

    ''' <summary>
    ''' The number and name cells of one of the grid's three column pairs, row by row.
    ''' </summary>
    Private Shared Function Column(ByVal Compare As CompareForm, ByVal Pair As Integer) As String()
        ' Pair p uses cell 2p−2 for the number and 2p−1 for the name, so pair 1 is cells 0 and 1
        ' and pair 3 is cells 4 and 5. Rows with an empty number cell are left out, so a shorter
        ' column counts only its filled rows.
        Return Compare.dgvComparison.Rows.Cast(Of DataGridViewRow)().Where(Function(r) r.Cells(Pair * 2 - 2).Value IsNot Nothing AndAlso CStr(r.Cells(Pair * 2 - 2).Value) <> "").Select(Function(r) CStr(r.Cells(Pair * 2 - 2).Value) & " " & CStr(r.Cells(Pair * 2 - 1).Value)).ToArray()
    End Function

    ''' <summary>
    ''' Button2 fills the current list into pair 1, Button3 the total list into pair 2, and
    ''' btnGetBusFile the export into pair 3. Renaming Online(1) to "Hall" shows the current list
    ''' takes its names from the card.
    ''' </summary>
    <Fact>
    Public Sub CurrentTotalAndBusFileColumnsAreFilledComparedAndCleared()
        Dim Card = TestCard.Start("version=123")
        Card.Online(1).Name = "Hall"
        Ui.Messages.Clear()
        Ui.Run(Sub()
                   Dim Compare = OpenCompareForm()
                   Compare.Button2.PerformClick()
                   Dim Current = Column(Compare, 1)
                   Assert.Equal(7, Current.Length)
                   Assert.Equal({"0x01000001 [1] Relay 1", "0x01000002 [2] Hall"}, Current.Take(2).ToArray())
                   Compare.Button3.PerformClick()
                   Dim Total = Column(Compare, 2)
                   Assert.Equal(7, Total.Length)
                   ' 0x3F9 is 1017, and the AO type adds 0x00400000.
                   Assert.Equal("0x004003F9 [1017] Dimmer Out 1", Total(3))
                   ' The total read leaves the card's Scanning flag set.
                   Assert.True(Card.Scanning)
                   ' The queued path answers the open-file dialog.
                   Ui.FileAnswers.Enqueue(BusExport)
                   Compare.btnGetBusFile.PerformClick()
                   Dim Bus = Column(Compare, 3)
                   Assert.Equal({"0x01000001 [1] Relay 1", "0x01000002 [2] Relay 2", "0x01000003 [3] Relay 3", "0x010010E0 [4320] Group 1", "0x010010E1 [4321] Group 2"}, Bus.Take(5).ToArray())
                   ' The export gives 35 entries. A group's readable ID is built from its own
                   ' number under the BO type: 4320 is 0x10E0, giving 010010E0.
                   Assert.Equal(35, Bus.Length)
                   ' The groups' readable IDs come from their own numbers.
                   Assert.Equal({"010010E0", "010010E1"}, Compare.BusFileObjects.Cast(Of BacNetObject)().Where(Function(o) o.BNObject.ObjectNumber >= 4320).Take(2).Select(Function(o) o.BNObject.ReadableObjectType).ToArray())

                   ' Compares the current list with the bus file. Row 0 matches and stays white.
                   ' "Hall" against "Relay 2" turns both name cells aqua. Current row 3 and bus
                   ' row 34 have no match on the other side and turn red.
                   Compare.rdbCurObjects1.Checked = True
                   Compare.rdbBusFile2.Checked = True
                   Compare.btnCompare.PerformClick()
                   Dim Back = Function(Row As Integer, Cell As Integer) Compare.dgvComparison.Rows(Row).Cells(Cell).Style.BackColor
                   Assert.Equal(Color.White, Back(0, 0))
                   Assert.Equal(Color.Aqua, Back(1, 1))
                   Assert.Equal(Color.Aqua, Back(1, 5))
                   Assert.Equal(Color.Red, Back(3, 0))
                   Assert.Equal(Color.Red, Back(34, 4))
                   ' Clearing sets the marked cells back to white.
                   Compare.btnClearCompare.PerformClick()
                   Assert.Equal(Color.White, Back(1, 1))
                   Assert.Equal(Color.White, Back(3, 0))

                   ' A shorter list replaces the whole column.
                   Card.Bus.RemoveRange(2, Card.Bus.Count - 2)
                   Compare.Button3.PerformClick()
                   Assert.Equal(2, Column(Compare, 2).Length)
                   Compare.Hide()
               End Sub)
        ' None of the buttons raised an error message.
        Assert.DoesNotContain(Ui.Messages, Function(m) m.StartsWith("Error|"))
    End Sub

    <Fact>
    Public Sub CreateCloneFileSavesTheFlashListWithNamesWhereTheUserChooses()
        Dim Card = TestCard.Start("version=123", "device=1234", "name=Clone Source")
        ' A fixed name in the temp folder; the file is deleted after reading.
        Dim Chosen = IO.Path.Combine(IO.Path.GetTempPath(), "made.cln")
        Ui.Run(Sub()
                   Dim Compare = OpenCompareForm()
                   Ui.FileAnswers.Enqueue(Chosen)
                   Compare.btnCreateClone.PerformClick()
                   Compare.Hide()
               End Sub)
        Dim Lines = IO.File.ReadAllText(Chosen).Split({vbCrLf}, StringSplitOptions.None)
        IO.File.Delete(Chosen)
        Assert.Equal(8, Lines(0).Split(CChar(vbTab)).Length)
        Assert.Equal("Checked|01000001|BOP|LCP 1:1|Relay 1|1|1|1", Lines(1).Replace(vbTab, "|"))
        Assert.Equal("[END OBJECTS]", Lines(8))
        Assert.Equal("1234", Lines(10))
        Assert.Equal("Clone Source", Lines(14))
    End Sub

    <Fact>
    Public Sub LoadCloneFileButtonLoadsTheFileIntoTheGrid()
        TestCard.Start("version=123")
        Dim CloneFile = IO.Path.Combine(IO.Path.GetTempPath(), "compare.cln")
        ' A clone file with the header, one object named "Hall" in the objDesc column, and the
        ' device and network sections.
        IO.File.WriteAllText(CloneFile, "SelObject" & vbTab & "ObjID2" & vbTab & "ObjType2" & vbTab & "ObjName2" & vbTab & "objDesc" & vbTab & "DecimalNumber" & vbTab & "ObjLCP" & vbTab & "ObjAbs" & vbCrLf &
                             "True" & vbTab & "01000002" & vbTab & "BOP" & vbTab & "LCP 1:2" & vbTab & "Hall" & vbTab & "2" & vbTab & "1" & vbTab & "2" & vbCrLf &
                             "[END OBJECTS]" & vbCrLf & "[DEVICE NUMBER]" & vbCrLf & "7" & vbCrLf & "[BASE NUMBER]" & vbCrLf & "0" & vbCrLf & "[DEVICE NAME]" & vbCrLf & "X" & vbCrLf &
                             "[OBJECT SUPRESS]" & vbCrLf & "0" & vbCrLf & "[END CONFIG]" & vbCrLf & "[IP ADDRESS]" & vbCrLf & "127.0.0.2" & vbCrLf & "[PORT]" & vbCrLf & "47808" & vbCrLf & "[VERSION]" & vbCrLf & "123" & vbCrLf & "[END]" & vbCrLf)
        Ui.Run(Sub()
                   Dim Compare = OpenCompareForm()
                   Ui.FileAnswers.Enqueue(CloneFile)
                   ' The two prompts the load raises take 1 and then 3, in queue order.
                   Ui.MyMsgAnswers.Enqueue(1)
                   Ui.MyMsgAnswers.Enqueue(3)
                   Compare.Button1.PerformClick()
                   Compare.Hide()
                   Dim Window = Ui.MainWindow()
                   ' The new-row placeholder is not counted, so exactly one object was loaded.
                   Assert.Equal(1, Window.objEditLV.Rows.Cast(Of DataGridViewRow)().Count(Function(r) Not r.IsNewRow))
                   Assert.Equal("Hall", Window.objEditLV.Rows(0).Cells("objDesc").Value)
               End Sub)
        IO.File.Delete(CloneFile)
    End Sub

    ''' <summary>
    ''' Every reader takes the export text. GetRelayPnl gives 2 at Pointer 1 and 0 two places on.
    ''' GetTheRelays fills an array from index 1, once with the panel's three relays and once with
    ''' the groups.
    ''' </summary>
    <Fact>
    Public Sub BusExportReaderFindsThePanelItsRelaysAndTheGroups()
        Ui.Run(Sub()
                   Dim Export = IO.File.ReadAllText(BusExport)
                   Dim Reader As New GetBusInfo
                   Dim Pointer As Integer = 1
                   Assert.Equal("2", CStr(Reader.GetRelayPnl(Export, Pointer, 0)))
                   Assert.Equal({"1", "Panel A", "0", "Plant Room"}, {CStr(Reader.GetPnlAddress(Export)), CStr(Reader.GetItemName(Export)), CStr(Reader.GetLCPNumber(Export)), CStr(Reader.GetLocation(Export))})
                   Assert.Equal(3, CInt(Reader.GetNumberOfRelays(Export, 2, False)))
                   Dim Dimmers(4) As Integer
                   ' Without a dimmer pattern in the text, GetDimmers returns False.
                   Assert.False(Reader.GetDimmers(Dimmers, 0, Export, 2, 3))
                   ' A dimmer pattern shorter than four leaves the rest at 1.
                   Assert.True(Reader.GetDimmers(Dimmers, 0, Export.Replace("relay panel", "[DIM=0,0]"), 2, 3))
                   ' Index 0 becomes -1, and indices 1 and 2 take the pattern's two zeros.
                   Assert.Equal({-1, 0, 0, 1, 1}, Dimmers)
                   Dim Relays(3) As String
                   Reader.GetTheRelays(Relays, 1, 2, Export, 2, 0)
                   ' Index 0 is not written; the relays land at 1 to 3.
                   Assert.Equal({Nothing, "Relay 1", "Relay 2", "Relay 3"}, Relays)
                   Pointer += 2
                   Assert.Equal(0, CInt(Reader.GetRelayPnl(Export, Pointer, 0)))
                   Dim Groups(32) As String
                   Reader.GetTheRelays(Groups, 1, 10, Export, 0, 0)
                   ' Only two groups are filled, so index 3 stays Nothing.
                   Assert.Equal({"Group 1", "Group 2", Nothing}, Groups.Skip(1).Take(3).ToArray())
               End Sub)
    End Sub

    ''' <summary>
    ''' Rows are matched by number across the whole other column, not by row position. 0x3 is row 2
    ''' on the left and row 1 on the right, so its name cells C2 and C both turn aqua. 0x2 has no
    ''' right match and 0x4 no left match, so both turn red.
    ''' </summary>
    <Fact>
    Public Sub CompareMarksMissingObjectsRedAndNameDifferencesAqua()
        Ui.Run(Sub()
                   Dim Compare = BacnetConfigurator.My.MyProject.Forms.CompareForm
                   Dim Grid = Compare.dgvComparison
                   Grid.Rows.Clear()
                   Grid.Rows.Add("0x1 [1]", "A", "", "", "0x1 [1]", "A")
                   Grid.Rows.Add("0x2 [2]", "B", "", "", "0x3 [3]", "C")
                   Grid.Rows.Add("0x3 [3]", "C2", "", "", "0x4 [4]", "D")
                   ' Clears colours first so marks left by other tests cannot affect the checks.
                   Compare.ClearCompare()
                   Compare.CompareAndMark(0, 4, 1, 5)
                   Compare.CompareAndMark(4, 0, 5, 1)
                   Dim Back = Function(Row As Integer, Cell As Integer) Grid.Rows(Row).Cells(Cell).Style.BackColor
                   Assert.Equal({Color.White, Color.White, Color.White, Color.White}, {Back(0, 0), Back(0, 1), Back(0, 4), Back(0, 5)})
                   Assert.Equal(Color.Red, Back(1, 0))
                   Assert.Equal({Color.Aqua, Color.Aqua}, {Back(2, 1), Back(1, 5)})
                   Assert.Equal(Color.Red, Back(2, 4))
                   ' A cell marked red also gets white text.
                   Assert.Equal(Color.White, Grid.Rows(1).Cells(0).Style.ForeColor)
                   Compare.ClearCompare()
                   Assert.Equal(Color.White, Back(1, 0))
               End Sub)
    End Sub
End Class
