' Queries the device over the config link for its IP address and subnet mask, then sends a test
' I-Am message through BacTest. Each query sends a one-letter command followed by its checksum
' character and a carriage return, with "EDITLCD" and a carriage return in front. After
' SendAndWait_config returns, the code reads ProxyApplicationString as eight hex digits and splits
' them into four octets.
Option Strict Off
Option Explicit On
Imports System.Net.Sockets

Partial Public Class frm_Config
    Inherits System.Windows.Forms.Form

    Private Sub GetMyIPString()

        Dim sToSend As String
        Dim CheckSum As Integer
        Dim sAddr As String

        sToSend = ""

        sToSend = "S"
        CheckSum = GetAsciiCheckSum(sToSend, True)
        sToSend = sToSend & Chr(CheckSum)
        sToSend = sToSend & Chr(&HD)
        ' The prefix goes on last so the checksum covers only the command letter.
        sToSend = "EDITLCD" & Chr(&HD) & sToSend

        SendAndWait_config(sToSend, 2, 2000)

        ' Digits 1-2 go to IP4 and digits 7-8 go to IP1, so "C0A80001" gives IP4 192, IP3 168, IP2
        ' 0 and IP1 1.
        sAddr = ProxyApplicationString


        'setup Ip address for server.
        IP4.Text = Val("&h" & Mid(sAddr, 1, 2))
        IP3.Text = Val("&h" & Mid(sAddr, 3, 2))
        IP2.Text = Val("&h" & Mid(sAddr, 5, 2))
        IP1.Text = Val("&h" & Mid(sAddr, 7, 2))

    End Sub

    Private Sub GetSubNetString()

        Dim sToSend As String
        Dim CheckSum As Integer
        Dim sAddr As String

        sToSend = ""

        sToSend = "F"
        CheckSum = GetAsciiCheckSum(sToSend, True)
        sToSend = sToSend & Chr(CheckSum)
        sToSend = sToSend & Chr(&HD)
        sToSend = "EDITLCD" & Chr(&HD) & sToSend

        SendAndWait_config(sToSend, 1, 2000)

        ' The digits split the same way as in GetMyIPString, with SubNet4 taking the first pair.
        sAddr = ProxyApplicationString


        'setup subnet mask.
        SubNet4.Text = Val("&h" & Mid(sAddr, 1, 2))
        SubNet3.Text = Val("&h" & Mid(sAddr, 3, 2))
        Subnet2.Text = Val("&h" & Mid(sAddr, 5, 2))
        Subnet1.Text = Val("&h" & Mid(sAddr, 7, 2))

    End Sub

    Private Sub GetNet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GetNet.Click
        GetSubNetString()
    End Sub

    Private Sub UseNet_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UseNet.CheckedChanged
        ' NetNumber stays enabled for both the Checked and Indeterminate states.
        NetNumber.Enabled = UseNet.CheckState <> System.Windows.Forms.CheckState.Unchecked
        Check_Write_Button()
    End Sub

    Private Sub btnIAm_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnIAm.Click
        Dim IWho As Boolean
        Dim DAdr As Boolean
        Dim SAdr As Boolean
        Disable_Enable_Input("Disable", "EXIT")
        Clear_Form("Test")
        Panel1.Enabled = False
        txtPort.Enabled = False
        BacTest.IP.Text = strAddrIP
        BacTest.PortNum.Text = txtPort.Text
        ' The Checked property is also true when the box is Indeterminate, so either state sets
        ' the flag.
        If cbxWhoGlobal.CheckState = Windows.Forms.CheckState.Checked Or cbxWhoGlobal.Checked Then IWho = True Else IWho = False
        If USEDADR.CheckState = Windows.Forms.CheckState.Checked Or USEDADR.Checked Then DAdr = True Else DAdr = False
        If UseSADR.CheckState = Windows.Forms.CheckState.Checked Or UseSADR.Checked Then SAdr = True Else SAdr = False
        ' Device number text that isn't numeric goes through Val and is sent as 0.
        BacTest.sendIAm(IWho, DAdr, SAdr, CInt(Val(IAmDevNum.Text)))
        Disable_Enable_Input("Enable", "EXIT")

    End Sub

    Private Sub SkipVIDError_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SkipVIDError.CheckedChanged
        Check_Write_Button()
    End Sub

End Class
