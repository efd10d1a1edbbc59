Imports System.IO
Imports BacnetConfigurator

''' <summary>
''' The main window's start, its target entry and the texts of its Setting tab.
''' </summary>
Public Class MainWindowTests

    ''' <summary>
    ''' Runs on the UI thread against the real settings file under the common application data
    ''' folder, so the file's content is saved first and put back in the Finally block whatever the
    ''' asserts do.
    ''' </summary>
    <Fact>
    Public Sub StartListsAdaptersAndCreatesThenLoadsTheSettingsFile()
        Ui.Run(Sub()
                   Dim SettingsFile = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\BacnetTest\LCD_Bacnet.xml"
                   Dim Saved As String = If(File.Exists(SettingsFile), File.ReadAllText(SettingsFile), Nothing)
                   Try
                       If File.Exists(SettingsFile) Then File.Delete(SettingsFile)
                       Dim First As New frm_Config()
                       First.Show()
                       Assert.True(First.lvwEthernet.Items.Count > 0)
                       Assert.Equal(Net.Dns.GetHostName(), First.txtMachine.Text)
                       Assert.StartsWith("Software Version ", First.lblSoftwareVersion.Text)
                       Dim Written = File.ReadAllText(SettingsFile)
                       Assert.Contains("<Port>47808</Port>", Written)
                       Assert.Contains("<Last_IP>255.255.255.255</Last_IP>", Written)
                       Assert.Equal("255", First.txtIP_1.Text)
                       First.Hide()

                       File.WriteAllText(SettingsFile, Written.Replace("47808", "47809").Replace("255.255.255.255", "10.1.2.3"))
                       Dim Second As New frm_Config()
                       Second.Show()
                       Assert.Equal({"10", "1", "2", "3", "47809"}, {Second.txtIP_1.Text, Second.txtIP_2.Text, Second.txtIP_3.Text, Second.txtIP_4.Text, Second.txtPort.Text})
                       Assert.True(Second.btnReadBACnet.Enabled)
                       Second.Hide()
                   Finally
                       If Saved Is Nothing Then File.Delete(SettingsFile) Else File.WriteAllText(SettingsFile, Saved)
                   End Try
               End Sub)
    End Sub

    <Fact>
    Public Sub TargetEntryTakesDigitsColoursFieldsAndEnablesConnect()
        Ui.Run(Sub()
                   Dim Window = Ui.MainWindow()
                   Dim Octets = {Window.txtIP_1, Window.txtIP_2, Window.txtIP_3, Window.txtIP_4}
                   For Each Box In Octets
                       Box.Text = ""
                   Next
                   ' An empty octet turns yellow, and the letter in "1a2" is handled by the box's
                   ' KeyPress handler and never lands, leaving "12".
                   Assert.Equal(Color.Yellow, Window.txtIP_1.ForeColor)
                   Ui.TypeInto(Window.txtIP_1, "1a2")
                   Assert.Equal("12", Window.txtIP_1.Text)
                   ' The backspace leaves "1" and the digits make "127"; the last octet of 300 is
                   ' above 255, so it turns red and both btnReadBACnet and btnWhoIs stay disabled.
                   Ui.TypeInto(Window.txtIP_1, ChrW(8) & "27")
                   Ui.TypeInto(Window.txtIP_2, "0")
                   Ui.TypeInto(Window.txtIP_3, "0")
                   Ui.TypeInto(Window.txtIP_4, "300")
                   Assert.Equal(Color.Red, Window.txtIP_4.ForeColor)
                   Assert.False(Window.btnReadBACnet.Enabled)
                   Assert.False(Window.btnWhoIs.Enabled)
                   ' A red octet takes no more digits, only a backspace.
                   Ui.TypeInto(Window.txtIP_4, "9" & ChrW(8) & ChrW(8) & ChrW(8) & "2")
                   ' In the line above, the 9 is refused, three backspaces empty "300" and the 2
                   ' lands; the port box is emptied before typing so its digits are not appended
                   ' to an old value.
                   Window.txtPort.Text = ""
                   Ui.TypeInto(Window.txtPort, "47808")
                   Assert.True({Window.txtIP_1, Window.txtIP_2, Window.txtIP_3, Window.txtIP_4, Window.txtPort}.All(Function(b) b.ForeColor = Color.Green))
                   Assert.True(Window.btnReadBACnet.Enabled)
                   Assert.True(Window.btnWhoIs.Enabled)
                   ' 70000 is above 65535, the largest UDP port, so the box turns red and Read is
                   ' disabled again.
                   Window.txtPort.Text = "70000"
                   Assert.Equal(Color.Red, Window.txtPort.ForeColor)
                   Assert.False(Window.btnReadBACnet.Enabled)
               End Sub)
    End Sub

    <Fact>
    Public Sub SettingTabShowsAboutAndReadMeTexts()
        Ui.Run(Sub()
                   Dim Window = Ui.MainWindow()
                   Ui.ShowTab(Window, Window.tabSetting)
                   ' About writes its text into rtbText, and Button1 replaces it with the read-me
                   ' text, so the About text's Vendor ID line is gone afterwards.
                   Window.btnAbout.PerformClick()
                   Assert.Contains("BACnet Configurator -- Version 1.0", Window.rtbText.Text)
                   Assert.Contains("BACnet Vendor IDs.htm", Window.rtbText.Text)
                   Window.Button1.PerformClick()
                   Assert.Contains("RESET button only support", Window.rtbText.Text)
                   Assert.DoesNotContain("Vendor ID from", Window.rtbText.Text)
               End Sub)
    End Sub
End Class
