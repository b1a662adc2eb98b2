Option Strict Off
Option Explicit On 

''' <summary>
''' Parses fixed-column records from simulation .out files and writes them with SQL run through the
''' DAO database dbs, so openDAODB or createDAODB must run first and inpFName must be set. Each line
''' of the list file holds a path whose last four characters are replaced by .out. Most routines
''' read only the first listed path, while fillTblRunInfo handles every line. Records are recognised
''' by a type code near columns 86–88. Scanning stops at a TIME PERIOD line or at the next TRAF
''' SIMULATION MODEL header, so only the first block of matching records is loaded.
''' </summary>
Module FillCommonTbl
    ''' <summary>
    ''' Path of the list file whose lines name the runs; it is read on file number 1, and .out files
    ''' use number 100.
    ''' </summary>
    Public inpFName As String

    Public Sub fillTblNodeInfo()
        Dim buf As String
        FileOpen(1, inpFName, OpenMode.Input)
        buf = LineInput(1)
        buf = Trim(buf)
        ' Expects the line to end in a four-character extension, e.g. C:\sim\run1.dat becomes
        ' C:\sim\run1.out.
        buf = Left(buf, Len(buf) - 4)
        buf = buf & ".out"
        Dim rec As String
        Dim ND As Short
        Dim EAST, NORTH As Integer
        Dim sqlstr As String
        FileClose(1)
        FileOpen(100, buf, OpenMode.Input)
        ' The outer loop only searches for the first node record; a TIME PERIOD line seen first
        ' ends the search with nothing inserted.
        While Not EOF(100)
            rec = LineInput(100)
            ' Node id is in columns 9–12, easting in 13–20 and northing in 21–28; Option Strict
            ' Off lets the trimmed text convert implicitly to Short and Integer.
            If Mid(rec, 86, 3) = "195" Then
                ND = Trim(Mid(rec, 9, 4))
                EAST = Trim(Mid(rec, 13, 8))
                NORTH = Trim(Mid(rec, 21, 8))
                ' Str leaves a leading space on non-negative numbers, which does not change the
                ' SQL values.
                sqlstr = "insert into tblNodeInfo(NodeId,Northing, Easting) values(" & Str(ND) & "," & Str(NORTH) & "," & Str(EAST) & ")"
                dbs.Execute(sqlstr)
                ' After the first node, this loop consumes the rest of the file, inserting each
                ' further node until a TRAF SIMULATION MODEL header starts another section.
                While Not EOF(100)
                    rec = LineInput(100)
                    If Mid(rec, 86, 3) = "195" Then

                        ND = Trim(Mid(rec, 9, 4))
                        EAST = Trim(Mid(rec, 13, 8))
                        NORTH = Trim(Mid(rec, 21, 8))
                        sqlstr = "insert into tblNodeInfo(NodeId,Northing, Easting) values(" & Str(ND) & "," & Str(NORTH) & "," & Str(EAST) & ")"
                        dbs.Execute(sqlstr)
                    ElseIf InStr(rec, "TRAF SIMULATION MODEL") Then
                        GoTo NodesRead
                    End If
                End While
                ' The file has ended or a header was reached, so the outer loop must not resume.
                GoTo NodesRead
            ElseIf InStr(rec, "TIME PERIOD") Then
                GoTo NodesRead
            End If
        End While
