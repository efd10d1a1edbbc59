''' <summary>
''' One board of a bus file export, as CompareForm.LoadBusFiles builds it and
''' GetTotalObjectsFromBoards and GetObjectNumberFromBoard read it.
''' </summary>
Public Class BoardDescription
    Public MyBRD As BoardDescription.MyBoard
    Public Structure MyBoard
        Dim PanelType As Integer
        Dim Address As Integer
        Dim NumIDs As Integer
        Dim Name As String
        Dim LCPNum As Integer
        Dim Location As String
        Dim Floor As String
        Dim MaxRelays As Integer
        ''' <summary>
        ''' Relay names from index 1; index 0 stays unused.
        ''' </summary>
        Dim RelayStrings() As String
        Dim ZoneMode As Integer
        ''' <summary>
        ''' Index 0 is -1 when the board carries dimmers; 1 to 4 give each dimmer's kind.
        ''' </summary>
        Dim Dimmers() As Integer
        Dim IsDimmer As Boolean
        Dim IsRouter As Boolean
        Dim RouterLetter As String
        Dim RouterSegment As Integer
    End Structure
End Class
