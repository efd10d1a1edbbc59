' Blocks the caller without freezing the UI. WaitForIt starts a timer of TimerInterval
' milliseconds and, when TimerModal is True, pumps messages until the first tick clears TimerFlag.
Option Strict Off
Option Explicit On

Public Class WaitClass
    Friend TF As Boolean
    Friend TI As Integer
    Friend TM As Boolean
    Friend UseWOI As Boolean
    Dim WithEvents WT1 As New System.Windows.Forms.Timer

    Public Property UseWorkingOnIt() As Boolean
        Get
            Return (UseWOI)
        End Get
        Set(ByVal Value As Boolean)
            UseWOI = Value
        End Set
    End Property

    Public Property TimerModal() As Boolean
        Get
            TimerModal = TM
        End Get
        Set(ByVal Value As Boolean)
            TM = Value
        End Set
    End Property

    Public Property TimerInterval() As Integer
        Get
            TimerInterval = TI
        End Get
        Set(ByVal Value As Integer)
            TI = Value
        End Set
    End Property

    Public Property TimerFlag() As Boolean
        Get
            TimerFlag = TF
        End Get
        Set(ByVal Value As Boolean)
            TF = Value
        End Set
    End Property

    Public Sub WaitForIt()
        Dim Esen As System.Exception

        Try
            ' Interval must be at least 1. A zero TimerInterval throws, and the empty Catch then
            ' returns without waiting.
            WT1.Interval = TI
            WT1.Enabled = True
            ' The caller must set TimerFlag True first, since the tick is the only thing here that
            ' clears it. With TimerModal False the timer is started and stopped at once, so no
            ' wait happens.
            If TM Then
                If Not UseWOI Then
                    Do
                        Application.DoEvents()
                    Loop While TF
                Else
                    Do
                        Application.DoEvents()
                    Loop While TF
                End If
            End If
            WT1.Enabled = False
        Catch Esen
        End Try
    End Sub

    Private Sub WT1_Tick() Handles WT1.Tick
        TF = False
    End Sub
End Class