NodesRead:
        FileClose(100)
    End Sub

    Public Sub fillTblLinkInfo()
        Dim buf As String
        FileOpen(1, inpFName, OpenMode.Input)
        buf = LineInput(1)
        buf = Trim(buf)
        buf = Left(buf, Len(buf) - 4)
        buf = buf & ".out"
        Dim rec, FromNode, ToNode, sqlstr, lanestr, Name As String
        Dim LotsSpace, LaneNo As String
        Dim LaneLeftStart As String
        Dim LaneLeftWidth As String
        Dim LaneRightStart As String
        Dim LaneRightWidth As String
        Dim LaneType As String
        Dim LotsSpace1, LaneNo1 As String
        Dim LaneLeftStart1 As String
        Dim LaneLeftWidth1 As String
        Dim LaneRightStart1 As String
        Dim LaneRightWidth1 As String
        Dim LaneType1 As String
        Dim LotsSpace2, LaneNo2 As String
        Dim LaneType2 As String
        FileClose(1)
        FileOpen(100, buf, OpenMode.Input)
        While Not EOF(100)
            rec = LineInput(100)
            ' Types 11 and 19 both mark link records, with the from node in columns 9–12 and the
            ' to node in 13–16, written into the SQL unquoted.
            If Mid(rec, 87, 2) = "11" Or Mid(rec, 87, 2) = "19" Then
                FromNode = Trim(Mid(rec, 9, 4))
                ToNode = Trim(Mid(rec, 13, 4))
                If Mid(rec, 87, 2) = "11" Then
                    ' Type 11 links always get Type 2, and their lane fields from columns 30, 32
                    ' and 34 go to tblnetsimlaneinfo.
                    sqlstr = "insert into tblLinkInfo(FromNode, ToNode, Type, Name) values(" & FromNode & "," & ToNode & ",2,'')"
                    LaneType2 = Trim(Mid(rec, 30, 1))
                    LaneNo2 = Trim(Mid(rec, 32, 1))
                    LotsSpace2 = Trim(Mid(rec, 34, 1))
                    If LaneNo2 = "" Then LaneNo2 = "0"
                    If LotsSpace2 = "" Then LotsSpace2 = "0"
                    lanestr = "insert into tblnetsimlaneinfo values(" & FromNode & "," & ToNode & "," & LaneType2 & "," & LaneNo2 & "," & LotsSpace2 & ")"
                    dbs.Execute(lanestr)
                Else
                    ' Type 19 links take their Type from column 26, and their lane fields go to
                    ' tblfresimlaneinfo.
                    LaneType = Trim(Mid(rec, 26, 1))
                    sqlstr = "insert into tblLinkInfo(FromNode, ToNode, Type, Name) values(" & FromNode & "," & ToNode & "," & LaneType & " ,'')"
                    LaneNo = Trim(Mid(rec, 28, 1))
                    LaneLeftWidth = Trim(Mid(rec, 29, 2))
                    LotsSpace = Trim(Mid(rec, 31, 1))
                    ' Fields are defaulted in pairs: if either is blank both become 0, e.g.
                    ' LaneLeftWidth "12" with LotsSpace blank stores 0 and 0.
                    If LaneLeftWidth = "" OrElse LotsSpace = "" Then
                        LaneLeftWidth = "0"
                        LotsSpace = "0"
                    End If
                    LaneLeftStart = Trim(Mid(rec, 37, 2))
                    LaneRightWidth = Trim(Mid(rec, 39, 1))
                    If LaneLeftStart = "" OrElse LaneRightWidth = "" Then
                        LaneLeftStart = "0"
                        LaneRightWidth = "0"
                    End If
                    LaneRightStart = Trim(Mid(rec, 45, 2))
                    LaneType1 = Trim(Mid(rec, 49, 1))
                    If LaneRightStart = "" OrElse LaneType1 = "" Then
                        LaneRightStart = "0"
                        LaneType1 = "0"
                    End If
                    ' The insert names no columns, so the value order must match the table's
                    ' column order.
                    lanestr = "insert into tblfresimlaneinfo values(" & FromNode & "," & ToNode & "," & LaneNo & "," & LaneLeftWidth & "," & LotsSpace &
                              "," & LaneLeftStart & "," & LaneRightWidth & "," & LaneRightStart & "," & LaneType1 & ")"
                    dbs.Execute(lanestr)
                End If
                dbs.Execute(sqlstr)

                ' Repeats the same parsing for every later link record until the next TRAF
                ' SIMULATION MODEL header.
                While Not EOF(100)
                    rec = LineInput(100)
                    If Mid(rec, 87, 2) = "11" Or Mid(rec, 87, 2) = "19" Then
                        FromNode = Trim(Mid(rec, 9, 4))
                        ToNode = Trim(Mid(rec, 13, 4))
                        If Mid(rec, 87, 2) = "11" Then
                            sqlstr = "insert into tblLinkInfo(FromNode, ToNode, Type, Name) values(" & FromNode & "," & ToNode & ",2,'')"
                            LaneType2 = Trim(Mid(rec, 30, 1))
                            LaneNo2 = Trim(Mid(rec, 32, 1))
                            LotsSpace2 = Trim(Mid(rec, 34, 1))
                            If LotsSpace2 = "" Then LotsSpace2 = "0"
                            If LaneNo2 = "" Then LaneNo2 = "0"
                            lanestr = "insert into tblnetsimlaneinfo values(" & FromNode & "," & ToNode & "," & LaneType2 & "," & LaneNo2 & "," & LotsSpace2 & ")"
                            dbs.Execute(lanestr)
                        Else
                            Name = Trim(Mid(rec, 26, 1))
                            sqlstr = "insert into tblLinkInfo(FromNode, ToNode, Type, Name) values(" & FromNode & "," & ToNode & "," & Name & ",'')"
                            LaneNo1 = Trim(Mid(rec, 28, 1))
                            LaneLeftWidth1 = Trim(Mid(rec, 29, 2))
                            LotsSpace1 = Trim(Mid(rec, 31, 1))
                            If LaneLeftWidth1 = "" OrElse LotsSpace1 = "" Then
                                LaneLeftWidth1 = "0"
                                LotsSpace1 = "0"
                            End If
                            LaneLeftStart1 = Trim(Mid(rec, 37, 2))

                            LaneRightWidth1 = Trim(Mid(rec, 39, 1))
                            If LaneLeftStart1 = "" OrElse LaneRightWidth1 = "" Then
                                LaneLeftStart1 = "0"
                                LaneRightWidth1 = "0"
                            End If
                            LaneRightStart1 = Trim(Mid(rec, 45, 2))
                            LaneType1 = Trim(Mid(rec, 49, 1))
                            If LaneRightStart1 = "" OrElse LaneType1 = "" Then
                                LaneRightStart1 = "0"
                                LaneType1 = "0"
                            End If
                            lanestr = "insert into tblfresimlaneinfo values(" & FromNode & "," & ToNode & "," & LaneNo1 & "," & LaneLeftWidth1 & "," & LotsSpace1 &
                                      "," & LaneLeftStart1 & "," & LaneRightWidth1 & "," & LaneRightStart1 & "," & LaneType1 & ")"
                            dbs.Execute(lanestr)
                        End If
                        dbs.Execute(sqlstr)

                    ElseIf InStr(rec, "TRAF SIMULATION MODEL") Then
                        GoTo LinksRead
                    End If
                End While
                GoTo LinksRead
            ElseIf InStr(rec, "TIME PERIOD") Then
                GoTo LinksRead
            End If
        End While
