Imports BacnetConfigurator

''' <summary>
''' The Setting tab's password and the BACnet Test window against the stand-in, and the rules
''' it rests on.
''' </summary>
Public Class BacTestWindowTests

    ''' <summary>
    ''' Types the machine's name as the password on the Setting tab and opens the window, then
    ''' points it at the stand-in.
    ''' </summary>
    Private Shared Function OpenTestWindow() As BacTest
        ' The Setting tab is shown before its controls are used. The password is the machine box's
        ' text in lower case, while the gate test below also opens the window with that text
        ' unchanged.
        Dim Window = TestCard.Connect(Ui.MainWindow())
        Ui.ShowTab(Window, Window.tabSetting)
        Window.txtTechPWD.Text = Window.txtMachine.Text.ToLower()
        Window.btnBACnetTest.PerformClick()
        ' BacTest is the project's default form instance, so every test drives the same form, and
        ' selections or rows left by one call are still there for the next.
        Dim Test = BacnetConfigurator.My.MyProject.Forms.BacTest
        Assert.True(Test.Visible)
        ' These set port 47808 and the global device box. WhoIsScanAndSystemStatus unchecks the
        ' box before aiming Who-Is at a single device number.
        Test.PortNum.Text = "47808"
        Test.GlobalDevice.Checked = True
        Return Test
    End Function

    ''' <summary>
    ''' Who-Is, scan, and the first objects of the list made operating objects.
    ''' </summary>
    Private Shared Function OperatingObjects(ByVal Test As BacTest, ParamArray Rows() As Integer) As BacTest
        ' Who-Is (Button1) runs before Scan, the same order every test follows before reading
        ' ListBox1. Rows are indices into the scanned list, so for the default card they must stay
        ' below its 7 entries.
        Test.Button1.PerformClick()
        Test.ScanButton.PerformClick()
        ' Clearing first means only the given rows go to AddObjects, whatever an earlier test left
        ' selected on the shared form.
        Test.ListBox1.ClearSelected()
        For Each Row In Rows
            Test.ListBox1.SetSelected(Row, True)
        Next
        Test.AddObjects.PerformClick()
        Return Test
    End Function

    ''' <summary>
    ''' Each view row becomes its first column, "=", and its third column (SubItems(2)); a relay
    ''' read as off gives "Relay 1=Off".
    ''' </summary>
    Private Shared Function Values(ByVal Test As BacTest) As String()
        Return Test.ListView1.Items.Cast(Of ListViewItem)().Select(Function(r) r.Text & "=" & r.SubItems(2).Text).ToArray()
    End Function

    <Fact>
    Public Sub PasswordGateOpensTheWindowOnlyForTheMachinesName()
        TestCard.Start()
        Ui.Run(Sub()
                   Dim Window = Ui.MainWindow()
                   Dim Test = BacnetConfigurator.My.MyProject.Forms.BacTest
                   ' The form is hidden first, so Visible still being false after the wrong
                   ' password shows that the click did not open it.
                   Test.Hide()
                   Ui.ShowTab(Window, Window.tabSetting)
                   ' A wrong password is "not-" plus the machine name; the click must leave the
                   ' window hidden and empty the password box.
                   Window.txtTechPWD.Text = "not-" & Window.txtMachine.Text
                   Window.btnBACnetTest.PerformClick()
                   Assert.False(Test.Visible)
                   Assert.Equal("", Window.txtTechPWD.Text)
                   OpenTestWindow()
                   ' Exit hides the window; the button shows it again.
                   Test.ExitToolStripMenuItem.PerformClick()
                   Assert.False(Test.Visible)
                   ' Here the machine name goes in as typed, not lowercased as in OpenTestWindow,
                   ' and the button shows the hidden window again.
                   Window.txtTechPWD.Text = Window.txtMachine.Text
                   Window.btnBACnetTest.PerformClick()
                   Assert.True(Test.Visible)
               End Sub)
    End Sub

    <Fact>
    Public Sub WhoIsScanAndSystemStatus()
        TestCard.Start("version=123", "device=1000", "vendor=5")
        Ui.Messages.Clear()
        Ui.Run(Sub()
                   Dim Test = OpenTestWindow()
                   Test.Button1.PerformClick()
                   Assert.Equal({"1476", "3", "5"}, {Test.Label10.Text, Test.Label11.Text, Test.Label12.Text})
                   ' With the global box off, Who-Is targets DeviceNumber. Device 1001 has no
                   ' card, so Label10 is blanked and a "No I-am|" message is logged; device 1000
                   ' fills Label10 again.
                   Test.GlobalDevice.Checked = False
                   Test.DeviceNumber.Text = "1001"
                   Test.Button1.PerformClick()
                   Assert.Equal("", Test.Label10.Text)
                   Assert.Contains(Ui.Messages, Function(m) m.StartsWith("No I-am|"))
                   Test.DeviceNumber.Text = "1000"
                   Test.Button1.PerformClick()
                   Assert.Equal("1476", Test.Label10.Text)
                   Test.GlobalDevice.Checked = True
                   ' Each scanned entry starts with the hex object ID, then type and instance in
                   ' parentheses, then the name. lblNumObjects reads 8 while the list holds 7
                   ' entries.
                   Test.ScanButton.PerformClick()
                   Assert.Equal("LCD Stand-In", Test.Label14.Text)
                   Assert.Equal("8", Test.lblNumObjects.Text)
                   Assert.Equal(7, Test.ListBox1.Items.Count)
                   Assert.StartsWith("0x01000001 (BO 1) Relay 1", CStr(Test.ListBox1.Items(0)))
                   Test.SystemStatus.PerformClick()
                   Assert.Equal("Operational", Test.lblSystemStatus.Text)
               End Sub)
    End Sub

    <Fact>
    Public Sub ScanListsTheObjectsWhenTheDeviceNameIsLostAndGivesScanBackAfterAFault()
        ' The card never answers the read of its own Object_Name (device 1000, property 77).
        Dim Card As New CardThatFails With {.Matching = Function(Request) Request.Contains(CardStandIn.Card.Latin1.GetString({&HC, 2, 0, 3, &HE8, &H19, &H4D}))}
        ' Requests that Matching accepts go unanswered. The scan must still list all 7 objects and
        ' log no exception.
        TestCard.Start(Card, "version=123")
        Ui.Messages.Clear()
        Ui.Run(Sub()
                   Dim Test = OpenTestWindow()
                   Test.Button1.PerformClick()
                   Test.ScanButton.PerformClick()
                   Assert.Equal(7, Test.ListBox1.Items.Count)
                   Assert.DoesNotContain(Ui.Messages, Function(m) m.Contains("Exception"))
                   ' A card that lists an object twice ends the scan in an error; Scan stays usable.
                   Card.Matching = Function(Request) False
                   Card.Online.Add(Card.Online(0))
                   Test.ScanButton.PerformClick()
                   Assert.Contains(Ui.Messages, Function(m) m.Contains("Exception"))
                   ' After the scan fails, the Scan button must be enabled again.
                   Assert.True(Test.ScanButton.Enabled)
               End Sub)
    End Sub

    <Fact>
    Public Sub OperatingObjectsAreAddedReadWrittenReleasedAndRemoved()
        ' The card is kept so that its priority slots can be checked directly, not only through
        ' the view.
        Dim Card = TestCard.Start("version=123")
        Ui.Messages.Clear()
        Ui.Run(Sub()
                   Dim Test = OperatingObjects(OpenTestWindow(), 0, 1, 3)
                   Assert.Equal({"Relay 1=0", "Relay 2=0", "Dimmer Out 1=0"}, Values(Test))
                   ' Rows start with 0 in the value column. One read formats each by type: relays
                   ' as Off or On, the analog with two decimals.
                   Test.OneTimeToolStripMenuItem.PerformClick()
                   Assert.Equal({"Relay 1=Off", "Relay 2=Off", "Dimmer Out 1=0.00"}, Values(Test))

                   ' On at priority 8 for the two relays; the analog value is held to 0..10.
                   Test.ListView1.Items(0).Selected = True
                   Test.ListView1.Items(1).Selected = True
                   Test.ListView1.Items(2).Selected = True
                   ' RadioButton1 selects the write of TextBox2's number at ComboBox1's entry.
                   ' Index 7 is priority 8, and 12.5 is clamped back to 10.00 in the box.
                   Test.RadioButton1.Checked = True
                   Test.TextBox2.Text = "12.5"
                   Test.ComboBox1.SelectedIndex = 7
                   Test.WriteValuesToolStripMenuItem.PerformClick()
                   Assert.Equal("10.00", Test.TextBox2.Text)
                   ' After the write the analog row shows 10 with no decimals, unlike the read
                   ' format.
                   Assert.Equal({"Relay 1=On", "Relay 2=On", "Dimmer Out 1=10"}, Values(Test))
                   ' StateImageIndex 1 marks an On row and 0 an Off row, as
                   ' UpdateOperatingObjectsWritesTheValueTextByType also checks.
                   Assert.Equal(1, Test.ListView1.Items(0).StateImageIndex)
                   ' Priorities is zero-based, so slot 7 is priority 8; the card holds 1.0 there
                   ' for On.
                   Assert.Equal(1.0F, Card.Online(0).Priorities(7))

                   ' Release priority 8 of Relay 2: its relinquished value shows.
                   Test.ListView1.SelectedItems.Clear()
                   Test.ListView1.Items(1).Selected = True
                   ' Release empties slot 7 on Relay 2's card object, and the row falls back to
                   ' Off while Relay 1 stays On.
                   Test.ReleasePriorityToolStripMenuItem.PerformClick()
                   Assert.Equal({"Relay 1=On", "Relay 2=Off"}, Values(Test).Take(2).ToArray())
                   Assert.False(Card.Online(1).Priorities(7).HasValue)

                   Test.ListView1.SelectedItems.Clear()
                   Test.ListView1.Items(0).Selected = True
                   ' Removing the first row leaves the other two in their order.
                   Test.RemoveObjects.PerformClick()
                   Assert.Equal({"Relay 2", "Dimmer Out 1"}, Test.ListView1.Items.Cast(Of ListViewItem)().Select(Function(r) r.Text).ToArray())
               End Sub)
        ' The check runs after Ui.Run returns, so a message logged anywhere in the sequence fails
        ' the test.
        Assert.DoesNotContain(Ui.Messages, Function(m) m.Contains("Exception"))
    End Sub

    <Fact>
    Public Sub ReadsOfFiftyAndWritesOf130ObjectsRunThroughTheirBatchPause()
        ' Besides version and bus, 130 object overrides add objects named R1 to R130. Rows up to
        ' 129 are selected later, so the scanned list must hold at least 130 entries.
        Dim Card = TestCard.Start({"version=123", "bus=none"}.Concat(Enumerable.Range(1, 130).Select(Function(n) "object=" & n & ",1," & n & ",R" & n)).ToArray())
        Ui.Messages.Clear()
        Ui.Run(Sub()
                   Dim Test = OperatingObjects(OpenTestWindow(), Enumerable.Range(0, 50).ToArray())
                   Test.OneTimeToolStripMenuItem.PerformClick()
                   Assert.Equal(Enumerable.Repeat("Off", 50), Values(Test).Select(Function(v) v.Split("="c)(1)))
                   ' Rows 0 to 49 stay selected. The view still ends with exactly 130 rows, so
                   ' rows already added are not added twice.
                   For Row = 50 To 129
                       Test.ListBox1.SetSelected(Row, True)
                   Next
                   Test.AddObjects.PerformClick()
                   For Each Item As ListViewItem In Test.ListView1.Items
                       Item.Selected = True
                   Next
                   Test.RadioButton1.Checked = True
                   Test.ComboBox1.SelectedIndex = 7
                   Test.WriteValuesToolStripMenuItem.PerformClick()
                   Assert.Equal(Enumerable.Repeat("On", 130), Values(Test).Select(Function(v) v.Split("="c)(1)))
               End Sub)
        Assert.DoesNotContain(Ui.Messages, Function(m) m.Contains("Exception"))
        ' Every object on the card must hold 1.0 at priority 8, so all 130 writes reached the
        ' card.
        Assert.All(Card.Online, Sub(o) Assert.Equal(1.0F, o.Priorities(7)))
    End Sub

    <Fact>
    Public Sub ContinuousReadRunsUntilTheListIsClicked()
        Dim Card = TestCard.Start("version=123")
        Ui.Run(Sub()
                   Dim Test = OperatingObjects(OpenTestWindow(), 0)
                   ' The relay is switched on the card while the reads go on, then the list is clicked.
                   Dim Stopper As New Timer With {.Interval = 800}
                   AddHandler Stopper.Tick, Sub()
                                                If Card.Online(0).PresentValue = 0 Then
                                                    Card.Online(0).Priorities(15) = 1
                                                Else
                                                    Stopper.Stop()
                                                    Ui.CallPrivate(Test, "ListView1_MouseClick", Test.ListView1, New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0))
                                                End If
                                            End Sub
                   Dim Before = Card.Requests.Count
                   Stopper.Start()
                   ' The test relies on this click returning only once the continuous read has
                   ' ended. By then the timer is stopped, the last read shows On, and more than 3
                   ' new requests show the reads repeated.
                   Test.ContinuousUntilNewSelectionToolStripMenuItem.PerformClick()
                   Assert.False(Stopper.Enabled)
                   Assert.Equal({"Relay 1=On"}, Values(Test))
                   Assert.True(Card.Requests.Count - Before > 3)
               End Sub)
    End Sub

    <Fact>
    Public Sub SettingsAreSavedAndLoadedBack()
        TestCard.Start("version=123")
        ' The settings are written to BacnetSettings.txt in the working directory, and the file is
        ' deleted at the end.
        Dim SettingsFile = IO.Path.Combine(Environment.CurrentDirectory, "BacnetSettings.txt")
        Ui.Run(Sub()
                   Dim Test = OperatingObjects(OpenTestWindow(), 1, 4)
                   Test.ListView1.Items(1).Selected = True
                   Test.SaveCurrentSettingsToolStripMenuItem.PerformClick()
                   Dim Saved = IO.File.ReadAllText(SettingsFile)
                   Assert.Contains("[IP] = 127.0.0.2" & vbCrLf, Saved)
                   ' The fields, both lists and OperatingObjectList are cleared, so the load must
                   ' rebuild all of them.
                   Test.IP.Text = ""
                   Test.Label14.Text = ""
                   Test.ListBox1.Items.Clear()
                   Test.ListView1.Items.Clear()
                   BacTestModule.OperatingObjectList.Clear()
                   Test.LoadLastSettingsToolStripMenuItem.PerformClick()
                   ' Loading restores the address, port, device name and Label10, the 7 scanned
                   ' entries with rows 1 and 4 selected, and the view with its second row
                   ' selected.
                   Assert.Equal({"127.0.0.2", "47808", "LCD Stand-In", "1476"}, {Test.IP.Text, Test.PortNum.Text, Test.Label14.Text, Test.Label10.Text})
                   Assert.Equal(7, Test.ListBox1.Items.Count)
                   Assert.Equal({1, 4}, Test.ListBox1.SelectedIndices.Cast(Of Integer)().ToArray())
                   Assert.Equal({"Relay 2", "Dimmer In 1"}, Test.ListView1.Items.Cast(Of ListViewItem)().Select(Function(r) r.Text).ToArray())
                   Assert.True(Test.ListView1.Items(1).Selected)
               End Sub)
        IO.File.Delete(SettingsFile)
    End Sub

    <Fact>
    Public Sub TempReadPropMultSendsItsFrameAndTheCardRejectsIt()
        Dim Card = TestCard.Start()
        Ui.Run(Sub()
                   Dim Test = OpenTestWindow()
                   Test.TempReadPropMultToolStripMenuItem.PerformClick()
                   Assert.Equal(&H60, Asc(ProxyApplicationString(6)))
               End Sub)
        Assert.Contains(Card.Requests, Function(r) r.StartsWith(CardStandIn.Card.Latin1.GetString({&H81, &HA, 0, &H15, 1, 4, 2, 5, &H61, &HE})))
    End Sub

    <Fact>
    Public Sub GetFileValueWalksTheSettingsText()
        Ui.Run(Sub()
                   Dim Test = BacnetConfigurator.My.MyProject.Forms.BacTest
                   ' The second object name has spaces around it ("  B ") and must come back
                   ' trimmed as "B".
                   Dim Text = "[IP] = 10.0.0.1" & vbCrLf & "[OBJ1.ObjectName] = A" & vbCrLf & "[OBJ2.ObjectName] =  B " & vbCrLf
                   Assert.Equal("10.0.0.1", Test.GetFileValue(Text, "[IP]"))
                   ' Position is passed by reference and moves past each match, so the same key
                   ' yields A, then B. Once no match is left, the call returns "" and Position is
                   ' unchanged.
                   Dim Position = 1
                   Assert.Equal("A", Test.GetFileValue(Text, ".ObjectName", Position))
                   Assert.Equal("B", Test.GetFileValue(Text, ".ObjectName", Position))
                   Dim Missing = Position
                   Assert.Equal("", Test.GetFileValue(Text, ".ObjectName", Position))
                   Assert.Equal(Missing, Position)
               End Sub)
    End Sub

    <Fact>
    Public Sub UpdateOperatingObjectsWritesTheValueTextByType()
        Ui.Run(Sub()
                   Dim Test = BacnetConfigurator.My.MyProject.Forms.BacTest
                   Test.ListView1.Items.Clear()
                   Test.ListView1.Items.Add(New ListViewItem({"Row", "00000001", ""}))
                   Dim Shown = Function(Value As Single, ObjectType As Single)
                                   ' Each call sets InvokeIDArray(1)'s present value, then
                                   ' UpdateOperatingObjects(1, 1, type) rewrites the one row's
                                   ' value column and state image.
                                   BacTestModule.InvokeIDArray(1).Presentvalue = Value
                                   Test.UpdateOperatingObjects(1, 1, ObjectType)
                                   Return Test.ListView1.Items(0).SubItems(2).Text & "/" & Test.ListView1.Items(0).StateImageIndex
                               End Function
                   ' Type 4 maps 1 to On and 0 to Off. Type 14 maps 1 to Off, 2 to On, 3 to Timer
                   ' and 0 to Invalid. Type 1 shows 2.5 as text with image 1, and type 0 shows 0
                   ' as 0.00 with image 0.
                   Assert.Equal({"On/1", "Off/0", "Off/0", "On/1", "Timer/1", "Invalid/0", "2.5/1", "0.00/0"},
                                {Shown(1, 4), Shown(0, 4), Shown(1, 14), Shown(2, 14), Shown(3, 14), Shown(0, 14), Shown(2.5, 1), Shown(0, 0)})
               End Sub)
    End Sub

    <Fact>
    Public Sub RawNumbersNameTheirBusPointsAndObjectTypes()
        Ui.Run(Sub()
                   Dim Test = BacnetConfigurator.My.MyProject.Forms.BacTest
                   ' CardOffset is set to 100 for these cases and put back to 0 in Finally, so
                   ' other tests on the shared module see 0.
                   BacTestModule.CardOffset = 100
                   Try
                       Dim Named = Function(Raw As Long)
                                       Dim TypeText As String = ""
                                       Dim Text = Test.GetObjectTypeStringFromRawID(Raw, 2, 3, TypeText)
                                       Return TypeText & " " & Hex(Raw) & " " & Text
                                   End Function
                       ' Each raw number falls in a band that sets the type text and the label.
                       ' The last case, 4352, gets an empty type and label, leaving only its hex
                       ' 1100.
                       Assert.Equal("BOP 1000069 LCP 2:3", Named(5))
                       Assert.Equal("AOP 40045D LCP 2: Dim Out 3", Named(1017))
                       Assert.Equal("AIP 659 LCP 2: Dim In 3", Named(1525))
                       Assert.Equal("AIP 855 PC 3 @ 1", Named(2033))
                       Assert.Equal("BOP 1000A51 SW 3 @ 1", Named(2541))
                       Assert.Equal("BOP 1001144 Grp. 3", Named(4320))
                       Assert.Equal(" 1100 ", Named(4352))
                   Finally
                       BacTestModule.CardOffset = 0
                   End Try
               End Sub)
    End Sub
End Class
