' Builds a comparison grid from up to three lists of object records: the current object list
' (column pair 1), the list the card streams back during a full system scan (pair 2), and objects
' computed from a loaded bus file (pair 3). Each source fills a Collection of BacNetObject, which
' CreateAndSort orders numerically through AuxiliaryDataGrid and CompareEx; AddRowsIfNecessary and
' AddColumnData then write each entry into dgvComparison as a padded hex number plus a name.
' btnCompare pairs two chosen column pairs with CompareAndMark, which colours unmatched numbers
' and name mismatches. The form also writes a clone file of every scanned object, and it hides
' instead of closing, so its collections persist between showings.
Imports System.ComponentModel
Public Class CompareForm
    Public Structure BObj
        Public ObjNum As Integer
        Public ObjName As String
        Public ObjectType As Integer
        Public ReadableObject As String
    End Structure
    ''' <summary>
    ''' Objects computed from a bus file; LoadBusFiles fills it and shows it in the third column
    ''' pair.
    ''' </summary>
    Public BusFileObjects As New Collection
    ''' <summary>
    ''' Filled by LoadObject while Button3 waits. Each entry is keyed by its eight-digit hex
    ''' ReadableObjectType, so a repeated ID raises an error inside LoadObject.
    ''' </summary>
    Public SystemObjects As New Collection
    ''' <summary>
    ''' Copies of the current object list made by Button2 and shown in the first column pair.
    ''' </summary>
    Public CurrentObjects1 As New Collection
    ''' <summary>
    ''' Scanned rows for a clone, keyed by scan index so the name pass in btnCreateClone can read
    ''' them back in the same order.
    ''' </summary>
    Dim TempObjectCollection As New Collection
    Dim TempInt As Integer
    ''' <summary>
    ''' Starting numbers for each object kind in GetObjectNumberFromBoard; DimOutBase and DimInBase
    ''' evaluate to 1017 and 1525.
    ''' </summary>
    Public Const RelayBase As Integer = 1
    Public Const DimOutBase As Integer = 1025 - 8
    Public Const DimInBase As Integer = 1533 - 8
    Public Const PCC1Base As Integer = 2033
    Public Const PCC3Base As Integer = 2160
    Public Const SwitchBase As Integer = 2541
    Public Const GroupBase As Integer = 4319

    Public MyBaseObjectNumber
    Public ScannedData(128) As String

    ''' <summary>
    ''' Walks the bus file text in BFStr panel by panel and builds a BoardDescription for each
    ''' supported panel type in Boards. It then turns the boards and 32 extra group entries into
    ''' BusFileObjects and shows them in the third column pair. Bus2 is 0 for bus 1 and 1 for bus 2.
    ''' </summary>
    Public Sub LoadBusFiles(ByVal Bus2 As Integer)
        Dim Boardnum As Integer
        Dim Xtype As Integer
        Dim tempstr As String = ""
        Dim tempnum As Integer = 0
        Dim ObjTypeTemp As Integer

        Dim Objectdata(32) As String
        Dim IsSwitch As Boolean
        Dim objcount, pbase As Long

        Dim BoardClass As BoardDescription
        Dim GetBusInfo As New GetBusInfo

        ' The panel index starts at 1 and rises by 2 at LoadNextObject, so the queries use 1, 3, 5
        ' and so on.
        objcount = &H1
        Boards.Clear()
        BusType = Bus2
        If frm_Config.txtBOP.Text = "" Then frm_Config.txtBOP.Text = "256"
        Do

            ' The loop has no fixed length, so DoEvents keeps the form repainting while panels are
            ' read.
            System.Windows.Forms.Application.DoEvents()
            Xtype = GetBusInfo.GetRelayPnl(BFStr, objcount, BusType)
            ' Xtype 0 means no more panels. The relay names then read into Objectdata become the
            ' group objects after the loop. The call passes 10 as the panel type, which is the
            ' same value given to BoardItem below.
            Select Case Xtype
                Case Is = 2, 7, 8                           'PCC3, P2-Switch, P4-Switch
                    IsSwitch = True
                Case Is = 0
                    GetBusInfo.GetTheRelays(Objectdata, Boardnum, 10, BFStr, ObjTypeTemp, Bus2)
                    Exit Do
                Case Else
                    IsSwitch = False
            End Select

            ' Empty Case bodies do not fall through in VB. Types 2, 3, 4, 5, 7 and 8 leave this
            ' Select and get a board built. Type 6 and any unlisted type jump straight to the next
            ' panel.
            Select Case Xtype

                Case Is = 2                                     'PCC3
                Case 3                                          'P2-Current Sensing
                Case 7                                          'P2-Switch 
                Case 4                                          'P4-Current Sensing
                Case 5                                          'Standard Dimmer 
                Case 6                                          'P4-Switch
                    GoTo LoadNextObject
                Case 8                                          'P8-Switch

                Case Else
                    GoTo LoadNextObject
            End Select
            BoardClass = New BoardDescription

            BoardClass.MyBRD.Dimmers = New Integer(4) {}
            ' Boardnum counts only boards that are actually built, so skipped panel types leave no
            ' gap in the numbering passed to GetTheRelays.
            Boardnum = Boardnum + 1

            BoardClass.MyBRD.PanelType = Xtype
            BoardClass.MyBRD.Address = CInt(GetBusInfo.GetPnlAddress(BFStr))
            BoardClass.MyBRD.NumIDs = CInt(GetBusInfo.GetAddressesOccupied(BFStr))

            BoardClass.MyBRD.Name = GetBusInfo.GetItemName(BFStr)

            If IsSwitch = True Then
                ' LCPNum is stored one higher than GetLCPNumber returns. GetObjectNumberFromBoard
                ' later passes it on as the board number for name lookups.
                BoardClass.MyBRD.LCPNum = GetBusInfo.GetLCPNumber(BFStr) + 1
                BoardClass.MyBRD.Location = CStr(GetBusInfo.GetLocation(BFStr))
                BoardClass.MyBRD.Floor = CStr(GetBusInfo.GetFloor(BFStr))
                BoardClass.MyBRD.MaxRelays = CInt(GetBusInfo.GetNumberOfRelays(BFStr, BoardClass.MyBRD.PanelType, BusType <> 0))
                ' The array has MaxRelays+1 slots so that it can be indexed from 1 to MaxRelays,
                ' which is how GetTotalObjectsFromBoards and GetObjectNumberFromBoard read it.
                BoardClass.MyBRD.RelayStrings = New String(BoardClass.MyBRD.MaxRelays) {}

                BoardClass.MyBRD.ZoneMode = CInt(GetBusInfo.GetZoneMode(BFStr))
                ' On bus 2, BusItemBase is saved before GetDimmers. It is written back before
                ' GetXRouter and GetTheRelays, so those calls see the value it had before
                ' GetDimmers ran.
                If Bus2 = 1 Then pbase = GetBusInfo.BusItemBase

                BoardClass.MyBRD.IsDimmer = GetBusInfo.GetDimmers(BoardClass.MyBRD.Dimmers, Bus2, BFStr, BoardClass.MyBRD.PanelType, BoardClass.MyBRD.MaxRelays)
                tempstr = ""
                tempnum = 0
                If Bus2 <> 0 Then GetBusInfo.BusItemBase = pbase
                BoardClass.MyBRD.IsRouter = GetBusInfo.GetXRouter(BFStr, tempstr, tempnum)
                If BoardClass.MyBRD.IsRouter Then
                    BoardClass.MyBRD.RouterLetter = tempstr
                    BoardClass.MyBRD.RouterSegment = tempnum
                End If
            Else
                BoardClass.MyBRD.MaxRelays = CInt(GetBusInfo.GetNumberOfRelays(BFStr, BoardClass.MyBRD.PanelType, BusType <> 0))
                BoardClass.MyBRD.RelayStrings = New String(BoardClass.MyBRD.MaxRelays) {}
                If Bus2 = 1 Then pbase = GetBusInfo.BusItemBase
            End If


            If Bus2 = 0 Then
                ' On bus 1, a dimmer board's relays are read with type 8; every other case uses
                ' the panel type. IsDimmer is only set for switch-class boards, so other boards
                ' keep BoardDescription's default.
                If BoardClass.MyBRD.IsDimmer = True Then ObjTypeTemp = 8 Else ObjTypeTemp = Xtype
            Else
                ObjTypeTemp = Xtype
            End If

            If Bus2 <> 0 Then GetBusInfo.BusItemBase = pbase
            GetBusInfo.GetTheRelays(BoardClass.MyBRD.RelayStrings, Boardnum, Xtype, BFStr, ObjTypeTemp, Bus2)

            ' Boards are keyed by address text. A second panel at the same address makes Add raise
            ' an error, which ends the load in btnGetBusFile's handler.
            Boards.Add(BoardClass, BoardClass.MyBRD.Address.ToString)

