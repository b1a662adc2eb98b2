Option Strict Off
Option Explicit On
''' <summary>
''' Both routines make the same pass as those in netLinks. They open the list file named by
''' inpFName on file number 1, turn each listed name into its ".out" file on number 100, scan that
''' file once per interval or period and, from the link table headed "AVERAGE QUEUE BY LANE", add
''' one table row per lane of each link.
''' </summary>
Module netLanes
    Private Const laneHeading As String = "QUEUE    STOP  OCCUPANCY   STORAGE   PHASE            AVERAGE QUEUE BY LANE"

    ''' <summary>
    ''' Fills tblNetSpecificLane from each period's "SPECIFIC NETSIM STATISTICS" section. As in
    ''' netSpecificLink, a row's IntervalId is the period number and RunId counts list lines from 1.
    ''' </summary>
    Public Sub netSpecificLane()
        Dim RunNo As Integer
        Dim line As String
        Dim rpt As Integer
        Dim summaryIn As String
        Dim i As Integer
        Dim progressNo As Integer
        Dim key As String
        Dim names As Collection
        Dim rsTimePeriod As DAO.Recordset
        rsTimePeriod = dbs.OpenRecordset("SELECT timeperiod from tblintervalinfo where timeperiod>1 group by timeperiod")
        If rsTimePeriod.EOF = True Then
            Exit Sub
        End If
        rsTimePeriod.MoveLast()
        rpt = rsTimePeriod.RecordCount
        rsTimePeriod.MoveFirst()

        Dim rsSpecificLane As DAO.Recordset
        rsSpecificLane = dbs.OpenRecordset("tblNetSpecificLane", DAO.RecordsetTypeEnum.dbOpenDynaset)
        names = laneNames()

        FileOpen(1, inpFName, OpenMode.Input)
        RunNo = 1
        progressNo = runNoDAO()
        With frmCorOutMain.DefInstance
            .prgCaption.Text = "NetSpecificLane:  0% completed"
            .prgBar1.Minimum = 0
            .prgBar1.Maximum = progressNo
            .prgCaption.Refresh()
            .prgBar1.Refresh()
        End With
        While EOF(1) = False
            line = LineInput(1)
            line = Trim(line)
            If line = "" Then Continue While
            line = Left(line, Len(line) - 4)
            line = line & ".out"
            FileOpen(100, line, OpenMode.Input)
            For i = 1 To rpt
                If rsTimePeriod.Fields("TimePeriod").Value < 10 Then
                    key = "TIME PERIOD  " & Trim(Str(rsTimePeriod.Fields("TimePeriod").Value)) & " SPECIFIC NETSIM STATISTICS"
                Else
                    key = "TIME PERIOD " & Trim(Str(rsTimePeriod.Fields("TimePeriod").Value)) & " SPECIFIC NETSIM STATISTICS"
                End If
                Do Until EOF(100)
                    summaryIn = LineInput(100)
                    If InStr(summaryIn, key) <> 0 Then
                        readLaneTable(rsSpecificLane, names, RunNo, rsTimePeriod.Fields("TimePeriod").Value)
                        Exit Do
                    End If
                Loop
                rsTimePeriod.MoveNext()
            Next i
            FileClose(100)
            With frmCorOutMain.DefInstance
                .prgCaption.Text = "NetSpecificLane: " & Str(CInt(RunNo / progressNo * 100)) & "% completed"
                .prgBar1.Value = RunNo
                .prgCaption.Refresh()
                .prgBar1.Refresh()
            End With
            RunNo = RunNo + 1
            rsTimePeriod.MoveFirst()
        End While
        FileClose(1)
        rsTimePeriod.Close()
        rsSpecificLane.Close()
    End Sub

    ''' <summary>
    ''' Fills tblNetLane from each interval's cumulative statistics. As in netLink, the header must
    ''' hold the interval's Duration and its padded period name, and IntervalId is the loop position.
    ''' </summary>
    Public Sub netLane()
        Dim tp As String
        Dim rs As DAO.Recordset
        Dim RunNo As Integer
        Dim line As String
        Dim rpt As Integer
        Dim summaryIn, intervalName As String
        Dim i As Integer
        Dim progressNo As Integer
        Dim names As Collection

        rs = dbs.OpenRecordset("Select * from tblIntervalInfo")
        rs.MoveLast()
        rpt = rs.RecordCount
        rs.MoveFirst()

        Dim rsLane As DAO.Recordset
        rsLane = dbs.OpenRecordset("tblNetLane", DAO.RecordsetTypeEnum.dbOpenDynaset)
        names = laneNames()

        FileOpen(1, inpFName, OpenMode.Input)
        RunNo = 1
        progressNo = runNoDAO()
        With frmCorOutMain.DefInstance
            .prgCaption.Text = "NetLane:  0% completed"
            .prgBar1.Minimum = 0
            .prgBar1.Maximum = progressNo
            .prgCaption.Refresh()
            .prgBar1.Refresh()
        End With

        While EOF(1) = False
            line = LineInput(1)
            line = Trim(line)
            If line = "" Then Continue While
            line = Left(line, Len(line) - 4)
            line = line & ".out"
            FileOpen(100, line, OpenMode.Input)
            For i = 1 To rpt
                tp = Trim(Str(rs.Fields("Duration").Value))
                If rs.Fields("TimePeriod").Value < 10 Then
                    intervalName = "TIME PERIOD  " & Trim(Str(rs.Fields("TimePeriod").Value))
                Else
                    intervalName = "TIME PERIOD " & Trim(Str(rs.Fields("TimePeriod").Value))
                End If
                Do Until EOF(100)
                    summaryIn = LineInput(100)
                    If InStr(summaryIn, tp) <> 0 And InStr(summaryIn, intervalName) <> 0 Then
                        frmCorOutMain.DefInstance.Refresh()
                        readLaneTable(rsLane, names, RunNo, i)
                        Exit Do
                    End If
                Loop
                rs.MoveNext()
            Next i
            FileClose(100)
            With frmCorOutMain.DefInstance
                .prgCaption.Text = "NetLane: " & Str(CInt(RunNo / progressNo * 100)) & "% completed"
                .prgBar1.Value = RunNo
                .prgCaption.Refresh()
                .prgBar1.Refresh()
            End With
            RunNo = RunNo + 1
            rs.MoveFirst()
        End While
        FileClose(1)
        rs.Close()
        rsLane.Close()
    End Sub

    ''' <summary>
    ''' Skips to the lane table's heading, then reads its link rows until "0SUBNETWORK". Link rows
    ''' are found as in netLink, and those whose third character is "8" are skipped. Lane slot k
    ''' holds the average queue in characters 56+5(k-1) to 60+5(k-1) and the maximum queue in
    ''' 91+5(k-1) to 95+5(k-1); a blank slot is a lane the link lacks.
    ''' </summary>
    Private Sub readLaneTable(ByVal rs As DAO.Recordset, ByVal names As Collection, ByVal RunNo As Integer, ByVal intervalId As Integer)
        Dim summaryIn, lanes As String
        Dim k, fromNode, toNode As Integer
        Do Until EOF(100)
            summaryIn = LineInput(100)
            If InStr(summaryIn, laneHeading) <> 0 Then
                Do Until EOF(100)
                    summaryIn = LineInput(100)
                    If InStr(summaryIn, "(") = 2 Then
                        If Mid(summaryIn, 3, 1) <> "8" Then
                            fromNode = CInt(Trim(Mid(summaryIn, 3, 4)))
                            toNode = CInt(Trim(Mid(summaryIn, 8, 4)))
                            lanes = names(fromNode & "," & toNode)
                            For k = 1 To 7
                                If Trim(Mid(summaryIn, 56 + 5 * (k - 1), 5)) <> "" Then
                                    With rs
                                        .AddNew()
                                        .Fields("FromNode").Value = fromNode
                                        .Fields("ToNode").Value = toNode
                                        .Fields("RunId").Value = RunNo
                                        .Fields("IntervalId").Value = intervalId
                                        .Fields("Lane").Value = k
                                        .Fields("Name").Value = Mid(lanes, k, 1)
                                        .Fields("AvgQueue").Value = CSng(Trim(Mid(summaryIn, 56 + 5 * (k - 1), 5)))
                                        .Fields("MaxQueue").Value = CSng(Trim(Mid(summaryIn, 91 + 5 * (k - 1), 5)))
                                        .Update()
                                    End With
                                End If
                            Next
                        End If
                    ElseIf InStr(summaryIn, "0SUBNETWORK") Then
                        Exit Do
                    End If
                Loop
                Exit Do
            End If
        Loop
    End Sub

    ''' <summary>
    ''' The lane names of every NETSIM link, keyed "from,to", from the lane counts fillTblLinkInfo
    ''' keeps in tblnetsimlaneinfo: through lanes ("T") first, then left ("L"), then right ("R")
    ''' pockets. A link with 2, 1 and 0 gives "TTL".
    ''' </summary>
    Private Function laneNames() As Collection
        Dim names As New Collection
        Dim rs As DAO.Recordset = dbs.OpenRecordset("tblnetsimlaneinfo")
        Do While Not rs.EOF
            names.Add(New String("T"c, rs.Fields("LaneType").Value) & New String("L"c, rs.Fields("LaneNo").Value) & _
                      New String("R"c, rs.Fields("LotsSpace").Value), rs.Fields("FromNode").Value & "," & rs.Fields("ToNode").Value)
            rs.MoveNext()
        Loop
        rs.Close()
        Return names
    End Function
End Module
