' Declares part of a configuration form class: designer text boxes for four IP parts and a mask, a
' checkbox, four tooltips, public clone, upload and suppress settings other code can read or set,
' and private fields holding previous network and skip values. The constructor builds the controls
' through InitializeComponent, and Dispose releases the components container before the base form.
#Region "Options and References"
Option Strict On

Imports System.Runtime.Serialization.Formatters.Binary
Imports System.Net.Sockets
Imports System.Threading
Imports norritor_ByteRoutines
Imports norritor_TCPCom
Imports norritor_BacnetCom

#End Region
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frm_Config
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents TextBox10 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox11 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox12 As System.Windows.Forms.TextBox
    Friend WithEvents IP4 As System.Windows.Forms.TextBox
    Friend WithEvents IP1 As System.Windows.Forms.TextBox
    Friend WithEvents IP3 As System.Windows.Forms.TextBox
    Friend WithEvents IP2 As System.Windows.Forms.TextBox
    Friend WithEvents LastIPMask As System.Windows.Forms.TextBox
    Friend WithEvents SkipVIDError As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' Field initializers run before the constructor body, so these tooltips already exist when
    ''' InitializeComponent runs.
    ''' </summary>
    Dim toolTip1 As New System.Windows.Forms.ToolTip()
    Dim toolTip2 As New System.Windows.Forms.ToolTip()
    Dim toolTip3 As New System.Windows.Forms.ToolTip()
    Dim toolTip4 As New System.Windows.Forms.ToolTip()

    Public dummy As Boolean 'supress unused variable warning

#Region " == Module Level Declarations =="

    ' Module level Variables and objects
    Public SupressFlag As Integer
    Public UploadMode As Integer
    Public CloneDeviceNumber As Integer
    Public CloneDeviceName As String
    Public ClonePortNumber As Integer
    Public CloneVersion As Integer
    Public CloneBaseNumber As Integer
    Public CloneObjectSuppress As Integer
    Dim TabCol As Color 'Tab Page Background 
    Dim OldConnectionPort As Long
    Dim CheckSubNetMask As String
    Dim CheckIPMask As String
    Dim LastNetState As Boolean
    Dim LastNetNumber As Integer
    Dim LastSkipState As Boolean
    Public MyAdditions As Boolean 'This is True if extra functionality is need for the Ixmelio application

#End Region
    ''' <summary>
    ''' Sizes are in typographic points rather than pixels.
    ''' </summary>
    Dim fontTitle As New Font("Arial", 12, FontStyle.Bold, GraphicsUnit.Point)
    Dim fontBody As New Font("Arial", 10, FontStyle.Regular, GraphicsUnit.Point)

    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally makes MyBase.Dispose run even if components.Dispose throws.
        Try
            ' When disposing is False the call comes from the finalizer, where managed objects
            ' must not be touched, and components is Nothing when no container was created.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
