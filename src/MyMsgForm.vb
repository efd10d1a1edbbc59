' Shows a message in Label1 with up to three buttons and reports which one was pressed. A caller
' sets MsgText, NumberOfButtons and, if wanted, the button return values, then shows the form. It
' then either waits on ShowDialog or polls LockIt until it turns False, and reads MsgResult. Shown
' sets MsgResult to -1, a click stores that button's value, and closing turns any result below 1
' into 0. The check box state is copied into DoAutomatic, and the form takes focus back whenever
' it loses it.
Option Strict Off
Option Explicit On

''' <summary>
''' Reusable message dialog with one, two or three buttons. A click stores that button's return
''' value in MsgResult and closes the form; shown without ShowDialog it is only hidden, so the same
''' instance can be shown again.
''' </summary>
Public Class MyMsgForm

    Shadows Event StopScan()

    ''' <summary>
    ''' Fixed layout for the three-button case: 75-pixel buttons at 23, 104 and 185 leave a 6-pixel
    ''' gap between neighbours (23 + 75 = 98, 104 - 98 = 6).
    ''' </summary>
    Const B1Width As Integer = 75
    Const B1Left As Integer = 23
    Const B2Left As Integer = 104
    Const B3Left As Integer = 185

    Dim NumBut As Integer
    ''' <summary>
    ''' Default return values are 6, 7 and 2. All are at least 1, so the closing handler keeps them
    ''' instead of turning them into 0.
    ''' </summary>
    Dim B1RV As Integer = 6
    Dim B2RV As Integer = 7
    Dim B3RV As Integer = 2
    ''' <summary>
    ''' Set True on Load and cleared by a button click or any close. LockIt exposes it, so a caller
    ''' can poll it until an answer is in.
    ''' </summary>
    Dim LoopLock As Boolean
    Dim Mres As Integer
    Dim IsChecked As Boolean = False
    Dim sf As Integer
    Public FIDText As String = ""

    Delegate Sub SetTextCallback()

    ''' <summary>
    ''' Shown without ShowDialog, closing is cancelled and the form is only hidden, so the instance
    ''' and its settings survive for the next show. A dialog shown with ShowDialog closes for real,
    ''' which gives back the windows it disabled; the instance survives that too.
    ''' </summary>
    Private Sub MyMsg_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        'prevent the user from closing this form manually
        e.Cancel = Not Modal
        ' Shown set Mres to -1, so a close without a click reports 0. A button whose return value
        ' is below 1 is also reported as 0.
        If Mres < 1 Then Mres = 0
        ' A close without a button is an answer too, for a caller polling LockIt.
        LoopLock = False
        ' Hide runs on both paths. For a modeless show it is what removes the form from view,
        ' since the close itself was cancelled.
        Hide()
    End Sub

    Private Sub MyMsg_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.GotFocus
    End Sub

    Private Sub MyMsg_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Once cleared, LoopLock stays False until a caller sets LockIt again, so a reused
        ' instance must be re-armed before polling.
        Me.LoopLock = True
    End Sub

    Public Property SFocus() As Integer
        Get
            Return Me.sf
        End Get

        Set(ByVal Value As Integer)
            ' Any value other than 1, 2 or 3 is stored but moves no focus.
            Me.sf = Value
            Select Case Me.sf
                Case 1
                    Button1.Focus()
                Case 2
                    Button2.Focus()
                Case 3
                    Button3.Focus()
            End Select
        End Set
    End Property


    Public Property DoAutomatic() As Boolean
        Get
            Return (Me.IsChecked)
        End Get

        Set(ByVal Value As Boolean)
            Me.IsChecked = Value
        End Set
    End Property

    Public Property LockIt() As Boolean
        Get
            Return (Me.LoopLock)
        End Get

        Set(ByVal Value As Boolean)
            Me.LoopLock = Value
        End Set
    End Property

    Public Property NumberOfButtons() As Integer
        Get
            Return (Me.NumBut)
        End Get

        Set(ByVal Value As Integer)
            ' Values outside 0 to 3 are stored but leave the current button layout unchanged.
            Me.NumBut = Value
            Select Case Value
                Case 0
                    Button1.Visible = False
                    Button2.Visible = False
                    Button3.Visible = False
                    Button1.Enabled = False
                    Button2.Enabled = False
                    Button3.Enabled = False
                ' A single button uses Button2, so it returns Button2ReturnValue (7 by default).
                ' It is moved to the first slot and stretched to the label width less 20.
                Case 1
                    Button1.Visible = False
                    Button2.Visible = True
                    Button3.Visible = False
                    Button1.Enabled = False
                    Button2.Enabled = True
                    Button3.Enabled = False
                    Button2.Left = B1Left
                    Button2.Width = Label1.Width - 20
                    Button2.Focus()
                ' Two buttons use Button1 and Button3 (6 and 2 by default), each 112 wide. Button3
                ' sits 20 pixels inside the label's right edge, e.g. a label ending at 280 puts it
                ' at 280 - 132 = 148.
                Case 2
                    Button1.Visible = True
                    Button2.Visible = False
                    Button3.Visible = True
                    Button1.Enabled = True
                    Button2.Enabled = False
                    Button3.Enabled = True
                    Button1.Left = B1Left
                    Button1.Width = 112
                    Button3.Width = Me.Button1.Width
                    Button3.Left = Me.Label1.Right - (Button3.Width + 20)
                Case 3
                    Button1.Visible = True
                    Button2.Visible = True
                    Button3.Visible = True
                    Button1.Enabled = True
                    Button2.Enabled = True
                    Button3.Enabled = True
                    Button1.Left = B1Left
                    Button2.Left = B2Left
                    Button3.Left = B3Left
                    Button1.Width = B1Width
                    Button2.Width = B1Width
                    Button3.Width = B1Width
            End Select
        End Set
    End Property

    Public Property MsgText() As String
        Get
            Return (Me.Label1.Text)
        End Get

        Set(ByVal Value As String)
            Me.Label1.Text = Value
            ' Clears any selection so the new text is not shown highlighted.
            Me.Label1.SelectionLength = 0
            Me.Label1.SelectionStart = 1
        End Set
    End Property

    Public Property Button1ReturnValue() As Integer
        Get
            Return (Me.B1RV)
        End Get

        Set(ByVal Value As Integer)
            Me.B1RV = Value
        End Set
    End Property

    Public Property Button2ReturnValue() As Integer
        Get
            Return (Me.B2RV)
        End Get

        Set(ByVal Value As Integer)
            Me.B2RV = Value
        End Set
    End Property

    Public Property Button3ReturnValue() As Integer
        Get
            Return (Me.B3RV)
        End Get

        Set(ByVal Value As Integer)
            Me.B3RV = Value
        End Set
    End Property

    ''' <summary>
    ''' Reads -1 while shown with no answer. After a click it holds that button's value, but 0 if
    ''' the value was below 1. After a close without a click it holds 0.
    ''' </summary>
    Public Property MsgResult() As Integer
        Get
            Return (Me.Mres)
        End Get

        Set(ByVal Value As Integer)
            Me.Mres = Value
        End Set
    End Property

    Public Property FID() As String
        Get
            Return (FIDText)
        End Get

        Set(ByVal Value As String)
            Me.FIDText = Value
        End Set
    End Property

    Private Sub MyMouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.MouseEnter, Button2.MouseEnter, Button3.MouseEnter
    End Sub

    Private Sub MyMouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.MouseLeave, Button2.MouseLeave, Button3.MouseLeave
    End Sub

    ''' <summary>
    ''' Clearing LoopLock tells a caller polling LockIt that an answer is in. Closing keeps the form
    ''' for reuse (see MyMsg_FormClosing).
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Mres = Me.B1RV
        LoopLock = False
        Me.Close()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Mres = Me.B2RV
        LoopLock = False
        Me.Close()
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Mres = Me.B3RV
        LoopLock = False
        Me.Close()
    End Sub

    Private Sub MyMsgForm_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.LostFocus
        ' Pulls focus straight back whenever the form loses it, keeping keyboard input on the
        ' message.
        Me.Focus()
    End Sub

    Private Sub MyMsgForm_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.MouseEnter
    End Sub

    Private Sub MyMsgForm_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.MouseLeave
    End Sub

    Private Sub MyMsg_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Shown
        ' -1 marks no answer yet. The closing handler turns it into 0 if no button is pressed.
        Mres = -1
    End Sub

    Private Sub MyCheckBox_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyCheckBox.CheckedChanged
        ' Indeterminate counts as unchecked. DoAutomatic's setter changes only the field, not the
        ' check box.
        If Me.MyCheckBox.CheckState = CheckState.Checked Then IsChecked = True Else IsChecked = False

    End Sub

    Private Sub Label1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub
End Class
