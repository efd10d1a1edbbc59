' A stand-in for the BACnet/IP interface card that BacnetConfigurator configures. It reads
' CardStandIn.settings beside it, takes key=value overrides on its command line (for example
' version=123), and answers on its address and port until it is stopped.
Module Program
    Sub Main(ByVal Arguments() As String)
        Dim Stand As New Card()
        Dim SettingsFile As String = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "CardStandIn.settings")
        For Each Line In IO.File.ReadAllLines(SettingsFile)
            Stand.SetValue(Line)
        Next
        For Each Argument In Arguments
            Stand.SetValue(Argument)
        Next
        Stand.Start()
        Console.WriteLine("Card stand-in, version " & Stand.Version & ", device " & Stand.DeviceNumber & ", on " & Stand.Address & ":" & Stand.Port)
        Threading.Thread.Sleep(Threading.Timeout.Infinite)
    End Sub
End Module