LinksRead:
        FileClose(100)

        ' A second pass over the file is needed because names come from type 10 records and are
        ' written as updates to link rows the first pass inserted.
        FileOpen(100, buf, OpenMode.Input)
        While Not EOF(100)
            rec = LineInput(100)
            ' The type field is trimmed here, so " 10" in columns 86–88 matches; the name comes
            ' from columns 17–28.
            If Trim(Mid(rec, 86, 3)) = "10" Then
                FromNode = Trim(Mid(rec, 9, 4))
                ToNode = Trim(Mid(rec, 13, 4))
                Name = Trim(Mid(rec, 17, 12))
                ' Quotes are doubled so a name containing an apostrophe stays inside the SQL
                ' string; only rows stored with type 2 are updated, so other links keep an empty
                ' name.
                sqlstr = "update tblLinkInfo set Name='" & Replace(Name, "'", "''") & "' where FromNode =" & FromNode & " and ToNode=" & ToNode & " and type=2"
                dbs.Execute(sqlstr)
                While Not EOF(100)
                    rec = LineInput(100)
                    If Trim(Mid(rec, 86, 3)) = "10" Then
                        FromNode = Trim(Mid(rec, 9, 4))
                        ToNode = Trim(Mid(rec, 13, 4))
                        Name = Trim(Mid(rec, 17, 12))
                        sqlstr = "update tblLinkInfo set Name='" & Replace(Name, "'", "''") & "' where FromNode =" & FromNode & " and ToNode=" & ToNode & " and type=2"
                        dbs.Execute(sqlstr)
                    ElseIf InStr(rec, "TRAF SIMULATION MODEL") Then
                        GoTo NamesRead
                    End If
                End While
                GoTo NamesRead
            ElseIf InStr(rec, "TIME PERIOD") Then
                GoTo NamesRead
            End If
        End While
NamesRead:
        FileClose(100)
    End Sub

    Public Sub fillTblRunInfo()
        Dim buf, outLine, sqlstr As String
        Dim SeedH, SeedT, SeedG As String
        FileOpen(1, inpFName, OpenMode.Input)
        ' Every line of the list file is processed here, giving at most one tblRunInfo row per
        ' listed run.
        While Not EOF(1)
            buf = LineInput(1)
            buf = Trim(buf)
            If buf = "" Then Continue While
            Dim rec As String
            rec = Left(buf, Len(buf) - 4)
            rec = rec & ".out"
            FileOpen(100, rec, OpenMode.Input)
            While Not EOF(100)
                outLine = LineInput(100)
                ' Type 2 may appear as " 2" or "02"; the seeds are in columns 30–37, 69–76 and
                ' 77–84, and only the first such record in each file is used.
                If Mid(outLine, 87, 2) = " 2" Or Mid(outLine, 87, 2) = "02" Then
                    SeedH = Trim(Mid(outLine, 30, 8))
                    SeedT = Trim(Mid(outLine, 69, 8))
                    SeedG = Trim(Mid(outLine, 77, 8))
                    ' RunPath stores the list line as written rather than the derived .out path.
                    sqlstr = "insert into tblRunInfo (RunPath, SeedH, SeedT, SeedG) values('" & Replace(buf, "'", "''") & "'," & SeedH & "," & SeedT & "," & SeedG & ")"
                    dbs.Execute(sqlstr)
                    GoTo SeedRead
                ElseIf InStr(outLine, "TIME PERIOD") Then
                    GoTo SeedRead
                End If
            End While
