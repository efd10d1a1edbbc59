Imports BacnetConfigurator

''' <summary>
''' Who-Is, I-Am, the scan and the object values on the Simple Test tab against the stand-in, and the
''' BACnet codec's rules.
''' </summary>
Public Class BacnetTests

    ''' <summary>
    ''' The card reports vendor 7 on connect. Each later Who-Is click re-reads the vendor ID from
    ''' the card's I-Am and looks its name up again, so changing Card.VendorID between clicks drives
    ''' the label through a listed ID, an unknown one (999) and a missing lookup file.
    ''' </summary>
    <Fact>
    Public Sub WhoIsShowsTheDeviceAndLooksUpTheVendorName()
        ' "vendor=7" sets the vendor ID the test card puts in its I-Am.
        Dim Card = TestCard.Start("vendor=7")
        Ui.Run(Sub()
                   Dim Window = TestCard.Connect(Ui.MainWindow())
                   ' Connect alone fills these three labels from the I-Am: maximum APDU 1476,
                   ' segmentation 3 and vendor 7.
                   Assert.Equal({"1476", "3", "7"}, {Window.lblMaxAPDU.Text, Window.lblSegSupport.Text, Window.lblVendorID.Text})
                   Assert.Equal("Siemens Schweiz AG (Formerly: Landis & Staefa Division Europe)", Window.lblVendorName.Text)
                   Card.VendorID = 999
                   Window.btnWhoIs.PerformClick()
                   Assert.Equal("Not Match", Window.lblVendorName.Text)
                   Card.VendorID = 1
                   Window.btnWhoIs.PerformClick()
                   Assert.Equal("NIST", Window.lblVendorName.Text)
                   Dim VendorFile = IO.Path.Combine(Environment.CurrentDirectory, "BACnet Vendor IDs.htm")
                   ' The lookup reads this file from the working directory, so renaming it leaves
                   ' it absent for one click. The Finally puts it back even if the click throws,
                   ' because later tests need the file.
                   IO.File.Move(VendorFile, VendorFile & ".away")
                   Try
                       Window.btnWhoIs.PerformClick()
                   Finally
                       IO.File.Move(VendorFile & ".away", VendorFile)
                   End Try
                   ' This is checked after the restore. The label keeps what the click wrote while
                   ' the file was absent, because putting the file back does not run the lookup
                   ' again.
                   Assert.Equal("BACnet Vendor IDs.htm MISSING", Window.lblVendorName.Text)
               End Sub)
    End Sub

    ''' <summary>
    ''' With cbxWhoGlobal unticked, the Who-Is carries a device range taken from txtWhoDevNo. The
    ''' ticked DADR and SADR options add a route to the network layer. The card is device 1000, so
    ''' 1000 answers and 1001 does not.
    ''' </summary>
    <Fact>
    Public Sub WhoIsForOneDeviceNumberWithTheRouteOptions()
        Dim Card = TestCard.Start("device=1000")
        ' Cleared so the final "No I-am" check sees only messages raised by this test.
        Ui.Messages.Clear()
        Ui.Run(Sub()
                   Dim Window = TestCard.Connect(Ui.MainWindow())
                   Window.cbxWhoGlobal.Checked = False
                   Window.USEDADR.Checked = True
                   Window.UseSADR.Checked = True
                   Window.SADRNetNum.Text = "5"
                   Window.SADRValue.Text = "192:168"
                   Try
                       Window.txtWhoDevNo.Text = "1000"
                       ' Setting Text does not raise LostFocus, so the handler that takes the
                       ' typed number is called directly before each click.
                       Ui.CallPrivate(Window, "txtWhoDevNo_LostFocus", Window, EventArgs.Empty)
                       Window.btnWhoIs.PerformClick()
                       Assert.Equal("1476", Window.lblMaxAPDU.Text)
                       Window.txtWhoDevNo.Text = "1001"
                       Ui.CallPrivate(Window, "txtWhoDevNo_LostFocus", Window, EventArgs.Empty)
                       Window.btnWhoIs.PerformClick()
                       ' The unanswered Who-Is leaves the label empty rather than keeping 1476
                       ' from the previous answer.
                       Assert.Equal("", Window.lblMaxAPDU.Text)
                   Finally
                       ' Put back to a global Who-Is without route options, so later tests on the
                       ' same window send the plain request.
                       Window.cbxWhoGlobal.Checked = True
                       Window.USEDADR.Checked = False
                       Window.UseSADR.Checked = False
                   End Try
               End Sub)
        ' Control 28: DNET and SNET; net 5, two address bytes C0 A8; the range 1000 to 1000.
        Assert.Contains(Card.Requests, Function(r) r.EndsWith(CardStandIn.Card.Latin1.GetString({1, &H28, &HFF, &HFF, 0, 0, 5, 2, &HC0, &HA8, &HFF, &H10, 8, &HA, 3, &HE8, &H1A, 3, &HE8})))
        ' The second, unanswered Who-Is raises a message whose caption is "No I-am".
        Assert.Contains(Ui.Messages, Function(m) m.StartsWith("No I-am|"))
    End Sub

    ''' <summary>
    ''' Device 77 is 0x4D. In a BACnet object identifier the device type 8 sits in the top ten bits,
    ''' giving 02 00 00 4D after the C4 tag. The 22 05 C4 that follows is the maximum APDU 1476
    ''' (0x05C4).
    ''' </summary>
    <Fact>
    Public Sub IAmSendsTheDeviceNumberTyped()
        Dim Card = TestCard.Start()
        Ui.Run(Sub()
                   Dim Window = TestCard.Connect(Ui.MainWindow())
                   Window.IAmDevNum.Text = "77"
                   Window.btnIAm.PerformClick()
                   Assert.Contains("C4 02 00 00 4D 22 05 C4", Window.txtRecHex.Text)
               End Sub)
        ' In the request, 10 00 is the unconfirmed-request PDU type with service 0, I-Am, ahead of
        ' the same identifier.
        Assert.Contains(Card.Requests, Function(r) r.Contains(CardStandIn.Card.Latin1.GetString({&H10, 0, &HC4, 2, 0, 0, &H4D})))
    End Sub

    ''' <summary>
    ''' Runs once for a 9.3 card and once for a 123 card, both with base 100. Instance numbers
    ''' follow the base, so "BO 101" is 0x01000065: type 4 shifted left 22 bits gives 0x01000000,
    ''' and 101 is 0x65.
    ''' </summary>
    <Theory>
    <InlineData("9.3")>
    <InlineData("123")>
    Public Sub ScanCurrentTableListsEveryObjectAndWritesTheOutputFile(ByVal Version As String)
        TestCard.Start("version=" & Version, "base=100")
        ' GetTempFileName creates an empty file; the scan writes over it because cbxScanOutput is
        ' ticked.
        Dim OutputFile = IO.Path.GetTempFileName()
        Ui.Run(Sub()
                   Dim Window = TestCard.Connect(Ui.MainWindow())
                   Window.cbxScanOutput.Checked = True
                   Window.txtObjectList.Text = OutputFile
                   Try
                       Window.btnReadScan.PerformClick()
                   Finally
                       ' Unticked in Finally so scans in later tests write no file.
                       Window.cbxScanOutput.Checked = False
                   End Try
                   Assert.Equal("7", Window.txtObjCount.Text)
                   Dim Rows = Window.lvwObjectBACnet.Items.Cast(Of ListViewItem)().Select(Function(r) r.Text & "|" & r.SubItems(1).Text & "|" & r.SubItems(2).Text).ToArray()
                   Assert.Equal("0x01000065 (BO 101)|BO|Relay 1", Rows(0))
                   ' Row 3 follows the same rule: AO is type 1 (0x00400000) and 1117 is 0x45D.
                   Assert.Equal("0x0040045D (AO 1117)|AO|Dimmer Out 1", Rows(3))
                   Assert.Equal("0x00000659 (AI 1625)|AI|Dimmer In 1", Rows(4))
                   Assert.Equal(7, Rows.Length)
               End Sub)
        ' Read after Ui.Run returns, then deleted. Each line drops the "0x" and the bracketed
        ' part, and joins ID, type and name with commas.
        Dim Lines = IO.File.ReadAllLines(OutputFile)
        IO.File.Delete(OutputFile)
        Assert.Equal(7, Lines.Length)
        Assert.Equal("01000065,BO,Relay 1", Lines(0))
    End Sub

    ''' <summary>
    ''' Clicks a row of the scanned list as a person would.
    ''' </summary>
    Private Shared Sub SelectRow(ByVal Window As frm_Config, ByVal Row As Integer)
        ' Setting Selected alone does not fill the detail boxes. The form's MouseUp handler reads
        ' the selected row, so it is called with a left click at 5,5.
        Window.lvwObjectBACnet.Items(Row).Selected = True
        Ui.CallPrivate(Window, "lvwObjectBACnet_MouseUp", Window.lvwObjectBACnet, New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0))
    End Sub

    ''' <summary>
    ''' Row 1 is a binary output with ON/OFF buttons. Row 3 is an analog output with a text box and
    ''' an Update button. Row 4 is an analog input that takes no value. Each click writes to the
    ''' card and shows what is read back.
    ''' </summary>
    <Fact>
    Public Sub SelectAndWriteObjectsReadTheValuesBack()
        Dim Card = TestCard.Start("version=123")
        Ui.Messages.Clear()
        Ui.Run(Sub()
                   Dim Window = TestCard.Connect(Ui.MainWindow())
                   Window.btnReadScan.PerformClick()
                   SelectRow(Window, 1)
                   Assert.Equal("01000002", Window.txtObjectID.Text)
                   Assert.Equal("4", Window.txtObjType.Text)
                   Assert.True(Window.btnStatusON.Visible)
                   ' Before any click the card's value is off, and the flat button marks the
                   ' current state.
                   Assert.Equal(FlatStyle.Flat, Window.btnStatusOFF.FlatStyle)
                   Window.btnStatusON.PerformClick()
                   Assert.Equal(FlatStyle.Flat, Window.btnStatusON.FlatStyle)
                   ' Online(1) is the object behind row 1; the ON click wrote 1.0 to it.
                   Assert.Equal(1.0F, Card.Online(1).PresentValue)
                   Window.btnStatusOFF.PerformClick()
                   Assert.Equal(FlatStyle.Flat, Window.btnStatusOFF.FlatStyle)

                   SelectRow(Window, 3)
                   Assert.True(Window.btnStatusUpdate.Visible)
                   Assert.Equal("0.00", Window.txtStatusDisplay.Text)
                   Window.txtStatusDisplay.Text = "5.5"
                   Window.btnStatusUpdate.PerformClick()
                   Assert.Equal("5.5", Window.txtStatusDisplay.Text)
                   Window.txtStatusDisplay.Text = "dim"
                   Window.btnStatusUpdate.PerformClick()
                   ' Text that is not a number ends with the box showing 0.00 after the write and
                   ' read-back.
                   Assert.Equal("0.00", Window.txtStatusDisplay.Text)

                   ' An input shows its value and takes none.
                   SelectRow(Window, 4)
                   Assert.False(Window.btnStatusUpdate.Visible)
               End Sub)
        ' FindIndex gives the first set priority slot counted from zero. 7 + 1 = 8 shows the
        ' ON/OFF writes used priority 8.
        Assert.Equal(8, Card.Online(1).Priorities.ToList().FindIndex(Function(v) v.HasValue) + 1)
        Assert.DoesNotContain(Ui.Messages, Function(m) m.Contains("Exception"))
    End Sub

    ''' <summary>
    ''' CByte raises an overflow exception for any value outside 0 to 255, so every entry must be a
    ''' byte value.
    ''' </summary>
    Private Shared Function Frame(ParamArray Values() As Integer) As Byte()
        Return Values.Select(Function(x) CByte(x)).ToArray()
    End Function

    Private Shared Function Bytes(ByVal Frame As String) As String
        ' Prints each character's code as two hex digits separated by spaces, the form the frame
        ' assertions compare against.
        Return String.Join(" ", Frame.Select(Function(c) Asc(c).ToString("X2")))
    End Function

    ''' <summary>
    ''' A ReadProperty for object 0x0100000C, property 77 (0x4D). The frame starts with BVLC 81 0A
    ''' and a total length of 0x11 = 17 bytes, then the NPDU 01 04. The APDU follows with the invoke
    ''' ID, service 0C, the object as context tag 0 (0C) and the property as context tag 1 (19).
    ''' </summary>
    <Fact>
    Public Sub RequestsAreLaidOutAsReadAndWriteProperty()
        Ui.Run(Sub()
                   ' Peeks at the invoke ID the next assembly will take, so the expected frame can
                   ' contain it.
                   Dim Id = BacTestModule.GetFutureTransactionID()
                   Dim Frame = BacTestModule.AssembleThisRequest(77, "0100000C", 0)
                   Assert.Equal("81 0A 00 11 01 04 02 03 " & Id.ToString("X2") & " 0C 0C 01 00 00 0C 19 4D", Bytes(Frame))
                   ' The assembled frame is also kept in OutBufString as hex text without spaces.
                   Assert.Equal(BacTestModule.OutBufString.ToUpper(), Bytes(Frame).Replace(" ", ""))
                   ' Object_List alone carries the index, one byte or two.
                   Assert.EndsWith("19 4C 29 00", Bytes(BacTestModule.AssembleThisRequest(76, "020003E8", 0)))
                   ' 300 is 0x012C, too big for one byte, so the tag becomes 2A (context 2, length
                   ' 2). The index 0 in the line above fits in 29 00.
                   Assert.EndsWith("19 4C 2A 01 2C", Bytes(BacTestModule.AssembleThisRequest(76, "020003E8", 300)))
                   ' For property 85 the index 3 is dropped.
                   Assert.EndsWith("19 55", Bytes(BacTestModule.AssembleThisRequest(85, "0100000C", 3)))
                   ' Present_Value by type: REAL, ENUMERATED with nonzero as 1, UNSIGNED, NULL.
                   Assert.EndsWith("0F 0C 00 40 00 05 19 55 3E 44 40 20 00 00 3F 49 08", Bytes(BacTestModule.AssembleWriteProperty("00400005", 2.5, 1, 8, False)))
                   Assert.EndsWith("3E 91 01 3F 49 10", Bytes(BacTestModule.AssembleWriteProperty("01000005", -1, 4, 16, False)))
                   ' Object 0x03800005 is type 14 (14 shifted left 22 bits is 0x03800000), and its
                   ' value goes out as UNSIGNED 3.
                   Assert.EndsWith("3E 21 03 3F 49 01", Bytes(BacTestModule.AssembleWriteProperty("03800005", 3, 14, 1, False)))
                   Assert.EndsWith("3E 00 3F 49 08", Bytes(BacTestModule.AssembleWriteProperty("01000005", 1, 4, 8, True)))
                   ' The invoke ID runs 1 to 255.
                   For i = 1 To 255
                       ' 255 calls take the counter round its whole range, so the next ID checks
                       ' the value after wrapping stays within 1 to 255.
                       BacTestModule.GetTransID()
                   Next
                   Assert.InRange(BacTestModule.GetTransID(), 1, 255)
               End Sub)
    End Sub

    ''' <summary>
    ''' CheckNetworkLayer returns where the APDU starts, or 0 for a frame that is not BACnet/IP.
    ''' Execute_APDU decodes from there, leaves InvokeID and PropertyValue set, and returns False
    ''' for Error, Reject and Abort.
    ''' </summary>
    <Fact>
    Public Sub RepliesAreDecodedPastTheRouteAndFailuresGiveFalse()
        Ui.Run(Sub()
                   ' DNET 5 with a two-byte DADR and a hop count, then a ComplexAck for an Object_List entry.
                   Dim Routed = Frame(&H81, &HA, 0, 27, 1, &H20, 0, 5, 2, &HC0, &HA8, &HFF, &H30, 9, &HC, &HC, 2, 0, 3, &HE8, &H19, &H4C, &H29, 1, &H3E, &HC4, 1, 0, 0, &H65, &H3F)
                   Dim Start = BacTestModule.CheckNetworkLayer(Routed, 0)
                   ' Control 0x20 adds DNET 00 05, length 2, C0 A8 and hop count FF after the NPDU
                   ' bytes at offsets 4 and 5, so the ComplexAck 0x30 starts at offset 12.
                   Assert.Equal(12, Start)
                   Assert.True(BacTestModule.Execute_APDU(Start, Routed))
                   Assert.Equal(9, BacTestModule.InvokeID)
                   ' The Object_List entry C4 01 00 00 65 decodes to 0x01000065, BO 101.
                   Assert.Equal(&H1000065L, CLng(BacTestModule.PropertyValue))
                   ' SNET with a one-byte SADR, then a SimpleAck.
                   Dim FromNet = Frame(&H81, &HA, 0, 13, 1, 8, 0, 7, 1, 9, &H20, 12, &HF)
                   ' Control 08 adds SNET 00 07, length 1 and one address byte with no hop count,
                   ' so the SimpleAck 0x20 starts at offset 10.
                   Assert.True(BacTestModule.Execute_APDU(BacTestModule.CheckNetworkLayer(FromNet, 0), FromNet))
                   Assert.Equal(12, BacTestModule.InvokeID)
                   ' A character string and a REAL.
                   Dim Named = Frame(&H81, &HA, 0, 24, 1, 0, &H30, 3, &HC, &HC, 1, 0, 0, 1, &H19, &H4D, &H3E, &H75, 4, 0, &H41, &H42, &H43, &H3F)
                   Assert.True(BacTestModule.Execute_APDU(BacTestModule.CheckNetworkLayer(Named, 0), Named))
                   Assert.Equal("ABC", BacTestModule.PropertyValue)
                   Dim Analog = Frame(&H81, &HA, 0, 23, 1, 0, &H30, 4, &HC, &HC, 0, &H40, 0, 1, &H19, &H55, &H3E, &H44, &H40, &HB0, 0, 0, &H3F)
                   Assert.True(BacTestModule.Execute_APDU(BacTestModule.CheckNetworkLayer(Analog, 0), Analog))
                   ' 40 B0 00 00 is 5.5 as an IEEE 754 single.
                   Assert.Equal(5.5F, CSng(BacTestModule.PropertyValue))
                   ' Error, Reject and Abort are failures; a frame that is not BACnet/IP has no APDU.
                   For Each Failure In {Frame(&H81, &HA, 0, 13, 1, 0, &H50, 5, &HC, &H91, 1, &H91, 31), Frame(&H81, &HA, 0, 9, 1, 0, &H60, 5, 9), Frame(&H81, &HA, 0, 9, 1, 0, &H70, 5, 4)}
                       ' 0x50 is Error, 0x60 is Reject and 0x70 is Abort; each gives False.
                       Assert.False(BacTestModule.Execute_APDU(BacTestModule.CheckNetworkLayer(Failure, 0), Failure))
                   Next
                   ' The first byte is not 0x81, so no APDU offset is found.
                   Assert.Equal(0, BacTestModule.CheckNetworkLayer(Frame(&H4F, &H4B, 0, 0, 0, 0, 0), 0))
               End Sub)
    End Sub
End Class
