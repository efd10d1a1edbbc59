Imports System.Reflection
Imports System.Threading

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Runs test code on one UI thread with a message loop, as the program's own thread would, and
''' answers the message boxes and MyMsgForm dialogs that the program shows, recording their text.
''' </summary>
Public Module Ui
    Private UiThread As Thread
    Private Marshal As Control
    Private WithEvents AnswerTimer As System.Windows.Forms.Timer
    ''' <summary>
    ''' Answers for the next message boxes, in order; OK when none is queued.
    ''' </summary>
    Public ReadOnly Answers As New Queue(Of DialogResult)
    ''' <summary>
    ''' Buttons (1 to 3) to press on the next MyMsgForm dialogs, in order.
    ''' </summary>
    Public ReadOnly MyMsgAnswers As New Queue(Of Integer)
    ''' <summary>
    ''' Paths to give the next file dialogs, in order; Nothing cancels one.
    ''' </summary>
    Public ReadOnly FileAnswers As New Queue(Of String)
    ''' <summary>
    ''' Every message box's caption and text as "caption|text", and every MyMsgForm's text.
    ''' </summary>
    Public ReadOnly Messages As New List(Of String)

    Private Sub Start()
        If UiThread IsNot Nothing Then Exit Sub
        ' Connect saves the address it used in the data folder's settings file: put the file back as
        ' the tests found it when they end.
        Dim SettingsFile = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\BacnetTest\LCD_Bacnet.xml"
        Dim Found As String = If(IO.File.Exists(SettingsFile), IO.File.ReadAllText(SettingsFile), Nothing)
        Dim PutBack As EventHandler = Sub()
                                          If Found Is Nothing Then IO.File.Delete(SettingsFile) Else IO.File.WriteAllText(SettingsFile, Found)
                                      End Sub
        AddHandler AppDomain.CurrentDomain.DomainUnload, PutBack
        AddHandler AppDomain.CurrentDomain.ProcessExit, PutBack
        Dim Ready As New ManualResetEvent(False)
        UiThread = New Thread(Sub()
                                  Marshal = New Control()
                                  Marshal.CreateControl()
                                  Dim h = Marshal.Handle
                                  AnswerTimer = New System.Windows.Forms.Timer With {.Interval = 100, .Enabled = True}
                                  Ready.Set()
                                  Application.Run()
                              End Sub)
        UiThread.SetApartmentState(ApartmentState.STA)
        UiThread.IsBackground = True
        UiThread.Start()
        Ready.WaitOne()
    End Sub

    ''' <summary>
    ''' Runs Action on the UI thread and waits for it; its exception comes back to the caller.
    ''' </summary>
    Public Sub Run(ByVal Action As Action)
        Start()
        Dim Failure As Exception = Nothing
        Marshal.Invoke(Sub()
                           Try
                               Action()
                           Catch ex As Exception
                               Failure = ex
                           End Try
                       End Sub)
        If Failure IsNot Nothing Then Throw New Exception("On the UI thread: " & Failure.Message, Failure)
    End Sub

    Private Sub AnswerTimer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles AnswerTimer.Tick
        For Each OpenForm As Form In Application.OpenForms.Cast(Of Form)().ToArray()
            If OpenForm.GetType().Name = "MessageBoxForm" AndAlso OpenForm.Visible Then
                Dim Text = CStr(OpenForm.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(OpenForm))
                Messages.Add(OpenForm.Text & "|" & Text)
                OpenForm.DialogResult = If(Answers.Count > 0, Answers.Dequeue(), DialogResult.OK)
            ElseIf OpenForm.GetType().Name = "DialogForm" AndAlso OpenForm.Visible Then
                Dim Owner = FieldOf(OpenForm, "owner")
                Dim Field = Function(Name As String) FieldOf(Owner, Name)
                Dim Path = If(FileAnswers.Count > 0, FileAnswers.Dequeue(), Nothing)
                If Path Is Nothing Then
                    DirectCast(Field("cancelButton"), Button).PerformClick()
                Else
                    DirectCast(Field("fileNameComboBox"), ComboBox).Text = Path
                    DirectCast(Field("openSaveButton"), Button).PerformClick()
                End If
            ElseIf TypeOf OpenForm Is BacnetConfigurator.MyMsgForm AndAlso OpenForm.Modal AndAlso OpenForm.Visible Then
                Dim Dialog = DirectCast(OpenForm, BacnetConfigurator.MyMsgForm)
                Messages.Add(Dialog.Text & "|" & Dialog.MsgText)
                Select Case If(MyMsgAnswers.Count > 0, MyMsgAnswers.Dequeue(), 1)
                    Case 1 : Dialog.Button1.PerformClick()
                    Case 2 : Dialog.Button2.PerformClick()
                    Case Else : Dialog.Button3.PerformClick()
                End Select
            End If
        Next
    End Sub

    ''' <summary>
    ''' A private field of Target, declared on its type or one it inherits.
    ''' </summary>
    Private Function FieldOf(ByVal Target As Object, ByVal Name As String) As Object
        Dim Type = Target.GetType()
        Do While Type.GetField(Name, BindingFlags.NonPublic Or BindingFlags.Instance) Is Nothing
            Type = Type.BaseType
        Loop
        Return Type.GetField(Name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(Target)
    End Function

    ''' <summary>
    ''' The program's main window, its default instance on the UI thread, shown once.
    ''' </summary>
    Public Function MainWindow() As BacnetConfigurator.frm_Config
        Dim Window = BacnetConfigurator.My.MyProject.Forms.frm_Config
        If Not Window.Visible Then Window.Show()
        Return Window
    End Function

    ''' <summary>
    ''' Calls a handler or routine of the program that is not public, by name.
    ''' </summary>
    Public Function CallPrivate(ByVal Target As Object, ByVal Name As String, ParamArray Arguments() As Object) As Object
        Dim Method = Target.GetType().GetMethod(Name, BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance)
        Try
            Return Method.Invoke(Target, Arguments)
        Catch ex As TargetInvocationException
            Throw ex.InnerException
        End Try
    End Function

    ''' <summary>
    ''' Types Keys into Box as a person would: each key goes through the box's KeyPress handlers
    ''' and lands only when none of them handles it.
    ''' </summary>
    Public Sub TypeInto(ByVal Box As TextBox, ByVal Keys As String)
        Dim OnKeyPress = GetType(Control).GetMethod("OnKeyPress", BindingFlags.NonPublic Or BindingFlags.Instance)
        For Each Key As Char In Keys
            Dim Press As New KeyPressEventArgs(Key)
            OnKeyPress.Invoke(Box, New Object() {Press})
            If Not Press.Handled Then
                If Key = ChrW(8) Then
                    If Box.Text.Length > 0 Then Box.Text = Box.Text.Substring(0, Box.Text.Length - 1)
                Else
                    Box.Text &= Key
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Brings a tab of the main window to the front, as a click on it would.
    ''' </summary>
    Public Sub ShowTab(ByVal Window As BacnetConfigurator.frm_Config, ByVal Page As TabPage)
        Window.tabNetwork.SelectedTab = Page
        Application.DoEvents()
    End Sub
End Module

''' <summary>
''' A stand-in card that gives the requests Matching picks the reply Reply instead of its own,
''' or no reply at all when Reply is Nothing, as a card that rejects or loses them.
''' </summary>
Public Class CardThatFails
    Inherits CardStandIn.Card
    Public Matching As Func(Of String, Boolean) = Function(Request) False
    Public Reply As String

    Public Overrides Function Answer(ByVal Request() As Byte) As List(Of Byte())
        If Not Matching(Latin1.GetString(Request)) Then Return MyBase.Answer(Request)
        Dim Replies As New List(Of Byte())
        If Reply IsNot Nothing Then Replies.Add(Latin1.GetBytes(Reply))
        Return Replies
    End Function
End Class

''' <summary>
''' The card stand-in of stubs/, started in the test process on 127.0.0.2:47808 from its settings
''' file and the given overrides; a new one for each test that asks.
''' </summary>
Public Module TestCard
    Private Current As CardStandIn.Card

    Public Function Start(ParamArray Settings() As String) As CardStandIn.Card
        Return Start(New CardStandIn.Card(), Settings)
    End Function

    Public Function Start(ByVal Card As CardStandIn.Card, ParamArray Settings() As String) As CardStandIn.Card
        If Current IsNot Nothing Then Current.Stop()
        Current = Card
        For Each Line In IO.File.ReadAllLines(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "CardStandIn.settings"))
            Current.SetValue(Line)
        Next
        For Each Line In Settings
            Current.SetValue(Line)
        Next
        Current.Start()
        Return Current
    End Function

    ''' <summary>
    ''' Points the main window at the stand-in and connects, as a technician would, with the
    ''' Simple Test tab in front.
    ''' </summary>
    Public Function Connect(ByVal Window As BacnetConfigurator.frm_Config, Optional ByVal LastOctet As String = "2") As BacnetConfigurator.frm_Config
        Ui.ShowTab(Window, Window.tabBACTest)
        Window.txtIP_1.Text = "127"
        Window.txtIP_2.Text = "0"
        Window.txtIP_3.Text = "0"
        Window.txtIP_4.Text = LastOctet
        Window.txtPort.Text = ""
        Window.txtPort.Text = "47808"
        Window.btnReadBACnet.PerformClick()
        Return Window
    End Function
End Module