' Reached after the insert, at TIME PERIOD or at end of file, so a file without a seed record adds
' no row but is still closed.
SeedRead:
            FileClose(100)
        End While
        FileClose(1)
    End Sub

    Public Sub fillTblIntervalInfo()
        Dim TmGns_IncreInt, Seconds As Integer
        Dim buf, sqlstr As String
        Dim tm_topcountpoint As Short
        Dim tlength As Short
        Dim RelationValue As Integer
        ' Lengths are stored at indexes 1 to 20; index 0 is never used.
        Dim IntervalLength() As Short
        ReDim IntervalLength(20)
        Dim i, j As Short
        Dim NumofInterIntvl, count As Short
        FileOpen(1, inpFName, OpenMode.Input)
        buf = LineInput(1)
        buf = Trim(buf)
        buf = Left(buf, Len(buf) - 4)
        buf = buf & ".out"
        FileClose(1)
        FileOpen(100, buf, OpenMode.Input)
        count = 1
        While Not EOF(100)
            buf = LineInput(100)
            If Mid(buf, 87, 2) = " 3" Or Mid(buf, 87, 2) = "03" Then                'found ets card

                ' Columns 9–84 hold up to 19 four-character lengths; each non-blank one is stored
                ' at the next index in order.
                For tlength = 9 To 84 Step 4
                    If Trim(Mid(buf, tlength, 4)) <> "" Then
                        IntervalLength(count) = CType(Trim(Mid(buf, tlength, 4)), Short)
                        count = count + 1
                    End If
                Next
                ' The next line gives the increment in columns 25–28 (60 when blank), and the line
                ' after gives tm_topcountpoint in columns 9–12 (0 when blank).
                buf = LineInput(100)
                If Trim(Mid(buf, 25, 4)) <> "" Then
                    TmGns_IncreInt = CType(Trim(Mid(buf, 25, 4)), Short)
                Else
                    TmGns_IncreInt = 60
                End If
                buf = LineInput(100)
                If Trim(Mid(buf, 9, 4)) <> "" Then
                    tm_topcountpoint = CType(Trim(Mid(buf, 9, 4)), Short)
                Else
                    tm_topcountpoint = 0
                End If
                GoTo PeriodsRead
            ElseIf InStr(buf, "TIME PERIOD") Then
                GoTo PeriodsRead
            End If
        End While
PeriodsRead:
        ' count ended one past the last stored entry, so it now equals the number of lengths
        ' read, or 0 when the file has no type 3 card.
        count = count - 1
        For i = 1 To count
            ' Each length is rounded down to a multiple of the increment, e.g. 950 with increment
            ' 60 becomes 900.
            IntervalLength(i) = Int(IntervalLength(i) / TmGns_IncreInt) * TmGns_IncreInt
        Next
        ' When tm_topcountpoint is above 0, each period is split into steps of increment ×
        ' tm_topcountpoint seconds, e.g. 60 × 5 = 300, so a 900-second period gives three rows.
        RelationValue = TmGns_IncreInt * tm_topcountpoint
        Seconds = 0
        If tm_topcountpoint > 0 Then
            For i = 1 To count
                NumofInterIntvl = Int(IntervalLength(i) / RelationValue)
                For j = 1 To NumofInterIntvl
                    Seconds = Seconds + RelationValue
                    ' Duration holds a running total across all periods rather than one step, e.g.
                    ' two 900-second periods with 300-second steps give 300, 600 … 1800, while
                    ' FromTime is always 0 and timeperiod is the period index.
                    sqlstr = "insert into tblIntervalInfo(FromTime,Duration,timeperiod) values(0," & Str(Seconds) & "," & Str(i) & ")"
                    dbs.Execute(sqlstr)
                Next
            Next
        Else
            ' Otherwise one row is written per period with the running total, e.g. lengths 900 and
            ' 600 give 900 and 1500.
            For i = 1 To count
                RelationValue = IntervalLength(i)
                Seconds = Seconds + RelationValue
                sqlstr = "insert into tblIntervalInfo(FromTime,Duration,timeperiod) values(0," & Str(Seconds) & "," & Str(i) & ")"
                dbs.Execute(sqlstr)
            Next
        End If
        FileClose(100)
    End Sub

End Module
