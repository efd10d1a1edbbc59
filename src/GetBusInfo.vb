''' <summary>
''' Reads fields from a text image of a bus configuration, in which each item follows a line reading
''' BUSITEM and is a run of CRLF-separated pairs: a numeric key line, then its value line.
''' GetRelayPnl walks the items through GetBusItem and GetBusItemType, and each hit leaves the
''' public BusItemBase cursor on the first key line of that item. The single-field getters,
''' GetDimmers, GetXRouter and GetTheRelays all read through GetTheValue, which scans key/value
''' pairs starting at BusItemBase. They must therefore be called after GetRelayPnl has positioned
''' the cursor and before the next item is sought. GetDimmers and GetTheRelays move BusItemBase
''' themselves, so later getters on the same item start wherever those calls left it, and most
''' methods report an exception in a message box and return the default they set first.
''' </summary>
Public Class GetBusInfo


    ''' <summary>
    ''' 1-based character position where GetTheValue starts scanning. GetBusItem sets it to the
    ''' first key line of the current item, and GetDimmers and GetTheRelays move it forward inside
    ''' that item.
    ''' </summary>
    Public BusItemBase As Integer
    Dim MainFilePointer As Integer
    Dim BT As Integer
    ''' <summary>
    ''' Numeric keys that appear on the key lines of an item. Some names share a number (Name and
    ''' GroupName 15, NumLinkInputs and DimType 17, RlyName and RelayNameClass 19), so either name
    ''' finds the same field.
    ''' </summary>
    Public Enum Bus1
        Address = 12
        BusBoardType = 13
        AddressesOccupied = 14
        Name = 15
        NumRelays = 16
        NumLinkInputs = 17
        DimType = 17
        RlyName = 19
        Location = 21
        ZoneMode = 28
        Floor = 29
        Comment = 30
        BusItemRelayOrBreaker = 4
        RelayAndBreaker = 6
        DimmerScene = 10

        RelayNameClass = 19
        DimmerNameClass = 120
        DigiLinkNameClass = 16
        LCPNumber = 100
        GroupName = 15
    End Enum

    ''' <summary>
    ''' Finds the next BUSITEM marker at or after Ptr and returns the position of the first key line
    ''' after it, also storing that position in BusItemBase; returns 0 when no further marker
    ''' exists.
    ''' </summary>
    Private Function GetBusItem(ByRef BFString As String, Optional ByVal Ptr As Integer = 1) As Object
        Dim SearchStr As String
        Dim Pos As Integer

        GetBusItem = 0
        Try
            ' The CRLFs on both sides make only a line holding exactly BUSITEM match, not a longer
            ' line that merely contains the word.
            SearchStr = vbCrLf & "BUSITEM" & vbCrLf
            Pos = InStr(Ptr, BFString, SearchStr)

            If Pos <> 0 Then 'if it's 0 then return 0
                ' Pos points at the leading CR; searching from Pos+1 skips that CRLF and finds the
                ' one ending the BUSITEM line, and +2 lands on the first key line.
                Pos = InStr(Pos + 1, BFString, vbCrLf) + 2
                BusItemBase = Pos

            End If
            GetBusItem = Pos
        Catch ex As Exception
            MsgBox(ex.ToString(), , "Error")
        End Try
    End Function

    ''' <summary>
    ''' Returns the board type of the next item whose type is accepted for the chosen bus, or 0 when
    ''' the items run out. Ptr is ByRef, so the caller's cursor is left on the matched item's first
    ''' key line.
    ''' </summary>
    Function GetRelayPnl(ByRef BFString As String, Optional ByRef Ptr As Integer = 1, Optional ByVal IsItBus2 As Integer = 0) As Object
        'This function when called just iterates through the bus1.txt file.
        'A scum hack for allowing a bus1 and bus2 to function from single data.
        Dim TBoardType As Integer
        GetRelayPnl = 0
        Try
            Select Case IsItBus2
                Case 0
                    Do
                        ' Because Ptr already lies past the current item's marker, passing it back
                        ' on the next call makes the search start after that item, so repeated
                        ' calls visit the items in file order.
                        Ptr = GetBusItem(BFString, Ptr)
                        If Ptr = 0 Then Exit Do
                        TBoardType = GetBusItemType(BFString, Ptr)
                        Select Case TBoardType
                            ' In bus1 mode only board types 2 and 7 are returned; items of any
                            ' other type are passed over.
                            Case 2, 7
                                GetRelayPnl = TBoardType
                                Exit Function
                        End Select
                        Ptr += 1
                    Loop
                Case 1
                    Do
                        Ptr = GetBusItem(BFString, Ptr)
                        If Ptr = 0 Then Exit Do
                        TBoardType = GetBusItemType(BFString, Ptr)
                        Select Case TBoardType
                            ' In bus2 mode every board type from 2 to 8 is returned.
                            Case 2, 3, 4, 5, 6, 7, 8
                                GetRelayPnl = TBoardType
                                Exit Function
                        End Select
                        Ptr += 1
                    Loop

            End Select
        Catch ex As Exception
            MsgBox(ex.ToString(), , "Error")
        End Try

    End Function
    ''' <summary>
    ''' Scans an item's key/value pairs from Ptr1 for key 13 (the board type) and returns the value
    ''' line as text. It returns 0 if a non-numeric key line ends the item first.
    ''' </summary>
    Private Function GetBusItemType(ByRef BFString As String, ByVal Ptr1 As Integer) As Object
        Dim Str As String
        Dim NewestPos As Integer
        Dim Counter As Integer
        GetBusItemType = ""
        Try


            NewestPos = Ptr1
            GetBusItemType = 0

            ' At most 200 pairs are examined, which bounds the scan when no terminating line is
            ' met.
            For Counter = 1 To 200
                Dim NewStart As Integer
                NewStart = InStr(NewestPos, BFString, vbCrLf)
                Str = Mid$(BFString, NewestPos, NewStart - NewestPos)

                If IsNumeric(Str) Then
                    If Val(Str) = Bus1.BusBoardType Then 'Board Type of the outstation itself. return multiplexer type board
                        NewestPos = NewStart + 2
                        ' The value comes back as a string; GetRelayPnl converts it when assigning
                        ' to its Integer TBoardType.
                        GetBusItemType = Mid$(BFString, NewestPos, InStr(NewestPos, BFString, vbCrLf) - NewestPos)
                        Exit Function
                    Else
                        'skip next field, go two fields on
                        NewestPos = InStr(NewestPos + 1, BFString, vbCrLf) + 2
                        NewestPos = InStr(NewestPos + 1, BFString, vbCrLf) + 2
                    End If
                Else
                    Exit For
                End If
            Next
        Catch ex As Exception
            MsgBox(ex.ToString(), , "Error")
        End Try

    End Function


    ''' <summary>
    ''' Each of these getters returns the value line of one key of the current item, searched from
    ''' BusItemBase by GetTheValue.
    ''' </summary>
    Public Function GetPnlAddress(ByRef BFString As String) As Object
        GetPnlAddress = GetTheValue(BFString, Bus1.Address)

    End Function
    Public Function GetAddressesOccupied(ByRef BFString As String)
        GetAddressesOccupied = GetTheValue(BFString, Bus1.AddressesOccupied)
    End Function

    Public Function GetLCPNumber(ByRef BFString) As Object
        GetLCPNumber = GetTheValue(BFString, Bus1.LCPNumber)
    End Function
    Public Function GetItemName(ByRef BFString As String) As Object
        GetItemName = GetTheValue(BFString, Bus1.Name)

    End Function
    Public Function GetLocation(ByRef BFString As String) As Object
        GetLocation = GetTheValue(BFString, Bus1.Location)

    End Function
    Public Function GetFloor(ByRef BFString As String) As Object
        GetFloor = GetTheValue(BFString, Bus1.Floor)

    End Function
    ''' <summary>
    ''' Works out how many outputs an item has from its board type. Bus1 and bus2 use different
    ''' rules, and any type or code not handled leaves 0.
    ''' </summary>
    Public Function GetNumberOfRelays(ByRef BFString As String, ByVal TBoardType As Integer, ByVal IsItBus2 As Boolean) As Object
        GetNumberOfRelays = 0
        Try
            If Not IsItBus2 Then

                Select Case TBoardType
                    Case 2 '42 relay panel
                        GetNumberOfRelays = GetTheValue(BFString, Bus1.NumRelays)

                    ' On bus1 these board types have no relay count and return 0.
                    Case 3, 4, 5, 6

                    Case 7
                        ' The stored field is a size code, not a count: 0 gives 24, 1 gives 36, 2
                        ' gives 42, and any other code leaves 0.
                        Select Case CInt(GetTheValue(BFString, Bus1.NumRelays))
                            Case 0
                                GetNumberOfRelays = 24
                            Case 1
                                GetNumberOfRelays = 36
                            Case 2
                                GetNumberOfRelays = 42
                        End Select


                End Select
            Else
                Select Case TBoardType

                    Case 2
                        GetNumberOfRelays = GetTheValue(BFString, Bus1.NumRelays)
                    Case 3
                        GetNumberOfRelays = GetTheValue(BFString, Bus1.NumRelays)
                    Case 4 '6 way digilink type panels
                        ' NumLinkInputs and DimType both equal 17, so types 4 and 5 read the same
                        ' field; type 4 returns it as is, and type 5 maps it to a count.
                        GetNumberOfRelays = GetTheValue(BFString, Bus1.NumLinkInputs)
                    Case 5 'gets the digilink types of Digilink panels.
                        Select Case CInt(GetTheValue(BFString, Bus1.DimType))
                            Case 0, 1, 4, 6
                                GetNumberOfRelays = 1
                            Case 2, 3
                                GetNumberOfRelays = 3
                            Case 5
                                GetNumberOfRelays = 2
                        End Select
                    Case 6 'gets the interface panel type of Digilink panels
                        GetNumberOfRelays = 1
                    Case 7 'flue damper board
                        ' The text value is converted by late-bound arithmetic. For example, a
                        ' stored "2" gives (2+1)*2 = 6.
                        GetNumberOfRelays = (GetTheValue(BFString, Bus1.NumRelays) + 1) * 2
                    Case 8 '4 DIM board - this has 16 'relays' associated with it.. Temperature being the 17th.
                        GetNumberOfRelays = 16


                End Select
            End If

        Catch ex As Exception
            MsgBox(ex.ToString(), , "Error")
        End Try


    End Function

    Public Function GetZoneMode(ByRef BFString As String) As Object
        GetZoneMode = GetTheValue(BFString, Bus1.ZoneMode)
    End Function

    Public Function GetComment(ByRef BFString As String) As Object
        GetComment = GetTheValue(BFString, Bus1.Comment)
    End Function

    ''' <summary>
    ''' Fills DArray(0) with -1 when dimmer data is present and 0 when it is not, and entries 1 to 4
    ''' with a per-dimmer value. Btype selects the source: 0 parses the item's comment, and 1 reads
    ''' DIMMERn blocks on board type 8. Other Btype values return False and leave DArray untouched.
    ''' </summary>
    Public Function GetDimmers(ByRef DArray() As Integer, ByVal Btype As Integer, ByRef BFString As String, ByRef BrdType As Integer, ByRef MaxRels As Integer) As Boolean
        Dim CmntPtr As Integer
        Dim Comment As String
        GetDimmers = False
        Try

            Select Case Btype   'Selectively Parse Comment string(a) or DIMMERS(s) depending on board type.
                Case 0 'Compact 36 board Dimmer pattern in the Comment
                    Comment = GetComment(BFString)
                    ' The comment pattern looks like "[DIM=2,0,1,1]". For example, in "x
                    ' [DIM=2,0,1,1]" CmntPtr is 3, the six characters "[DIM=2" give EqualsPtr 5,
                    ' and the absolute position becomes 7. The loop then reads 2, 0 and 1 up to
                    ' each comma, and the last 1 up to "]".
                    CmntPtr = InStr(Comment, "[DIM")
                    If CmntPtr <> 0 Then
                        GetDimmers = True
                        DArray(0) = -1
                        ' The "=" is looked for only within six characters starting at "[DIM", so
                        ' forms such as "[DIM=" or "[DIM1=" are recognised.
                        Dim EqualsPtr As Integer = InStr(Mid$(Comment, CmntPtr, 6), "=")
                        If EqualsPtr <> 0 Then
                            ' InStr on the substring gives a position relative to CmntPtr; this
                            ' converts it to a position in the whole comment.
                            EqualsPtr += CmntPtr - 1
                            For Counter = 1 To 4
                                Dim CommaPtr As Integer = InStr(EqualsPtr + 1, Comment, ",")
                                If CommaPtr <> 0 Then
                                    DArray(Counter) = Val(Mid$(Comment, EqualsPtr + 1, CommaPtr - (EqualsPtr + 1)))
                                Else
                                    CommaPtr = InStr(EqualsPtr + 1, Comment, "]")
                                    If CommaPtr <> 0 Then
                                        DArray(Counter) = Val(Mid$(Comment, EqualsPtr + 1, CommaPtr - (EqualsPtr + 1)))
                                    Else
                                        DArray(Counter) = 1
                                    End If
                                End If
                                ' Past the closing bracket the pointer stays put, so the entries left
                                ' keep the default 1.
                                If CommaPtr <> 0 Then EqualsPtr = CommaPtr
                            Next
                            Exit Select
                        End If
                        ' A "[DIM" tag without a nearby "=" still counts as dimmer data, with all
                        ' four entries set to 1.
                        For Counter = 1 To 4
                            DArray(Counter) = 1
                        Next
                        Exit Select
                    End If
                    ' No "[DIM" tag means no dimmers: the flag is 0 and the function returns
                    ' False.
                    DArray(0) = 0
                    Exit Select
                Case 1 'Fancy board - Fancy board 'DIMMERS'
                    If BrdType = 8 Then
                        GetDimmers = True
                        DArray(0) = -1
                        For Counter = 1 To 4
                            Dim SearchStr As String = "DIMMER" & Trim$(Str$(Counter))
                            ' Each search starts at BusItemBase, which moves past every block that
                            ' is found, so DIMMER1 to DIMMER4 are expected in that order.
                            CmntPtr = InStr(BusItemBase, BFString, SearchStr)

                            If CmntPtr Then
                                ' Moving BusItemBase to the line after the marker makes
                                ' GetTheValue read this dimmer's own DimType. The cursor stays
                                ' there after the function returns.
                                BusItemBase = InStr(CmntPtr, BFString, vbCrLf) + 2
                                Dim [Type] As Integer = GetTheValue(BFString, Bus1.DimType)
                                If [Type] Then
                                    DArray(Counter) = 0         '<>1 PWM Dimmer
                                Else
                                    DArray(Counter) = 1         '=1 Digital On Off Dimmer
                                End If
                            End If
                        Next
                        ' MaxRels 16 agrees with GetNumberOfRelays, which gives 16 for board type
                        ' 8 on bus2.
                        MaxRels = 16
                    Else
                        ' For board types other than 8, only the presence flag in DArray(0) is set
                        ' from the comment tag.
                        Comment = GetComment(BFString)
                        CmntPtr = InStr(Comment, "[DIM")
                        Dim Dark As Integer = 0
                        If CmntPtr Then
                            Dark = -1
                            GetDimmers = True
                        End If
                        DArray(0) = Dark
                        For Counter = 1 To 4
                            DArray(0) = Dark
                        Next
                    End If
                    Exit Select
            End Select
        Catch ex As Exception
            MsgBox(ex.ToString(), , "Error")
        End Try

    End Function
    ''' <summary>
    ''' Looks in the item's comment for a tag such as "[!B:2" and returns True with RLetter set to
    ''' the letter and RSeg set to the segment. For example, "[!b 3" gives "B" and 3; the character
    ''' between letter and digit is not checked.
    ''' </summary>
    Public Function GetXRouter(ByRef BFString As String, ByRef RLetter As String, ByRef RSeg As Integer) As Boolean
        Dim CmntPtr As Integer
        Dim Comment As String
        GetXRouter = False

        Comment = GetComment(BFString)
        CmntPtr = InStr(Comment, "[!")
        If CmntPtr Then
            Dim TLetter As String = Mid(Comment, CmntPtr + 2, 1).ToUpper
            If TLetter >= "A" And TLetter <= "Z" Then
                RLetter = TLetter
                Dim TSeg As Integer = Val(Mid(Comment, CmntPtr + 4, 1))
                ' Only segments 1 to 4 are accepted. RLetter has already been written by this
                ' point, even if the segment check fails and the function returns False.
                If TSeg > 0 And TSeg < 5 Then
                    RSeg = TSeg
                    Return True
                End If
            End If
        End If
    End Function

    ''' <summary>
    ''' Scans pairs from BusItemBase for key SrchVal and returns the text of the line after the key.
    ''' NewestPosition receives the start of that value line. If a non-numeric line is met first,
    ''' the line after it is returned instead, which GetTheRelays relies on when BusItemBase sits on
    ''' a section name.
    ''' </summary>
    Private Function GetTheValue(ByRef BFString As String, ByVal SrchVal As Integer, Optional ByRef NewestPosition As Integer = 0) As Object
        Dim Str As String = vbNullString
        Dim Counter As Integer

        Try
            Dim NewestPos As Integer = BusItemBase

            For Counter = 1 To 200
                Dim NewStart As Integer = InStr(NewestPos, BFString, vbCrLf)
                Str = Mid$(BFString, NewestPos, NewStart - NewestPos)
                If IsNumeric(Str) Then
                    If Val(Str) <> SrchVal Then
                        ' Moves to the LF of the key line; the next search from one character on
                        ' finds the end of the value line, and +2 lands on the following key line.
                        NewestPos = InStr(NewestPos, BFString, vbCrLf) + 1
                        NewestPos = InStr(NewestPos + 1, BFString, vbCrLf) + 2
                    Else
                        NewestPos = NewStart + 2
                        GetTheValue = Mid$(BFString, NewestPos, InStr(NewestPos, BFString, vbCrLf) - NewestPos)
                        Exit For
                    End If
                Else
                    NewestPos = NewStart + 2
                    GetTheValue = Mid$(BFString, NewestPos, InStr(NewestPos, BFString, vbCrLf) - NewestPos)
                    Exit For
                End If
            Next

            ' Written only when no exception occurs. Callers use it as the start of the next read.
            NewestPosition = NewestPos
        Catch ex As Exception
            MsgBox(ex.ToString(), , "Error")
        End Try

    End Function

    ''' <summary>
    ''' Copies the names of an item's relays, buttons, inputs, breakers, dimmers or groups into
    ''' DArray from index 1 upward; RelayOrBreaker selects the section. PCC1 and PCC3 read fixed
    ''' keys instead of walking a section. Results come back only through DArray and the moved
    ''' BusItemBase.
    ''' </summary>
    Public Function GetTheRelays(ByRef DArray() As String, ByVal RPIndex As Integer, ByVal RelayOrBreaker As Integer, ByRef BFString As String, ByVal BrdType As Integer, ByVal IsItBus2 As Integer) As Object
        Dim StBF As String = ""             'STart Of Bus Field
        Dim CBF As String = ""              'Common Bus Field- the bit that's the same between different outstations
        Dim Str As String
        Dim DPtr2 As Integer = 0            'dArray pointer... starts at 1...pesky C++
        Dim NewestPosition As Integer
        Dim EndSceneFlg As Boolean
        ' Despite its name, this is the key whose value names the section: 4 for most sections and
        ' 2 for groups.
        Dim ItemsPerScene As Integer = 4
        GetTheRelays = 0
        Try
            Select Case RelayOrBreaker
                Case 2
                    StBF = "RELAYS"
                    CBF = "ENDRELAYS"
                Case 3
                    StBF = "BUTTONS"
                    CBF = "ENDBUTTONS"
                Case 4
                    StBF = "INPUTS"
                    CBF = "ENDINPUTS"
                Case 5
                    StBF = "PCC3"
                    CBF = "PCC3"
                Case 6
                    StBF = "PCC1"
                    CBF = "PCC1"
                Case 7
                    StBF = "BREAKERS"
                    CBF = "ENDBREAKERS"
                Case 8
                    StBF = "DIMMERS"
                    CBF = "ENDDIMMERS"
                Case 10 ' diagnostics of Groups. 
                    StBF = "GROUP"
                    CBF = "ENDGROUPS"
                    ItemsPerScene = 2
                Case Else
                    StBF = ""
                    CBF = ""
            End Select

            ' PCC sections have no start or end markers, so they take the fixed-key path in the
            ' Else branch.
            If StBF <> "PCC1" And StBF <> "PCC3" Then
                Str = GetTheValue(BFString, ItemsPerScene, NewestPosition)
                ' Only if the section field names the expected section is the item walked;
                ' otherwise DArray is left unchanged.
                If (UCase(Str) = StBF) Then
                    Dim CBFindex As Integer
                    ' The first end marker after the section start bounds the walk; any entry
                    ' found at or past it stops the loop.
                    CBFindex = InStr(NewestPosition, BFString, CBF)
                    ' The bound is found with ENDGROUPS, while the renamed CBF selects the group
                    ' reads in the two Select blocks below.
                    If RelayOrBreaker = 10 Then CBF = "ENDGROUP"

                    If CBFindex Then
                        Do
                            ' Lets the UI process messages while long sections are walked.
                            System.Windows.Forms.Application.DoEvents()
                            ' Each GetTheValue call below scans from BusItemBase, so the cursor is
                            ' reset to the current entry before every read.
                            BusItemBase = NewestPosition
                            Select Case CBF
                                Case "ENDSCENES"
                                    ' For scene entries, key 10 is read and then one line is
                                    ' skipped, whereas the other sections skip two lines.
                                    Str = GetTheValue(BFString, 10, NewestPosition)
                                    NewestPosition = InStr(NewestPosition + 1, BFString, vbCrLf) + 2
                                Case "ENDINPUTS"
                                    Str = GetTheValue(BFString, 6, NewestPosition)
                                    NewestPosition = InStr(NewestPosition + 1, BFString, vbCrLf) + 2
                                    NewestPosition = InStr(NewestPosition + 1, BFString, vbCrLf) + 2
                                Case "ENDBUTTONS"
                                    Str = GetTheValue(BFString, 6, NewestPosition)
                                    NewestPosition = InStr(NewestPosition + 1, BFString, vbCrLf) + 2
                                    NewestPosition = InStr(NewestPosition + 1, BFString, vbCrLf) + 2
                                Case "ENDGROUP"
                                    Str = GetTheValue(BFString, 15, NewestPosition)
                                    NewestPosition = InStr(NewestPosition + 1, BFString, vbCrLf) + 2
                                    NewestPosition = InStr(NewestPosition + 1, BFString, vbCrLf) + 2
                                Case Else
                                    Str = GetTheValue(BFString, 6, NewestPosition)
                                    NewestPosition = InStr(NewestPosition + 1, BFString, vbCrLf) + 2
                                    NewestPosition = InStr(NewestPosition + 1, BFString, vbCrLf) + 2
                            End Select

                            ' Puts the cursor past the skipped lines so that the name read that
                            ' follows starts inside the same entry.
                            BusItemBase = NewestPosition

                            Select Case CBF
                                Case "ENDSCENES"
                                    Str = GetTheValue(BFString, 120, NewestPosition)
                                    'Dimmer Scene names can be longer than a string, and grab the following field too if not string terminated
                                    'just skip the next field.
                                    NewestPosition = InStr(NewestPosition + 1, BFString, "ENDDIMMERRELAYS")
                                    ' With no ENDDIMMERRELAYS marker left, the flag ends the loop
                                    ' before anything else is stored.
                                    If NewestPosition = 0 Then
                                        EndSceneFlg = True
                                    End If


                                    NewestPosition = InStr(NewestPosition + 1, BFString, vbCrLf) + 2
                                    BusItemBase = NewestPosition
                                Case "ENDINPUTS"
                                    Str = GetTheValue(BFString, 16, NewestPosition)
                                Case "ENDBUTTONS"
                                    Str = GetTheValue(BFString, 19, NewestPosition)
                                Case "ENDGROUP"
                                    ' Group walks stop after 32 entries, so DArray must hold at
                                    ' least indices 1 to 32 for groups.
                                    If DPtr2 = 32 Then Exit Do
                                    Str = GetTheValue(BFString, 15, NewestPosition)
                                Case Else
                                    Str = GetTheValue(BFString, 19, NewestPosition)
                            End Select

                            ' Checked before storing, so the entry that reaches the end marker is
                            ' never written into DArray.
                            If NewestPosition >= CBFindex Or EndSceneFlg = True Then
                                Exit Do
                            End If
                            ' DPtr2 starts at 0 and is incremented first, so index 0 of DArray is
                            ' never filled here.
                            DPtr2 += 1
                            DArray(DPtr2) = Str

                            ' On bus2 dimmer boards, after four dimmer names the walk switches to
                            ' the SCENES section and continues filling DArray from index 5.
                            If DPtr2 = 4 AndAlso IsItBus2 AndAlso (RelayOrBreaker = 8) Then 'At this point dimmer scene 0 will have been done.
                                'now do stuff for Scenes
                                'if Adjustable (Showing as a DIMMER instead of a SCENE, Do as above. If SCENE then do differently.
                                StBF = "SCENES"
                                CBF = "ENDSCENES"
                                NewestPosition = InStr(NewestPosition, BFString, StBF)
                                NewestPosition = InStr(NewestPosition + 1, BFString, vbCrLf) + 2
                                If NewestPosition Then
                                    CBFindex = InStr(NewestPosition, BFString, CBF)
                                End If
                            End If
                        Loop
                    End If
                End If
            Else
                If StBF = "PCC1" Then
                    ' Key 22 is read from BusItemBase as it stands on entry, so the caller must
                    ' have positioned the cursor on the item.
                    Str = GetTheValue(BFString, 22, NewestPosition)
                    DPtr2 += 1
                    DArray(1) = Str
                End If
                If StBF = "PCC3" Then
                    Str = GetTheValue(BFString, 22, NewestPosition)
                    DPtr2 += 1
                    DArray(1) = Str
                    ' GetLength(0) > 2 means index 2 exists; a smaller DArray receives only the
                    ' first value.
                    If DArray.GetLength(0) > 2 Then
                        Str = GetTheValue(BFString, 25, NewestPosition)
                        DPtr2 += 1
                        DArray(2) = Str
                    End If
                    If DArray.GetLength(0) > 3 Then
                        Str = GetTheValue(BFString, 28, NewestPosition)
                        DPtr2 += 1
                        DArray(3) = Str
                    End If

                End If
            End If
        Catch ex As Exception
            MsgBox(ex.ToString(), , "Error")
        End Try

    End Function

End Class
