Imports System.Diagnostics
Imports BacnetConfigurator

''' <summary>
''' Exit. Closing the main window ends its whole process, so each case runs the program in
''' a process of its own: this test assembly started as a program (ExitDriver) against the
''' stand-in that the test runs.
''' </summary>
Public Class ExitTests

    Private Shared Function RunExit(ByVal Answer As String) As Integer
        Dim Start As New ProcessStartInfo("mono", """" & IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "BacnetConfigurator.Tests.exe") & """ " & Answer) With {
            .UseShellExecute = False, .RedirectStandardError = True, .WorkingDirectory = AppDomain.CurrentDomain.BaseDirectory}
        Using Driver = Process.Start(Start)
            Dim Errors = Driver.StandardError.ReadToEndAsync()
            Assert.True(Driver.WaitForExit(60000), "the program did not close")
            Assert.True(Driver.ExitCode = 0, Errors.Result)
            Return Driver.ExitCode
        End Using
    End Function

    <Theory>
    <InlineData("OK", "East Wing")>
    <InlineData("Cancel", "LCD Stand-In")>
    <InlineData("plain", "LCD Stand-In")>
    Public Sub ExitWritesOrRestoresThenClosesWithAReset(ByVal Answer As String, ByVal NameAfter As String)
        Dim Card = TestCard.Start("version=9.3", "name=LCD Stand-In")
        Assert.Equal(0, RunExit(Answer))
        Assert.Equal(NameAfter, Card.DeviceName.Trim())
        ' The last frame is the reset that closing sends.
        Assert.StartsWith("EDITLCD" & vbCr & "3 ", Card.Requests.Last())
    End Sub
End Class

''' <summary>
''' Started by ExitTests: connects the main window to the stand-in, edits the name unless told
''' "plain", then presses Exit and gives the prompt the answer named on its command line.
''' </summary>
Public Module ExitDriver
    Public Sub Main(ByVal Arguments() As String)
        Ui.Run(Sub()
                   Dim Window = TestCard.Connect(Ui.MainWindow())
                   If Arguments(0) <> "plain" Then Window.txtDevName.Text = "East Wing"
                   Ui.Answers.Enqueue(If(Arguments(0) = "OK", DialogResult.OK, DialogResult.Cancel))
                   Window.btnExit.PerformClick()
               End Sub)
        ' Reached only when the window stayed open.
        Environment.Exit(3)
    End Sub
End Module