LoadNextObject:
            objcount = objcount + 2
        Loop
        Dim TotBusObjects As Integer
        ' Rebuilds BusFileObjects from scratch out of Boards, before the group entries are
        ' appended.
        TotBusObjects = GetTotalObjectsFromBoards()


        Dim BoardItem As New BoardDescription
        Dim NewBObject As BacNetObject
        Dim n1, ObjType As Integer

        ' BoardItem is not added to Boards. It only carries the 32 names read when the loop ended,
        ' at indexes 1 to 32, so GetObjectNumberFromBoard can name the group objects. Its address
        ' is never set, and type 6 numbering does not use it.
        BoardItem.MyBRD.MaxRelays = 32
        BoardItem.MyBRD.RelayStrings = New String(32) {}
        BoardItem.MyBRD.PanelType = 10

        ObjType = 6

        For n1 = 1 To 32
            BoardItem.MyBRD.RelayStrings(n1) = Objectdata(n1)
        Next


        ' Each group entry is numbered GroupBase + i + CardOffset. The entries are added without
        ' keys, so a number that clashes with a relay object is only dropped later, by
        ' CreateAndSort.
        For i = 1 To 32
            NewBObject = New BacNetObject

            GetObjectNumberFromBoard(BoardItem, NewBObject, i, ObjType)
            BusFileObjects.Add(NewBObject)

        Next

        ' Order matters here: CreateAndSort replaces the collection with a sorted one, the grid
        ' grows to fit it, and then cells 4 and 5 are filled.
        CreateAndSort(BusFileObjects)
        AddRowsIfNecessary(BusFileObjects)
        AddColumnData(BusFileObjects, 3)
    End Sub

    ''' <summary>
    ''' Routes every sort of AuxiliaryDataGrid through CompareEx. Setting Handled stops the grid
    ''' from falling back to its own text ordering.
    ''' </summary>
    Private Sub AuxiliaryDataGrid_SortCompare(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewSortCompareEventArgs) Handles AuxiliaryDataGrid.SortCompare
        Dim ItsHex As Boolean
        If e.Column.Name = "OBNum" Then ItsHex = True Else ItsHex = False
        ItsHex = False

        e.SortResult = CompareEx(e.CellValue1, e.CellValue2, ItsHex)
        e.Handled = True
    End Sub


    ''' <summary>
    ''' Returns -1, 0 or 1 for sorting. Two values that pass the hex-literal test are compared as
    ''' numbers; a value that passes sorts before one that does not; two that fail use ordinary
    ''' string comparison. Any error inside returns 0, which means equal.
    ''' </summary>
    Public Function CompareEx(ByVal s1 As Object, ByVal s2 As Object, Optional ByVal ItsHex As Boolean = False) As Integer
        'this function sort of vb found to do what i wanted i guess
        Try
            ' A missing value on either side counts as equal, so empty cells never move relative
            ' to others.
            If s1 Is Nothing Or s2 Is Nothing Then
                Return 0
            End If

            ' These are the values of the values i want to compare as strings
            Dim st1 As String = CStr(s1)
            Dim st2 As String = CStr(s2)

            ' If the 2 values are equal then they are equal just like strings
            If s1 = s2 Then
                Return 0
            End If

            ' With ItsHex set, both strings are parsed as hex up front. A string that is not hex
            ' throws here and ends in the Catch.
            Dim n1, N2 As Long
            If ItsHex Then
                n1 = Int64.Parse(st1, Globalization.NumberStyles.HexNumber)
                N2 = Int64.Parse(st2, Globalization.NumberStyles.HexNumber)
            End If

            ' Here is where it gets a bit more complicated
            ' If both the values are numeric then we do the comparison as doubles 
            ' not strings


            Dim isNumeric1 As Boolean = IsNumeric("&h" + st1)
            ' Prefixing "&h" tests whether the text is a hex literal. Decimal digits pass, and so
            ' does something like "1A". Decimal numbers therefore sort numerically: "9" against
            ' "10" gives 9 < 10, so -1, where a string comparison would put "10" first. If a
            ' passing value such as "1A" then reaches Double.Parse, the parse throws and the
            ' result is 0.
            Dim isNumeric2 As Boolean = IsNumeric("&h" + st2)

            If isNumeric1 And isNumeric2 Then
                If ItsHex Then
                    If n1 > N2 Then Return 1
                    If n1 < N2 Then Return -1
                    If n1 = N2 Then
                        Return 0
                    End If
                Else

                    If Double.Parse(CStr(s1)) > Double.Parse(CStr(s2)) Then Return 1

                    If Double.Parse(CStr(s1)) < Double.Parse(CStr(s2)) Then Return -1

                    Return 0
                End If


            End If

            ' Numeric values sort ahead of text, whatever the text is.
            If isNumeric1 And Not isNumeric2 Then
                Return -1
            End If

            If Not isNumeric1 And isNumeric2 Then
                Return 1
            End If

            ' If we get here them both the values are not numeric so we use the 
            ' regular string compare function
            Return [String].Compare(CStr(s1), CStr(s2)) ' return the default string comparison
        Catch ex As Exception

        End Try
        ' Reached only after an exception, so a failed comparison reports the two values as equal.
        Return 0
    End Function
    ''' <summary>
    ''' Expands every board in Boards into one object per relay position, plus four dimmer outputs
    ''' and four dimmer inputs for dimmer boards. Each object is added to BusFileObjects keyed by
    ''' its object number. Returns the count. If an error such as a duplicate number occurs, it
    ''' shows the error and returns 0.
    ''' </summary>
    Private Function GetTotalObjectsFromBoards() As Integer
        BusFileObjects.Clear()
        Dim r, boardnum, i, ObjType As Integer
        Dim Board1 As BoardDescription
        Dim obj As BacNetObject
        Try
            For boardnum = 1 To Boards.Count
                Board1 = CType(Boards(boardnum), BoardDescription)
                For i = 1 To Board1.MyBRD.MaxRelays


                    ' Maps panel type to object kind. Types 3 and 4 both give kind 5. Dimmer
                    ' panels give kind 4 when they have more than two relays and kind 3 otherwise.
                    ' Any other panel type keeps the kind left from the previous position; it
                    ' starts at 0.
                    Select Case Board1.MyBRD.PanelType
                        Case 2, 7, 8                'this is a PCC3!! Special considerations here.....
                            ObjType = 0

                        Case 3                      'AIP
                            ObjType = 5
                        Case 4
                            ObjType = 5              'AOP
                        Case 5                      'Dimmers
                            If Board1.MyBRD.MaxRelays > 2 Then ObjType = 4 Else ObjType = 3
                    End Select
                    obj = New BacNetObject
                    GetObjectNumberFromBoard(Board1, obj, i, ObjType)
                    ' Keying by object number means two boards producing the same number raise an
                    ' error here, which ends the whole count in the Catch.
                    BusFileObjects.Add(obj, obj.BNObject.ObjectNumber.ToString)

                Next

                ' Dimmer channels 1 to 4 use multiplier 4 and the default pmax of 8, so the number
                ' is DimOutBase + (Address-1)*4 + (r-1). For example, address 2 and r = 3 give
                ' 1017 + 4 + 2 = 1023.
                If Board1.MyBRD.IsDimmer = True Then
                    For r = 1 To 4
                        Dim obj1 As New BacNetObject
                        ObjType = 1
                        GetObjectNumberFromBoard(Board1, obj1, r, ObjType)
                        BusFileObjects.Add(obj1, obj1.BNObject.ObjectNumber.ToString)

                        Dim obj2 As New BacNetObject
                        ObjType = 2
                        GetObjectNumberFromBoard(Board1, obj2, r, ObjType)
                        BusFileObjects.Add(obj2, obj2.BNObject.ObjectNumber.ToString)
                    Next

                End If
            Next

            GetTotalObjectsFromBoards = BusFileObjects.Count
        Catch ex As Exception
            MsgBox(ex.ToString, MsgBoxStyle.OkOnly, "Error")
        End Try
    End Function

    ''' <summary>
    ''' Fills mnewobj with an object number, a padded hex ID and a name for position i on brd.
    ''' ObjType picks the base number, the per-panel multiplier and the positions per panel (pmax)
    ''' that the number is built from.
    ''' </summary>
    Public Sub GetObjectNumberFromBoard(ByRef brd As BoardDescription, ByRef mnewobj As BacNetObject, ByVal i As Integer, ByVal ObjType As Integer)
        Dim multiplier, basev As Integer
        Dim panelnum, relaynum As Integer
        Dim devoffset As Integer
        Dim pmax As Integer = 8

        ' Only kinds other than 1 and 2 take their name from the board's RelayStrings. Dimmer
        ' outputs and inputs get a name only from the lookup further down.
        If ObjType < 1 Or ObjType > 2 Then
            If brd.MyBRD.RelayStrings(i) IsNot Nothing Then
                mnewobj.BNObject.ObjectName = brd.MyBRD.RelayStrings(i)
            Else
                mnewobj.BNObject.ObjectName = ""
            End If
        End If

        ' Kind 0 is relays, 1 dimmer outputs, 2 dimmer inputs, 3 and 4 inputs on panel types 5 and
        ' 3/4, 5 switch outputs, and 6 the 32 group entries.
        Select Case ObjType
            Case 0
                devoffset = BacTest.BOPObject
                basev = RelayBase
                multiplier = 8                          'multiplier for relay
            Case 1
                devoffset = BacTest.AOPObject
                basev = DimOutBase                      'dimmer output offset
                multiplier = 4                      'multiplier for relay
            Case 2
                devoffset = BacTest.AIPObject
                basev = DimInBase                       'dimmer input offset
                multiplier = 4                          'multiplier for relay
            Case 3
                devoffset = BacTest.AIPObject
                basev = PCC1Base                                        'PCC1 input
                multiplier = 1
            Case 4
                devoffset = BacTest.AIPObject
                basev = PCC3Base                        'Current Sensing
                multiplier = 3
            Case 5
                devoffset = BacTest.BOPObject
                basev = SwitchBase                                  'Switch Output
                multiplier = 14
                pmax = 14
            Case 6
                devoffset = BacTest.BOPObject
                basev = GroupBase
                multiplier = 0
                pmax = 1
        End Select
        ' Positions spill into following panels every pmax entries. For example, kind 0 with
        ' address 3 and i = 10 gives panelnum = 2 + Int(9/8) = 3 and relaynum = 9 Mod 8 = 1, so
        ' the number is 1 + 3*8 + 1 = 26.
        If ObjType <> 6 Then
            panelnum = (brd.MyBRD.Address - 1 + Int((i - 1) / pmax))

            relaynum = (i - 1) Mod (pmax)
            mnewobj.BNObject.ObjectNumber = basev + (panelnum * multiplier) + relaynum

            ' The displayed ID adds the type offset and CardOffset to the number, written as eight
            ' hex digits. ObjectNumber itself stays without CardOffset on this branch.
            mnewobj.BNObject.ReadableObjectType = frm_Config.GetXDigitHex(devoffset + mnewobj.BNObject.ObjectNumber + CardOffset, 8)
            Dim newstr As String = ""
            Dim bnumx, relaynumx As Integer
            bnumx = brd.MyBRD.LCPNum
            relaynumx = i
            Dim tempstr As String
            ' The lookup gets the board's LCPNum and the position. Its text is used only when no
            ' name came from RelayStrings.
            tempstr = BacTest.GetObjectTypeStringFromRawID(mnewobj.BNObject.ObjectNumber, bnumx, relaynumx, newstr, False)
            If (mnewobj.BNObject.ObjectName = "") And tempstr.Length > 0 Then mnewobj.BNObject.ObjectName = tempstr

        Else

            ' Group entries ignore the board's address. Each one is simply the base plus its
            ' position, with CardOffset folded in.
            mnewobj.BNObject.ObjectNumber = basev + (i) + CardOffset

            ' ObjectNumber already holds CardOffset, so only the type offset is added.
            mnewobj.BNObject.ReadableObjectType = frm_Config.GetXDigitHex(devoffset + mnewobj.BNObject.ObjectNumber, 8)
            mnewobj.BNObject.ObjectType = &H0
        End If
    End Sub




    ''' <summary>
    ''' Loads one bus file chosen by the user; only FileName, the first selected file, is read. The
    ''' controls in GroupBox1 stay disabled until the load ends or fails.
    ''' </summary>
    Private Sub btnGetBusFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGetBusFile.Click
        Try
            GroupBox1.Enabled = False

            Dim Ipath As String = My.Application.Info.DirectoryPath
            Dim dlg1 As New Windows.Forms.OpenFileDialog
            With dlg1
                .InitialDirectory = Ipath & ":\"
                .Multiselect = True
                .SupportMultiDottedExtensions = True
            End With

            If (dlg1.ShowDialog() = Windows.Forms.DialogResult.OK) Then

                BFStr = My.Computer.FileSystem.ReadAllText(dlg1.FileName)
                ' A file whose extension ends in "2" is treated as bus 2; every other file is
                ' treated as bus 1.
                Dim XX As String = IO.Path.GetExtension(dlg1.FileName)
                Dim bus2 As Integer
                If Strings.Right(XX, 1) = "2" Then
                    bus2 = 1                    'Bus 2

                Else
                    bus2 = 0                    'Bus 1
                End If

                BFStr = My.Computer.FileSystem.ReadAllText(dlg1.FileName)
                LoadBusFiles(bus2)
                dlg1.Dispose()


            End If
        Catch ex As Exception
            MsgBox(ex.ToString, MsgBoxStyle.OkOnly, "Error")
        Finally

            GroupBox1.Enabled = True
        End Try
    End Sub
    ''' <summary>
    ''' Writes each object of Incoll into one column pair of dgvComparison. The number cell shows
    ''' "0x" plus eight hex digits, followed by the unadjusted number in brackets. The rows must
    ''' already exist, which AddRowsIfNecessary ensures.
    ''' </summary>
    Public Sub AddColumnData(ByRef Incoll As Collection, ByVal ColNum As Integer, Optional ByVal SubtractBase As Boolean = True)

        Dim j As Integer = 1
        For i = 1 To Incoll.Count

            Dim OBObj As BacNetObject = CType(Incoll(i), BacNetObject)
            Dim TempObjNum As Integer = OBObj.BNObject.ObjectNumber
            Dim ReadableObject As String = ""
            ' By default CardOffset is taken off before the hex text and the name lookup. The
            ' bracketed number still shows the stored value.
            If SubtractBase Then TempObjNum = TempObjNum - CardOffset


            Dim Objectname As String = BacTest.GetObjectTypeStringFromRawID(TempObjNum, 1, 1, ReadableObject, True)
            Dim hexstr As String = Hex(TempObjNum)
            ' For example, a TempObjNum of 26 with a stored number of 26 gives "0x0000001A [26]".
            hexstr = "0x" & StrDup(8 - hexstr.Length, "0") & hexstr & " [" & OBObj.BNObject.ObjectNumber.ToString & "]"
            ' Objects of type 8 get no row. Raising j moves every later object up one row, so no
            ' blank rows are left. If the first object is type 8, j becomes 2 and the second
            ' object lands in row 0.
            If OBObj.BNObject.ObjectType <> 8 Then


                Select Case ColNum
                    Case 1
                        dgvComparison.Rows(i - j).Cells(0).Value = hexstr
                        dgvComparison.Rows(i - j).Cells(1).Value = OBObj.BNObject.ObjectName

                    Case 2
                        dgvComparison.Rows(i - j).Cells(2).Value = hexstr
                        dgvComparison.Rows(i - j).Cells(3).Value = OBObj.BNObject.ObjectName

                    Case 3
                        dgvComparison.Rows(i - j).Cells(4).Value = hexstr
                        dgvComparison.Rows(i - j).Cells(5).Value = OBObj.BNObject.ObjectName
                End Select
            Else
                j = j + 1

            End If

        Next
    End Sub

    ''' <summary>
    ''' Closing only hides the form. This keeps the collections and the grid filled for the next
    ''' time it is shown.
    ''' </summary>
    Private Sub CompareForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        e.Cancel = True
        Me.Hide()
    End Sub

    Private Sub CompareForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ResizeLabels()

        With SaveClone
            .DefaultExt = ".txt"
            .InitialDirectory = IO.Path.GetDirectoryName(Application.ExecutablePath)
            .Filter = "Clone Files (*.cln)|*.cln"
        End With
        ' Every text line from the connection stream is passed to LoadObject, which is how
        ' Button3's system scan fills SystemObjects.
        AddHandler MyConnectionModule.StringStream, AddressOf LoadObject
    End Sub
    ''' <summary>
    ''' Handles one streamed line. A line longer than 11 characters carries an object record. A
    ''' shorter line containing "OK" marks the end of the stream by clearing DownLoadStringsFlag,
    ''' which Button3's wait loop watches.
    ''' </summary>
    Public Sub LoadObject(ByVal istr As String)

        Try
            If istr.Length > 11 Then

                ' The record layout is four hex characters of object number, two of board number,
                ' then four of relay number, which is stored one higher. For example, "0010"
                ' followed by "02" and "0003" gives object 16, board 2 and relay 4.
                Dim ObjNum As Long = Val("&h" + Strings.Mid(istr, 1, 4))
                Dim frobj As String = ""
                Dim Bnum As Integer = Val("&h" + Strings.Mid(istr, 5, 2))
                Dim RNum As Integer = CInt(Val("&h" + Strings.Mid(istr, 7, 4)) + 1)
                Dim base As Integer
                Dim NewBacNetObject As New BacNetObject
                Dim objname As String = ""
                objname = BacTest.GetObjectTypeStringFromRawID(ObjNum, Bnum, RNum, frobj, False)

                Dim Ot As Integer = 0

                ' Each type text picks a type code and an offset. An unrecognised text leaves both
                ' at 0.
                Select Case frobj
                    Case "DEV"
                        Ot = 8
                        base = BacTest.DEVObject
                    Case "BOP"
                        Ot = 4
                        base = BacTest.BOPObject
                    Case "AOP"
                        Ot = 1
                        base = BacTest.AOPObject
                    Case "AIP"
                        Ot = 0
                        base = BacTest.AIPObject
                End Select
                ' The ID is padded with leading zeros to eight hex digits, so keys and displayed
                ' IDs have the same width.
                Dim tstr = Hex(ObjNum + base)
                For x = 1 To 8 - Len(tstr)
                    tstr = "0" & tstr
                Next
                With NewBacNetObject
                    .BNObject.ObjectNumber = ObjNum
                    .BNObject.ReadableObjectType = tstr
                    .BNObject.ObjectType = Ot
                    .BNObject.ObjectName = objname

                End With
                ' A second record with the same ID raises an error on Add, and the user sees it in
                ' a message box.
                SystemObjects.Add(NewBacNetObject, NewBacNetObject.BNObject.ReadableObjectType)

            ElseIf istr.Contains("OK") Then

                DownLoadStringsFlag = False


            End If
        Catch ex As Exception
            MsgBox(ex.ToString, MsgBoxStyle.OkOnly, "Error")
        End Try
    End Sub

    ''' <summary>
    ''' Grows dgvComparison to at least the size of InColl. For example, 40 objects in a 25-row grid
    ''' add 15 rows.
    ''' </summary>
    Public Sub AddRowsIfNecessary(ByRef InColl As Collection)
        Dim s1 As Integer = InColl.Count
        Dim s2 = dgvComparison.Rows.Count
        ' Rows are only ever added, so rows left from a longer earlier list stay in the grid,
        ' emptied by DisplayObjects.
        If s1 > s2 Then
            dgvComparison.Rows.Add(s1 - s2)
        End If
    End Sub
    ''' <summary>
    ''' Splits the form width, less the scrollbar width, into three header labels side by side. Each
    ''' grid column gets half a label's width, so each column pair sits under one label. For
    ''' example, a form 917 wide with a 17-wide scrollbar gives labels of 300 and columns of 150.
    ''' The grid fills the height left below the labels.
    ''' </summary>
    Public Sub ResizeLabels()
        Dim MyVal As Integer = CInt((Me.Width - SystemInformation.VerticalScrollBarWidth) / 3)


        Label1.Width = MyVal
        Label2.Width = MyVal
        Label3.Width = MyVal
        Label1.Top = GroupBox1.Bottom + 2
        Label2.Top = GroupBox1.Bottom + 2
        Label3.Top = GroupBox1.Bottom + 2
        Label1.Left = 1
        Label2.Left = Label1.Right + 1
        Label3.Left = Label2.Right + 1

        dgvComparison.Left = 1
        dgvComparison.Top = Label1.Bottom + 1
        dgvComparison.Width = Me.Width - SystemInformation.VerticalScrollBarWidth

        dgvComparison.Height = Me.ClientRectangle.Height - dgvComparison.Top

        For i = 1 To dgvComparison.Columns.Count
            Dim col As DataGridViewColumn = dgvComparison.Columns(i - 1)

            col.Width = CInt(MyVal / 2)


        Next
    End Sub


    Private Sub CompareForm_ResizeEnd(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.ResizeEnd
        ResizeLabels()
    End Sub

    Private Sub Label3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label3.Click

    End Sub

    ''' <summary>
    ''' Scans every object on the card in two passes, objects first and then their names. It writes
    ''' them with a config trailer to TempClone.cl1 beside the program, then opens SaveClone, whose
    ''' FileOk handler moves the file to the chosen path.
    ''' </summary>
    Private Sub btnCreateClone_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCreateClone.Click
        Try
            GroupBox1.Enabled = False

            frm_Config.resetBACnet("")

            System.Threading.Thread.Sleep(500)


            TempInt = NumberOfObjectsFound

            pgbCloneProgress.Visible = True
            pgbCloneProgress.Enabled = True
            BacTest.GetNumberOfObjects()
            ' Nothing is written unless the card reports more than one object. Both passes cover
            ' indexes 1 to NumberOfObjectsFound-1.
            If NumberOfObjectsFound > 1 Then
                Dim cloneMsg As New MyMsgForm
                With cloneMsg
                    .NumberOfButtons = 0
                    .PBar.Maximum = NumberOfObjectsFound
                    .PBar.Minimum = 0
                    .PBar.Value = 0
                    .MsgText = "Retrieving Object List"
                End With

                cloneMsg.Show()
                cloneMsg.Visible = True
                cloneMsg.TopMost = True
                cloneMsg.PBar.Visible = True
                Dim Path As String = Application.StartupPath
                ' The False argument overwrites any temp file left by an earlier clone instead of
                ' appending to it.
                Dim tw As System.IO.TextWriter = My.Computer.FileSystem.OpenTextFileWriter(Path + "\TempClone.cl1", False)
                tw.NewLine = vbCrLf
                frm_Config.WriteRowHeader(tw)
                TempObjectCollection.Clear()
                For i = 1 To NumberOfObjectsFound - 1

                    cloneMsg.PBar.Value = i
                    Dim tr As New DataGridViewRow
                    tr.CreateCells(frm_Config.objEditLV)

                    BacTest.ScanTheObject(1, i, tr)
                    TempObjectCollection.Add(tr, i.ToString)


                Next
                ' The connection is reset between the object pass and the name pass.
                frm_Config.resetBACnet("")

                System.Threading.Thread.Sleep(250)
                cloneMsg.MsgText = "Retrieving Name Strings"
                cloneMsg.PBar.Value = 0
                Dim tr1 As DataGridViewRow
                ' The name is looked up from the value in cell 1 of each stored row and put in
                ' cell 4 before the row is written, so rows reach the file in scan-index order.
                For i = 1 To NumberOfObjectsFound - 1
                    cloneMsg.PBar.Value = i
                    tr1 = CType(TempObjectCollection(i), DataGridViewRow)
                    tr1.Cells(4).Value = BacTest.GetObjectName(tr1.Cells(1).Value.ToString, i, False, True)

                    frm_Config.WriteRow(tw, tr1)
                Next
                cloneMsg.Close()
                cloneMsg.Dispose()
                ' The trailer sections follow the object rows in a fixed order, each section
                ' marker followed by its value.
                tw.WriteLine("[END OBJECTS]")
                tw.WriteLine("[DEVICE NUMBER]")
                tw.WriteLine(frm_Config.txtDevNo.Text)
                tw.WriteLine("[BASE NUMBER]")
                tw.WriteLine(frm_Config.txtBOP.Text)
                tw.WriteLine("[DEVICE NAME]")
                tw.WriteLine(frm_Config.txtDevName.Text)
                tw.WriteLine("[OBJECT SUPRESS]")
                tw.WriteLine(frm_Config.SupressFlag.ToString)
                tw.WriteLine("[END CONFIG]")
                tw.WriteLine("[IP ADDRESS]")
                Dim tempIP As String = frm_Config.txtIP_1.Text & "." & frm_Config.txtIP_2.Text & "." & frm_Config.txtIP_3.Text & "." & frm_Config.txtIP_4.Text
                tw.WriteLine(tempIP)
                tw.WriteLine("[PORT]")
                tw.WriteLine(frm_Config.txtPort.Text)
                tw.WriteLine("[VERSION]")
                tw.WriteLine(frm_Config.txtVer.Text)
                tw.WriteLine("[END]")

                tw.Flush()
                tw.Close()
                tw.Dispose()
                pgbCloneProgress.Visible = False
                pgbCloneProgress.Enabled = False
                SaveClone.ShowDialog()

            End If


        Catch ex As Exception
            MsgBox(ex.ToString, MsgBoxStyle.OkOnly, "Error")
        Finally
            GroupBox1.Enabled = True

        End Try
    End Sub

    ''' <summary>
    ''' Moves the temp clone to the chosen file, overwriting it if needed. The guard matches the one
    ''' that decided whether the temp file was written.
    ''' </summary>
    Private Sub SaveClone_FileOk(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles SaveClone.FileOk
        If NumberOfObjectsFound > 1 Then
            Dim tstr As String = SaveClone.FileName
            Dim Tstr1 As String = Application.StartupPath
            My.Computer.FileSystem.CopyFile(Tstr1 + "\TempClone.cl1", tstr, True)
            My.Computer.FileSystem.DeleteFile(Tstr1 + "\TempClone.cl1")
        End If
    End Sub

    ''' <summary>
    ''' Builds a request from a fixed prefix, the position as four hex digits, a checksum of that
    ''' text and a fixed trailing code. It sends the request and returns whatever
    ''' ProxyApplicationString holds afterwards. An error shows a message and returns an empty
    ''' string.
    ''' </summary>
    Function GetObjectData(ByVal ObjectPosition As String) As String
        Dim s2 As String = ""
        Dim pos As Integer
        GetObjectData = ""
        Try

            ClearBuffer(0, 100)
            OutBufPtr = 0
            Call FormEdit()
            s2 = "45" & frm_Config.GetXDigitHex(CInt(ObjectPosition), 4)
            s2 += Get2DigitHex(frm_Config.GetAsciiCheckSum(s2, True)) & "0D"
            PlaceIntoBuffer(0, s2, 0, 0)
            s2 = ""
            ' PlaceIntoBuffer leaves the bytes in OutBuf, and they are turned back into characters
            ' for sending.
            For pos = 0 To OutBufPtr - 1
                s2 = s2 + Chr(OutBuf(pos))
            Next
            frm_Config.SendAndWait_config(s2, 1, 2000)
            GetObjectData = ProxyApplicationString
        Catch ex As Exception
            MsgBox(ex.ToString, MsgBoxStyle.OkOnly, "Error")
        End Try
    End Function

    ''' <summary>
    ''' Shows the current object list in the first column pair, scanning first when the list has
    ''' fewer than two entries.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click

        CurrentObjects1.Clear()
        Try

            GroupBox1.Enabled = False
            If BacTestModule.BacnetObjectList.Count < 2 Then

                BacTest.scanBACnetObject(False, 0, False, pgbGetCurrentObjects)
                pgbGetCurrentObjects.Visible = False
            End If
            Me.GroupBox1.Enabled = False
            If BacTestModule.BacnetObjectList.Count > 1 Then
                ' The first list entry is skipped, and the rest are copied from index 2.
                For i = 2 To BacTestModule.BacnetObjectList.Count
                    Dim tempobject As BacNetObject = CType(BacTestModule.BacnetObjectList(i), BacNetObject)
                    Dim newobj As New BacNetObject
                    newobj.BNObject.ObjectNumber = tempobject.BNObject.ObjectNumber
                    newobj.BNObject.ObjectName = tempobject.BNObject.ObjectName
                    newobj.BNObject.ObjectType = tempobject.BNObject.ObjectType
                    newobj.BNObject.ReadableObjectType = tempobject.BNObject.ReadableObjectType
                    ' Copies are made because CreateAndSort empties and refills the collection it
                    ' is given. This keeps BacnetObjectList untouched.
                    CurrentObjects1.Add(newobj)

                Next

                DisplayObjects(CurrentObjects1, 1)
            End If
            frm_Config.resetBACnet("")

        Catch ex As Exception
            MsgBox(ex.ToString, MsgBoxStyle.OkOnly, "Error")

        Finally
            GroupBox1.Enabled = True
        End Try
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Try
            GroupBox1.Enabled = False
            frm_Config.btnLoadUpload.PerformClick()

        Catch ex As Exception
            MsgBox(ex.ToString, MsgBoxStyle.OkOnly, "Error")

        Finally
            GroupBox1.Enabled = True
        End Try

    End Sub

    ''' <summary>
    ''' Runs a full system scan. Object scanning is turned off, a fixed command is sent, and
    ''' LoadObject collects the streamed records until the card says "OK" or the send timer ends.
    ''' Each object's name is then fetched, and the list is shown in the second column pair.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Try
            If frm_Config.SetBacnetScanMode(False) Then
                GroupBox1.Enabled = False
                ForcedRebuildWithoutUpload = True
                Dim CommandString As String = ""
                ClearBuffer(0, 100)
                FormEdit()


                ' The fixed command text is placed into the output buffer, and its bytes are read
                ' back into CommandString.
                PlaceIntoBuffer(0, "44202020202020202020202020202020202020202020202020202020202020202020202020202020202020202020202020200D", 0, 0)
                For xc As Integer = 0 To (OutBufPtr - 1)
                    CommandString = CommandString & Chr(OutBuf(xc))
                Next
                With MMSG
                    .NumberOfButtons = 0
                    .PBar.Visible = True
                    .PBar.Style = ProgressBarStyle.Marquee
                    .Text = "Retrieving System Objects"
                    .MsgText = "Scanning All System Objects"
                End With
                MMSG.Show()
                DownLoadStringsFlag = True
                SystemObjects.Clear()
                frm_Config.SendAndWait_config(CommandString, 1, 10000)

                ' Waits while LoadObject fills SystemObjects. It stops when the send timer flag
                ' drops or LoadObject sees "OK".
                Do
                    Application.DoEvents()
                Loop Until SendApplicationTimerFlag = False Or DownLoadStringsFlag = False
                Dim icount As Integer = SystemObjects.Count

                frm_Config.resetBACnet("")
                System.Threading.Thread.Sleep(500)
                With MMSG
                    .MsgText = "Retrieving Object Names"
                    .PBar.Value = 0
                    .PBar.Maximum = icount
                    .PBar.Minimum = 0
                    .PBar.Style = ProgressBarStyle.Continuous
                End With

                Dim OName As String = ""
                ' A name is only written over an existing one when the lookup returns text.
                For i = 1 To icount
                    MMSG.PBar.Value = i
                    OName = ""
                    Dim newobj As BacNetObject = CType(SystemObjects(i), BacNetObject)

                    OName = BacTest.GetObjectName(newobj.BNObject.ReadableObjectType, i, False, False)
                    If OName.Length > 0 Then newobj.BNObject.ObjectName = OName
                Next
                MMSG.Hide()
                DisplayObjects(SystemObjects, 2)
            Else
                Dim tstr As String
                tstr = "Failed to Disable Object Scanning in Card" & vbNewLine
                tstr &= "Aborting Upload. If necessary, Re-Initialize Card"
                MsgBox(tstr, MsgBoxStyle.OkOnly, "Error")
            End If
        Catch ex As Exception
            MsgBox(ex.ToString, MsgBoxStyle.OkOnly, "Error")

        Finally
            ' Scanning is switched back on in every case, including after the first switch failed
            ' or an error was raised.
            If frm_Config.SetBacnetScanMode(True) = False Then
                Dim tstr As String
                tstr = "Failed to Re-Enable Object Scanning in Card" & vbNewLine
                tstr &= "If necessary, Re-Initialize Card"
                MsgBox(tstr, MsgBoxStyle.OkOnly, "Error")
            End If
            GroupBox1.Enabled = True
            DownLoadStringsFlag = False
            pgbGetTotalObjects.Visible = False

            frm_Config.resetBACnet("")
        End Try
    End Sub

    ''' <summary>
    ''' Puts IColl into AuxiliaryDataGrid, sorts by object number through CompareEx, then rebuilds
    ''' IColl in sorted order as new objects keyed by number. The caller's collection object is
    ''' reused, so every holder of it sees the new order.
    ''' </summary>
    Public Sub CreateAndSort(ByRef IColl As Collection)
        AuxiliaryDataGrid.Rows.Clear()
        If IColl.Count > 0 Then AuxiliaryDataGrid.Rows.Add(IColl.Count)


        For i = 1 To IColl.Count
            Dim TheRow As DataGridViewRow = AuxiliaryDataGrid.Rows(i - 1)

            Dim cell0 As DataGridViewCell = TheRow.Cells(0)
            Dim cell1 As DataGridViewCell = TheRow.Cells(1)
            Dim cell2 As DataGridViewCell = TheRow.Cells(2)
            Dim cell3 As DataGridViewCell = TheRow.Cells(3)

            Dim newobj As BacNetObject = CType(IColl(i), BacNetObject)


            cell0.Value = newobj.BNObject.ObjectNumber.ToString
            cell1.Value = newobj.BNObject.ObjectName
            cell3.Value = newobj.BNObject.ObjectType
            cell2.Value = newobj.BNObject.ReadableObjectType
        Next
        'sort the table so that the current system columns are in ascending order
        Dim Clm As DataGridViewColumn = AuxiliaryDataGrid.Columns(0)
        ' The sort runs through the SortCompare handler, which makes the number column sort
        ' numerically.
        AuxiliaryDataGrid.Sort(Clm, ListSortDirection.Ascending)



        IColl.Clear()


        ' The loop stops one short of Rows.Count, so the grid's final row is not read back.
        For i = 0 To (AuxiliaryDataGrid.Rows.Count - 2)

            Dim MyRow As DataGridViewRow = AuxiliaryDataGrid.Rows(i)
            Dim NewBacNetObject As New BacNetObject

            Dim Cell0 As DataGridViewCell = MyRow.Cells(0)
            Dim Cell1 As DataGridViewCell = MyRow.Cells(1)
            Dim Cell2 As DataGridViewCell = MyRow.Cells(2)
            Dim Cell3 As DataGridViewCell = MyRow.Cells(3)
            NewBacNetObject.BNObject.ObjectNumber = Convert.ToInt32(MyRow.Cells(0).Value)

            If MyRow.Cells(1).Value = Nothing Then
                NewBacNetObject.BNObject.ObjectName = ""
            Else

                NewBacNetObject.BNObject.ObjectName = CStr(MyRow.Cells(1).Value)
            End If

            NewBacNetObject.BNObject.ObjectType = CLng(Cell3.Value)
            NewBacNetObject.BNObject.ReadableObjectType = CStr(Cell2.Value)




            ' A second object with the same number fails to Add and is silently dropped, so each
            ' number appears only once afterwards.
            Try
                IColl.Add(NewBacNetObject, NewBacNetObject.BNObject.ObjectNumber.ToString)
            Catch ex As Exception
            End Try



        Next
    End Sub


    ''' <summary>
    ''' Sorts InColl, makes room in the grid, and rewrites one column pair: 1 for current, 2 for
    ''' system, 3 for bus file.
    ''' </summary>
    Public Sub DisplayObjects(ByVal InColl As Collection, ByVal WhichColumn As Integer)
        'this sub will read and sort objects and place them in ascending order

        CreateAndSort(InColl)
        AddRowsIfNecessary(InColl)
        ' The column pair is emptied first, so rows left from a longer earlier list hold no entries.
        Dim NumberCell, NameCell As Integer
        GetColumnIndices(WhichColumn, NumberCell, NameCell)
        For Each Row As DataGridViewRow In dgvComparison.Rows
            Row.Cells(NumberCell).Value = Nothing
            Row.Cells(NameCell).Value = Nothing
        Next
        AddColumnData(InColl, WhichColumn)
    End Sub

    Private Sub GroupBox1_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GroupBox1.Enter

    End Sub
    ''' <summary>
    ''' Resets every cell's colours and sets its Tag to "". CompareAndMark calls Tag.ToString, so it
    ''' needs every Tag set first.
    ''' </summary>
    Public Sub ClearCompare()
        For Each Navi As DataGridViewRow In dgvComparison.Rows
            For Each Cell As DataGridViewCell In Navi.Cells

                Cell.Style.BackColor = Color.White
                Cell.Style.ForeColor = Color.Black
                Cell.Tag = ""
                dgvComparison.PerformLayout()
            Next
        Next
    End Sub

    ''' <summary>
    ''' Compares the column pairs chosen in Panel1 and Panel2. The first pass marks numbers in the
    ''' first pair that are missing from the second. The second pass runs the other way, and tags
    ''' from the first pass stop paired cells from being matched again.
    ''' </summary>
    Private Sub btnCompare_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCompare.Click

        Try

            Panel3.Visible = True
            Dim Mcolumn1 As Integer = Me.GetWhichColumn(Me.Panel1)
            Dim Mcolumn2 As Integer = Me.GetWhichColumn(Me.Panel2)
            Dim cpont1, cpont2, cpont3, cpont4 As Integer
            Me.GetColumnIndices(Mcolumn1, cpont2, cpont4)
            Me.GetColumnIndices(Mcolumn2, cpont1, cpont3)
            ClearCompare()

            CompareAndMark(cpont2, cpont1, cpont4, cpont3)

            CompareAndMark(cpont1, cpont2, cpont3, cpont4)

        Catch ex As Exception
            MsgBox(ex.ToString, MsgBoxStyle.OkOnly, "Error")

        End Try
    End Sub

    ''' <summary>
    ''' Looks up each number in column c1 in column c2. Each cell pairs at most once, tracked by Tag
    ''' "1". When the names in c3 and c4 differ for a matched pair, both are coloured aqua. A c1
    ''' number with no partner is shown red on white.
    ''' </summary>
    Public Sub CompareAndMark(ByRef c1 As Integer, ByRef c2 As Integer, ByRef c3 As Integer, ByRef c4 As Integer)
        For i = 0 To dgvComparison.Rows.Count - 1
            Dim FoundOne As Boolean = False
            Dim StatCell As DataGridViewCell = dgvComparison.Rows(i).Cells(c1)
            If StatCell.Tag.ToString = "" Then
                For j = 0 To dgvComparison.Rows.Count - 1
                    Dim Changecell As DataGridViewCell = dgvComparison.Rows(j).Cells(c2)
                    If Changecell.Tag.ToString = "" Then
                        ' Cell values are compared late-bound, so two empty cells count as equal.
                        ' Blank rows left by a shorter list pair off with each other instead of
                        ' turning red.
                        If StatCell.Value = Changecell.Value Then
                            FoundOne = True
                            StatCell.Tag = "1"
                            Changecell.Tag = "1"

                            Dim statcell2 As DataGridViewCell = dgvComparison.Rows(i).Cells(c3)
                            Dim Changecell2 As DataGridViewCell = dgvComparison.Rows(j).Cells(c4)
                            If statcell2.Value <> Changecell2.Value Then
                                statcell2.Style.BackColor = Color.Aqua
                                Changecell2.Style.BackColor = Color.Aqua
                            End If
                            Exit For
                        End If
                    End If
                Next
                If FoundOne = False Then
                    StatCell.Style.BackColor = Color.Red
                    StatCell.Style.ForeColor = Color.White
                End If
            End If
        Next
    End Sub
    ''' <summary>
    ''' Converts a column pair number (1 to 3) into its number and name cell indexes. Any other
    ''' value leaves the ByRef arguments as they were.
    ''' </summary>
    Sub GetColumnIndices(ByVal WhichCol As Integer, ByRef Col1 As Integer, ByRef Col2 As Integer)
        Select Case WhichCol
            Case 1
                Col1 = 0
                Col2 = 1
            Case 2
                Col1 = 2
                Col2 = 3
            Case 3
                Col1 = 4
                Col2 = 5
        End Select
    End Sub

    ''' <summary>
    ''' Uses the name of the checked radio button in the panel. With none checked, or an unmatched
    ''' name, the function returns its default of 0.
    ''' </summary>
    Function GetWhichColumn(ByVal IPan As Panel) As Integer
        Dim RD As RadioButton
        For Each Ctrl As Control In IPan.Controls

            If TypeOf Ctrl Is RadioButton Then
                RD = CType(Ctrl, RadioButton)
                If RD.Checked = True Then
                    If RD.Name.Contains("rdbCur") Then Return 1
                    If RD.Name.Contains("rdbTot") Then Return 2
                    If RD.Name.Contains("rdbBus") Then Return 3
                End If
            End If
        Next
    End Function
    Private Sub btnClearCompare_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClearCompare.Click
        ClearCompare()
        Panel3.Visible = False
    End Sub

    ''' <summary>
    ''' Clears the number and name cells of one column pair in every row, using the same
    ''' pair-to-index mapping as GetColumnIndices.
    ''' </summary>
    Public Sub ClearColumn(ByVal ColNum As Integer)
        For j As Integer = 0 To dgvComparison.Rows.Count - 1
            Dim TRow As DataGridViewRow = dgvComparison.Rows(j)
            Dim col As Integer
            Select Case ColNum
                Case 1
                    col = 0
                Case 2
                    col = 2
                Case 3
                    col = 4
            End Select
            Dim TCell As DataGridViewCell = TRow.Cells(col)
            TCell.Value = ""
            TCell = TRow.Cells(col + 1)
            TCell.Value = ""
        Next
    End Sub
End Class
