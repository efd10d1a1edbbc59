Imports BacnetConfigurator

''' <summary>
''' Reading and writing the card's settings against the stand-in, the network panel and Data Capture,
''' and the rules they rest on.
''' </summary>
Public Class CardSettingsTests

    ''' <summary>
    ''' A 9.3 card shows the suppress list in place of the network panel. The reply's fields fill
    ''' the boxes, and setup=5 ticks items 0 and 2 (5 is binary 101).
    ''' </summary>
    <Fact>
    Public Sub ConnectReadsAnOldCardWithItsSuppressList()
        TestCard.Start("version=9.3", "setup=5", "device=4321", "base=100", "name=Plant Room East", "returnip=10.1.2.3")
        Ui.Run(Sub()
                   ' The hidden subnet boxes hold a mask that no card has read.
                   Ui.MainWindow().SubNet3.Text = "254"
                   Dim Window = TestCard.Connect(Ui.MainWindow())
                   Assert.Equal({"4321", "100", "Plant Room East", "9.3"}, {Window.txtDevNo.Text, Window.txtBOP.Text, Window.txtDevName.Text, Window.txtVer.Text})
                   Assert.Equal({"10", "1", "2", "3"}, {Window.txtRetIP_1.Text, Window.txtRetIP_2.Text, Window.txtRetIP_3.Text, Window.txtRetIP_4.Text})
                   Assert.True(Window.clbSetupFlag.Visible)
                   Assert.Equal({0, 2}, Window.clbSetupFlag.CheckedIndices.Cast(Of Integer)().ToArray())
                   Assert.Equal("Write 9.3 +", Window.btnWrite.Text)
                   Assert.False(Window.Panel4.Visible)
                   ' Unedited, the card leaves nothing to write.
                   Ui.CallPrivate(Window, "Check_Write_Button")
                   Assert.False(Window.btnWrite.Enabled)
                   ' Data Capture: the request in red, the reply in green, as hex and as text.
                   Ui.ShowTab(Window, Window.tabDataFlow)
                   ' The request's bytes appear in hex on the Data Capture tab and as text in
                   ' txtRecDec, and the reply's name follows.
                   Assert.Contains("45 44 49 54 4C 43 44 0D     30 20", Window.txtRecHex.Text)
                   Assert.Contains("EDITLCD#    0", Window.txtRecDec.Text)
                   Assert.Contains("Plant Ro", Window.txtRecDec.Text)
                   ' Selects the first two characters of the request's hex, so SelectionColor
                   ' reads the colour given to the request.
                   Window.txtRecHex.Select(Window.txtRecHex.Text.IndexOf("45 44 49"), 2)
                   Assert.Equal(Color.Red, Window.txtRecHex.SelectionColor)
               End Sub)
    End Sub

    ''' <summary>
    ''' Versions 115 and 123 both show the network panel in place of the suppress list, but only 123
    ''' shows the IP mask panel. The IP mask boxes are filled from the reply in both cases.
    ''' </summary>
    <Theory>
    <InlineData("115", False)>
    <InlineData("123", True)>
    Public Sub ConnectShowsTheNetworkOptionsAbove114AndTheIPMaskAbove120(ByVal Version As String, ByVal WithIPMask As Boolean)
        TestCard.Start("version=" & Version, "subnet=255.255.0.0", "ipmask=192.168.7.9", "netflag=1", "netnumber=18", "skip=1")
        Ui.Run(Sub()
                   Dim Window = TestCard.Connect(Ui.MainWindow())
                   Assert.True(Window.Panel4.Visible)
                   Assert.False(Window.clbSetupFlag.Visible)
                   ' The boxes count from the right: SubNet4 holds the first octet and Subnet1 the
                   ' last. The IP mask boxes follow the same order.
                   Assert.Equal({"255", "255", "0", "0"}, {Window.SubNet4.Text, Window.SubNet3.Text, Window.Subnet2.Text, Window.Subnet1.Text})
                   Assert.True(Window.UseNet.Checked)
                   Assert.Equal("18", Window.NetNumber.Text)
                   Assert.True(Window.SkipVIDError.Checked)
                   Assert.Equal(WithIPMask, Window.Panel5.Visible)
                   Assert.Equal({"192", "168", "7", "9"}, {Window.IP4.Text, Window.IP3.Text, Window.IP2.Text, Window.IP1.Text})
                   Assert.Equal("Write 9.3 +", Window.btnWrite.Text)
                   ' Unedited network values leave nothing to write.
                   Ui.CallPrivate(Window, "Check_Write_Button")
                   Assert.False(Window.btnWrite.Enabled)
                   Window.SubNet3.Text = "254"
                   ' A text edit enables Write by itself, without Check_Write_Button being called.
                   Assert.True(Window.btnWrite.Enabled)
               End Sub)
    End Sub

    ''' <summary>
    ''' "3" is passed to TestCard.Connect in place of its default. Nothing answers there, so the
    ''' connect ends with an error message and a notice in txtRecHex.
    ''' </summary>
    <Fact>
    Public Sub ConnectToAnAddressWhereNothingAnswersFails()
        TestCard.Start()
        Ui.Messages.Clear()
        Ui.Run(Sub()
                   Dim Window = TestCard.Connect(Ui.MainWindow(), "3")
                   Assert.Contains("Error|Could not connect with these parameters", Ui.Messages)
                   Assert.Contains("This BACnet Card is not after 08/08/2009", Window.txtRecHex.Text)
               End Sub)
    End Sub

    ''' <summary>
    ''' With cbxPreVersion ticked, the connect sends only "EDITLCD" and a carriage return. A 7.5
    ''' card then gets "Please Upgrade" on the Write button.
    ''' </summary>
    <Fact>
    Public Sub ConnectPreVersion77SendsTheBareRequest()
        Dim Card = TestCard.Start("version=7.5")
        Ui.Run(Sub()
                   Dim Window = Ui.MainWindow()
                   Window.cbxPreVersion.Checked = True
                   Try
                       TestCard.Connect(Window)
                   Finally
                       ' Unticked in Finally so later connects send the normal request.
                       Window.cbxPreVersion.Checked = False
                   End Try
                   Assert.Equal("7.5", Window.txtVer.Text)
                   Assert.Equal("Please Upgrade", Window.btnWrite.Text)
               End Sub)
        Assert.Contains("EDITLCD" & vbCr, Card.Requests)
    End Sub

    ''' <summary>
    ''' A 9.3 card with setup 0 gets a new device number, base, name, return address and suppress
    ''' item. Write asks to reset the card, reports success and reads every value back into the
    ''' boxes.
    ''' </summary>
    <Fact>
    Public Sub WriteStoresTheEditsResetsAndReadsThemBack()
        Dim Card = TestCard.Start("version=9.3", "setup=0")
        Ui.Messages.Clear()
        Ui.Run(Sub()
                   Dim Window = TestCard.Connect(Ui.MainWindow())
                   Window.txtDevNo.Text = "4321"
                   Window.txtBOP.Text = "100"
                   Window.txtDevName.Text = "Plant Room East"
                   Window.cbxReturnIP.Checked = True
                   Window.txtRetIP_1.Text = "10"
                   Window.txtRetIP_2.Text = "1"
                   Window.txtRetIP_3.Text = "2"
                   Window.txtRetIP_4.Text = "3"
                   ' Item 3 becomes setup flag 8, that is 1 shifted left 3.
                   Window.clbSetupFlag.SetItemChecked(3, True)
                   Assert.True(Window.btnWrite.Enabled)
                   Window.btnWrite.PerformClick()
                   ' The messages are joined so the prompt's caption can be found anywhere in the
                   ' list.
                   Assert.Contains("RESET Card?|", String.Join(vbLf, Ui.Messages))
                   Assert.Contains(Ui.Messages, Function(m) m.EndsWith("|Successfully Wrote Parameters"))
                   Assert.Equal("Reset Card", Window.btnReset.Text)
                   Assert.Equal({"4321", "100", "Plant Room East"}, {Window.txtDevNo.Text, Window.txtBOP.Text, Window.txtDevName.Text})
                   Assert.Equal("10.1.2.3", Window.txtLastReturnIP.Text)
                   Assert.Equal("8", Window.txtCardSetupFlag.Text)
                   Assert.Equal(4321, Card.DeviceNumber)
                   Assert.Equal(100, Card.BaseNumber)
                   Assert.Equal("Plant Room East", Card.DeviceName.Trim())
                   Assert.Equal("10.1.2.3", Card.ReturnIP)
                   Assert.Equal(8, Card.SetupFlag)
                   Assert.True(Card.Resets >= 2)
                   ' An edit of the return address alone is written too.
                   Window.txtRetIP_4.Text = "4"
                   Assert.True(Window.btnWrite.Enabled)
                   Window.btnWrite.PerformClick()
                   Assert.Equal("10.1.2.4", Window.txtLastReturnIP.Text)
               End Sub)
        Assert.Equal("10.1.2.4", Card.ReturnIP)
    End Sub

    <Fact>
    Public Sub WriteSendsTheNetworkValuesOfA123CardAndReadsEachBack()
        Dim Card = TestCard.Start("version=123", "subnet=255.255.255.0", "ipmask=192.168.1.50", "netflag=0", "netnumber=1", "skip=0")
        Ui.Messages.Clear()
        Ui.Run(Sub()
                   Dim Window = TestCard.Connect(Ui.MainWindow())
                   ' Clears the connect's messages, so Assert.Single counts only the write's
                   ' success message even though several commands are sent.
                   Ui.Messages.Clear()
                   Window.SubNet3.Text = "240"
                   Window.IP1.Text = "60"
                   Window.UseNet.Checked = True
                   Window.NetNumber.Text = "4660"
                   Window.SkipVIDError.Checked = True
                   Window.btnWrite.PerformClick()
                   Assert.Equal({"255.240.255.0", "192.168.1.60", "1", "4660", "1"}, {Card.SubnetMask, Card.IPMask, Card.NetFlag.ToString, Card.NetNumber.ToString, Card.SkipFlag.ToString})
                   Assert.Single(Ui.Messages.Where(Function(m) m.EndsWith("|Successfully Wrote Parameters")))
                   ' The write as Exit's OK sends it: the form shows the card's answer to the write,
                   ' not to the last network command.
                   Window.txtDevName.Text = "North"
                   Ui.CallPrivate(Window, "uploadSetting_9_3")
                   Assert.Equal({"1000", "North", "123"}, {Window.txtDevNo.Text, Window.txtDevName.Text, Window.txtVer.Text})
               End Sub)
        ' None of the writes raised an upload failure message.
        Assert.DoesNotContain(Ui.Messages, Function(m) m.Contains("did not Upload"))
    End Sub

    ''' <summary>
    ''' An 8.5 card takes the "Write 8.5 - 9.2" scheme. Its frame is "EDITLCD", a carriage return
    ''' and "1", then the fields, 59 characters in all.
    ''' </summary>
    <Fact>
    Public Sub WriteOnAn85CardSendsTheShortFrame()
        Dim Card = TestCard.Start("version=8.5", "setup=3", "returnip=10.1.2.3")
        Ui.Run(Sub()
                   Dim Window = TestCard.Connect(Ui.MainWindow())
                   Assert.Equal("Write 8.5 - 9.2", Window.btnWrite.Text)
                   Window.txtDevName.Text = "East"
                   Window.txtRetIP_4.Text = "9"
                   Window.btnWrite.PerformClick()
                   Assert.Equal("East", Window.txtDevName.Text)
               End Sub)
        ' Last picks the write rather than an earlier request with the same start.
        Dim WriteFrame = Card.Requests.Last(Function(r) r.StartsWith("EDITLCD" & vbCr & "1"))
        Assert.Equal(8 + 1 + 8 + 8 + 24 + 1 + 8 + 1, WriteFrame.Length)
        ' No suppress item was touched, so the card keeps setup 3.
        Assert.Equal(3, Card.SetupFlag)
        Assert.Equal("East", Card.DeviceName.Trim())
        Assert.Equal("10.1.2.9", Card.ReturnIP)
    End Sub

    ''' <summary>
    ''' WriteAfter sets one box, reads the Write button, then empties the box. Device numbers 1 to
    ''' 4194304 pass, bases up to 4192255 pass, and names up to 24 characters pass.
    ''' </summary>
    <Fact>
    Public Sub FieldChecksKeepWriteDisabled()
        TestCard.Start("version=9.3")
        Ui.Run(Sub()
                   Dim Window = TestCard.Connect(Ui.MainWindow())
                   Dim WriteAfter = Function(Box As TextBox, Text As String)
                                        Box.Text = Text
                                        Dim Enabled = Window.btnWrite.Enabled
                                        Box.Text = ""
                                        Return Enabled
                                    End Function
                   Dim Device = Window.txtDevNo.Text
                   Assert.True(WriteAfter(Window.txtDevNo, "4194304"))
                   Assert.False(WriteAfter(Window.txtDevNo, "0"))
                   Assert.False(WriteAfter(Window.txtDevNo, "4194305"))
                   ' Restores the connected device number so the base checks run with a valid one.
                   ' Base 0 below plays the same part for the name checks.
                   Window.txtDevNo.Text = Device
                   Assert.True(WriteAfter(Window.txtBOP, "4192255"))
                   Assert.False(WriteAfter(Window.txtBOP, "4192256"))
                   Window.txtBOP.Text = "0"
                   Assert.False(WriteAfter(Window.txtDevName, New String("x"c, 25)))
                   Assert.True(WriteAfter(Window.txtDevName, New String("x"c, 24)))
                   ' With the name box left empty, Write stays off.
                   Assert.False(Window.btnWrite.Enabled)
                   ' Only digits reach the number boxes.
                   Window.txtDevNo.Text = ""
                   ' TypeInto sends keystrokes, so the box's key filter drops the letter.
                   Ui.TypeInto(Window.txtDevNo, "12a3")
                   Assert.Equal("123", Window.txtDevNo.Text)
               End Sub)
    End Sub

    ''' <summary>
    ''' Each click on Reset sends one reset to the card.
    ''' </summary>
    <Fact>
    Public Sub ResetCardSendsTheReset()
        Dim Card = TestCard.Start("version=9.3")
        Ui.Run(Sub()
                   Dim Window = TestCard.Connect(Ui.MainWindow())
                   Dim Before = Card.Resets
                   Window.btnReset.PerformClick()
                   Assert.Equal(Before + 1, Card.Resets)
               End Sub)
    End Sub

    ''' <summary>
    ''' sendnet sends the four subnet boxes as a mask, and GetNet reads the card's mask back into
    ''' them. SubNet3 and Subnet2 are the second and third octets.
    ''' </summary>
    <Fact>
    Public Sub SubnetMaskGetAndSend()
        Dim Card = TestCard.Start("version=123", "subnet=255.255.255.0")
        Ui.Run(Sub()
                   Dim Window = TestCard.Connect(Ui.MainWindow())
                   Window.SubNet3.Text = "240"
                   Window.Subnet2.Text = "0"
                   Window.sendnet.PerformClick()
                   Assert.Equal("255.240.0.0", Card.SubnetMask)
                   Card.SubnetMask = "255.255.128.0"
                   Window.GetNet.PerformClick()
                   Assert.Equal({"255", "255", "128", "0"}, {Window.SubNet4.Text, Window.SubNet3.Text, Window.Subnet2.Text, Window.Subnet1.Text})
               End Sub)
    End Sub

    <Fact>
    Public Sub SettingsStringReadersSplitTheCardsReply()
        Ui.Run(Sub()
                   Dim Window = Ui.MainWindow()
                   Dim Reply = "000010E1" & "00000064" & "Plant   Room  East" & Chr(0) & "0A010203" & "9.3" & Chr(0) & "2A"
                   Assert.Equal("4321", Window.GetDeviceNumber(Reply))
                   Assert.Equal("100", Window.GetBOP(Reply))
                   Assert.Equal("Plant Room East", Window.GetDeviceName(Reply))
                   Assert.Equal("10.1.2.3", Window.GetReturnIP(Reply))
                   ' Reading a nonzero return address also ticks cbxReturnIP.
                   Assert.True(Window.cbxReturnIP.Checked)
                   Assert.Equal("9.3", Window.GetVersionNumber(Reply))
                   Assert.Equal(42, Window.GetSetupFlag(Reply))
                   Dim NoReturn = "0000zz01" & "00000000" & "A" & Chr(0) & "00000000" & "123" & Chr(0) & "00" & New String(" "c, 60)
                   ' "zz" in the device field gives this message text in place of a number.
                   Assert.Equal("String is not Hexdecimal", Window.GetDeviceNumber(NoReturn))
                   ' An all-zero return address gives an empty string and unticks the box.
                   Assert.Equal("", Window.GetReturnIP(NoReturn))
                   Assert.False(Window.cbxReturnIP.Checked)
                   Assert.Equal("123", Window.GetVersionNumber(NoReturn))
               End Sub)
    End Sub

    ''' <summary>
    ''' 6.9 and 7.9 give scheme 0, 8.4 gives 1, 8.5 and 9.2 give 2, and 9.3 and 123 give 3. "08.5",
    ''' with its leading zero, gives 0.
    ''' </summary>
    <Fact>
    Public Sub CheckVersionNumberPicksTheWriteScheme()
        Ui.Run(Sub()
                   Dim Window = Ui.MainWindow()
                   Dim Saved = Window.txtVer.Text
                   ' Sets txtVer to the same text before each call; Finally puts the saved text
                   ' back.
                   Dim Scheme = Function(Version As String)
                                    Window.txtVer.Text = Version
                                    Return Window.CheckVersionNumber(Version)
                                End Function
                   Try
                       Assert.Equal({0, 0, 1, 2, 2, 3, 3, 0}, {Scheme("6.9"), Scheme("7.9"), Scheme("8.4"), Scheme("8.5"), Scheme("9.2"), Scheme("9.3"), Scheme("123"), Scheme("08.5")})
                   Finally
                       Window.txtVer.Text = Saved
                   End Try
               End Sub)
    End Sub

    ''' <summary>
    ''' Each field is written as hex digits, then each digit as its ASCII code in hex. For example,
    ''' 1234 is 0x4D2, so "000004D2" becomes 30 30 30 30 30 34 44 32.
    ''' </summary>
    <Fact>
    Public Sub SendEncodersSpellTheCardsFields()
        Ui.Run(Sub()
                   Dim Window = Ui.MainWindow()
                   Assert.Equal("3030303030344432", Window.sendDeviceNumber("1234"))
                   Assert.Equal("3030303030303634", Window.sendBOP("100"))
                   ' Names are padded with spaces (20) to 24 characters, and 30 characters are cut
                   ' to 24, so both cases give 48 hex digits.
                   Assert.Equal("41" & String.Concat(Enumerable.Repeat("20", 23)), Window.sendDeviceName("A"))
                   Assert.Equal(48, Window.sendDeviceName(New String("x"c, 30)).Length)
                   Window.cbxReturnIP.Checked = False
                   Assert.Equal("3030303030303030", Window.sendReturnIP("10.1.2.3"))
                   Window.cbxReturnIP.Checked = True
                   Assert.Equal("3041303130323033", Window.sendReturnIP("10.1.2.3"))
                   ' Left unticked for later tests on the window.
                   Window.cbxReturnIP.Checked = False
                   ' An unchanged suppress list asks nothing and sends the stored flags.
                   Window.txtCardSetupFlag.Text = "5"
                   Window.clbSetupFlag.SetItemChecked(0, True)
                   Window.clbSetupFlag.SetItemChecked(2, True)
                   ' Items 0 and 2 match the stored flags 5, so "05" goes out as 30 35.
                   Assert.Equal("3035", Window.sendSetting())
                   ' A changed one asks for the reset; Cancel keeps the card's flags.
                   Window.clbSetupFlag.SetItemChecked(5, True)
                   Ui.Answers.Enqueue(DialogResult.Cancel)
                   Assert.Equal("3035", Window.sendSetting())
                   ' Cancel also unticks item 5 again.
                   Assert.False(Window.clbSetupFlag.GetItemChecked(5))
               End Sub)
    End Sub

    ''' <summary>
    ''' The checksum adds the character codes and keeps the low byte unless the second argument is
    ''' False. "9" (57) plus 127 is 184. "TFFFFFFFF" is 84 + 8 × 70 = 644, or 132 after And 255.
    ''' </summary>
    <Fact>
    Public Sub AsciiCheckSumKeepsTheLowByte()
        Ui.Run(Sub()
                   Dim Window = Ui.MainWindow()
                   Assert.Equal(184, Window.GetAsciiCheckSum("9" & Chr(127)))
                   Assert.Equal(Asc("S"), Window.GetAsciiCheckSum("S"))
                   Assert.Equal((Asc("T") + 8 * Asc("F")) And 255, Window.GetAsciiCheckSum("TFFFFFFFF"))
                   Assert.Equal(Asc("T") + 8 * Asc("F"), Window.GetAsciiCheckSum("TFFFFFFFF", False))
               End Sub)
    End Sub
End Class
