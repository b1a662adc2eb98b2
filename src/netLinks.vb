Option Strict Off
Option Explicit On
''' <summary>
''' Both routines make the same pass. They open the list file named by inpFName on file number 1,
''' turn each listed name into its ".out" file on number 100, scan that file once per time period
''' and add one table row per link.
''' </summary>
Module netLinks
    ''' <summary>
    ''' Fills tblNetSpecificLink from each period's "SPECIFIC NETSIM STATISTICS" section. A row's
    ''' IntervalId is the period number itself, and RunId counts list lines from 1, so run numbering
    ''' follows the order of the list file.
    ''' </summary>
    Public Sub netSpecificLink()
        Dim RunNo As Integer
        Dim line As String
        Dim rpt As Integer
        Dim summaryIn As String
        Dim i As Integer
        Dim progressNo As Integer
        Dim rsTimePeriod As DAO.Recordset
        ' Only periods above 1 are read, one record per distinct period. With none there is
        ' nothing to parse, so the routine leaves before opening any file or touching the progress
        ' bar.
        rsTimePeriod = dbs.OpenRecordset("SELECT timeperiod from tblintervalinfo where timeperiod>1 group by timeperiod")
        If rsTimePeriod.EOF = True Then
            Exit Sub
        End If
        ' DAO's RecordCount covers only records visited so far, so the cursor is moved to the end
        ' to get the full count for rpt and then rewound.
        rsTimePeriod.MoveLast()
        rpt = rsTimePeriod.RecordCount
        rsTimePeriod.MoveFirst()

        Dim rsSpecificLinkInfo As DAO.Recordset
        rsSpecificLinkInfo = dbs.OpenRecordset("tblNetSpecificLink", DAO.RecordsetTypeEnum.dbOpenDynaset)

        ' Each line of this file names one run's file.
        FileOpen(1, inpFName, OpenMode.Input)
        RunNo = 1
        ' The result of runNoDAO becomes the progress bar's maximum, and RunNo is measured against
        ' it after every run.
        progressNo = runNoDAO()
        With frmCorOutMain.DefInstance

            .prgCaption.Text = "NetSpecificLink:  0% completed"
            .prgBar1.Minimum = 0
            .prgBar1.Maximum = progressNo
            .prgCaption.Refresh()
            .prgBar1.Refresh()
        End With
        Dim key As String
        While EOF(1) = False
            line = LineInput(1)
            line = Trim(line)
            If line = "" Then Continue While
            ' Drops the last four characters and appends ".out", so "run1.dat" becomes "run1.out".
            ' A listed name shorter than four characters makes Left raise an error.
            line = Left(line, Len(line) - 4)
            line = line & ".out"
            ' File number 100 is reused for every run and closed after that run's periods, so it
            ' is free again on the next pass.
            FileOpen(100, line, OpenMode.Input)
            ' The file is read only forwards, so periods must appear in the file in the
            ' recordset's order. A period whose header is absent uses up the rest of the file, and
            ' later periods in that run find nothing.
            For i = 1 To rpt
                ' Periods below 10 get one extra space so the number fills two characters. Period
                ' 3 gives "TIME PERIOD  3 SPECIFIC NETSIM STATISTICS" and period 12 gives "TIME
                ' PERIOD 12 SPECIFIC NETSIM STATISTICS".
                If rsTimePeriod.Fields("TimePeriod").Value < 10 Then
                    key = "TIME PERIOD  " & Trim(Str(rsTimePeriod.Fields("TimePeriod").Value)) & " SPECIFIC NETSIM STATISTICS"
                Else
                    key = "TIME PERIOD " & Trim(Str(rsTimePeriod.Fields("TimePeriod").Value)) & " SPECIFIC NETSIM STATISTICS"
                End If
                ' Skips lines until the period's header, then reads its link rows.
                Do Until EOF(100)
                    summaryIn = LineInput(100)
                    If InStr(summaryIn, key) <> 0 Then
                        Do Until EOF(100)
                            summaryIn = LineInput(100)
                            ' A link row has its first "(" as the second character. Fields are
                            ' read by 1-based fixed position: the from node is in characters 3-6
                            ' and the to node in 8-11.
                            If InStr(summaryIn, "(") = 2 Then


                                ' Rows whose third character is "8" are skipped and produce no
                                ' record.
                                If Mid(summaryIn, 3, 1) <> "8" Then

                                    
                                    With rsSpecificLinkInfo
                                        .AddNew()
                                        .Fields("fromNode").Value = CInt(Trim(Mid(summaryIn, 3, 4)))
                                        .Fields("toNode").Value = CInt(Trim(Mid(summaryIn, 8, 4)))
                                        .Fields("RunId").Value = RunNo
                                        .Fields("IntervalId").Value = rsTimePeriod.Fields("TimePeriod").Value
                                        ' Fields are taken by position rather than in column
                                        ' order, so each start and width must match the report
                                        ' layout. CSng and CInt raise an error on a blank or
                                        ' non-numeric field.
                                        .Fields("VehMiles").Value = CSng(Trim(Mid(summaryIn, 13, 8)))
                                        .Fields("VehTrips").Value = CInt(Trim(Mid(summaryIn, 21, 6)))
                                        .Fields("MoveTimeVehMin").Value = CSng(Trim(Mid(summaryIn, 27, 8)))
                                        .Fields("DelayTimeVehMin").Value = CSng(Trim(Mid(summaryIn, 35, 8)))
                                        .Fields("DelayTimeMinPMile").Value = CSng(Trim(Mid(summaryIn, 65, 8)))
                                        .Fields("DelayTimeSecPVeh").Value = CSng(Trim(Mid(summaryIn, 81, 8)))
                                        .Fields("TotalTimeVehMin").Value = CSng(Trim(Mid(summaryIn, 43, 8)))
                                        .Fields("TotalTimeMinPMile").Value = CSng(Trim(Mid(summaryIn, 57, 8)))
                                        .Fields("TotalTimeSecPVeh").Value = CSng(Trim(Mid(summaryIn, 73, 8)))
                                        .Fields("ControlDelaySecPVeh").Value = CSng(Trim(Mid(summaryIn, 89, 8)))
                                        .Fields("QueueDelaySecPVeh").Value = CSng(Trim(Mid(summaryIn, 97, 8)))
                                        .Fields("Stopspct").Value = CInt(Trim(Mid(summaryIn, 113, 5)))
                                        .Fields("AvgVolume").Value = CSng(Trim(Mid(summaryIn, 118, 5)))
                                        .Fields("AvgSpeed").Value = CSng(Trim(Mid(summaryIn, 123, 8)))

                                        ' Per-mile values divide by VehMiles, and zero is written
                                        ' when VehMiles is zero so no division happens. For
                                        ' example, MoveTimeVehMin 120 over VehMiles 40 gives
                                        ' MoveTimeMinPMile 3.
                                        If .Fields("VehMiles").Value <> 0 Then
                                            .Fields("MoveTimeMinPMile").Value = .Fields("MovetimeVehMin").Value / .Fields("VehMiles").Value
                                            .Fields("ControlDelayMinPMile").Value = .Fields("ControlDelaySecPVeh").Value * .Fields("VehTrips").Value / (60 * .Fields("VehMiles").Value)
                                            .Fields("QueueDelayMinPMile").Value = .Fields("QueueDelaySecPVeh").Value * .Fields("VehTrips").Value / (60 * .Fields("VehMiles").Value)
                                        Else
                                            .Fields("MoveTimeMinPMile").Value = 0
                                            .Fields("ControlDelayMinPMile").Value = 0
                                            .Fields("QueueDelayMinPMile").Value = 0
                                        End If
                                        ' Per-vehicle values are guarded by VehTrips the same way.
                                        ' For example, 120 vehicle-minutes on 30 trips gives 120 *
                                        ' 60 / 30 = 240 seconds, and 12 seconds of control delay
                                        ' on 50 trips gives 12 * 50 / 60 = 10 vehicle-minutes.
                                        If .Fields("VehTrips").Value <> 0 Then
                                            .Fields("MoveTimeSecPVeh").Value = CSng(Trim(Mid(summaryIn, 27, 8))) * 60 / .Fields("VehTrips").Value
                                            .Fields("ControlDelayVehMin").Value = (.Fields("ControlDelaySecPVeh").Value * .Fields("VehTrips").Value) / 60
                                            .Fields("QueueDelayVehMin").Value = (.Fields("QueueDelaySecPVeh").Value * .Fields("VehTrips").Value) / 60

                                        Else
                                            .Fields("MoveTimeSecPVeh").Value = 0
                                            .Fields("ControlDelayVehMin").Value = 0
                                            .Fields("QueueDelayVehMin").Value = 0
                                        End If

                                        ' Saves the pending row before the next AddNew; without
                                        ' Update the new row would be discarded.
                                        .Update()
                                    End With
                                End If
                            ElseIf InStr(summaryIn, "0SUBNETWORK") Then
                                Exit Do
                            End If
                        Loop
                        ' Leaves the header search, so the next period's search continues from the
                        ' current position in the file.
                        Exit Do
                    End If
                Loop
                ' Advances to the next period. Exactly rpt steps are taken, so the cursor stays
                ' within the recordset.
                rsTimePeriod.MoveNext()
            Next i
            FileClose(100)
            With frmCorOutMain.DefInstance
                ' Str adds a leading space, so run 3 of 4 shows "NetSpecificLink:  75% completed".
                ' RunNo must not exceed progressNo, or the bar's Value goes past its Maximum.
                .prgCaption.Text = "NetSpecificLink: " & Str(CInt(RunNo / progressNo * 100)) & "% completed"
                .prgBar1.Value = RunNo
                .prgCaption.Refresh()
                .prgBar1.Refresh()
            End With
            RunNo = RunNo + 1
            ' Rewinds the periods for the next run's file.
            rsTimePeriod.MoveFirst()
        End While
        FileClose(1)
        rsTimePeriod.Close()
        rsSpecificLinkInfo.Close()
    End Sub
    ''' <summary>
    ''' Fills tblNetLink in two stages per period. The first table after the period header adds one
    ''' row per link, and the next table after "0SUBNETWORK" edits those same rows with stop, queue,
    ''' occupancy, storage, phase failure and lane change values.
    ''' </summary>
    Public Sub netLink()
        Dim tp As String
        Dim rs As DAO.Recordset
        Dim RunNo As Integer
        Dim line As String
        Dim rpt As Integer
        Dim summaryIn, intervalName As String
        Dim fromNode, toNode As String
        Dim i As Integer
        Dim progressNo As Integer


        ' Unlike netSpecificLink, every interval record is used, and IntervalId is the loop
        ' position i rather than the stored period number.
        rs = dbs.OpenRecordset("Select * from tblIntervalInfo")
        rs.MoveLast()
        rpt = rs.RecordCount

        rs.MoveFirst()

        Dim rsNetWork As DAO.Recordset
        rsNetWork = dbs.OpenRecordset("tblNetLink", DAO.RecordsetTypeEnum.dbOpenDynaset)

        FileOpen(1, inpFName, OpenMode.Input)
        RunNo = 1
        progressNo = runNoDAO()
        With frmCorOutMain.DefInstance

            .prgCaption.Text = "Netlink:  0% completed"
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
                ' A header matches only if it holds both the record's Duration as text and its
                ' padded period name, such as "TIME PERIOD  2".
                tp = Trim(Str(rs.Fields("Duration").Value))
                If rs.Fields("TimePeriod").Value < 10 Then
                    intervalName = "TIME PERIOD  " & Trim(Str(rs.Fields("TimePeriod").Value))
                Else
                    intervalName = "TIME PERIOD " & Trim(Str(rs.Fields("TimePeriod").Value))
                End If
                Do Until EOF(100)
                    summaryIn = LineInput(100)
                    If InStr(summaryIn, tp) <> 0 And InStr(summaryIn, intervalName) <> 0 Then
                        ' Repaints the main window so it stays drawn during the long scan.
                        frmCorOutMain.DefInstance.Refresh()
                        Do Until EOF(100)
                            summaryIn = LineInput(100)

                            ' Uses the same row test and column layout as the first table in
                            ' netSpecificLink.
                            If InStr(summaryIn, "(") = 2 Then


                                If Mid(summaryIn, 3, 1) <> "8" Then


                                    With rsNetWork
                                        .AddNew()
                                        .Fields("fromNode").Value = CInt(Trim(Mid(summaryIn, 3, 4)))
                                        .Fields("toNode").Value = CInt(Trim(Mid(summaryIn, 8, 4)))
                                        .Fields("RunId").Value = RunNo
                                        ' This position number i is what the later FindFirst uses
                                        ' to locate the row again.
                                        .Fields("IntervalId").Value = i
                                        .Fields("VehMiles").Value = CSng(Trim(Mid(summaryIn, 13, 8)))
                                        .Fields("VehTrips").Value = CInt(Trim(Mid(summaryIn, 21, 6)))
                                        .Fields("MoveTimeVehMin").Value = CSng(Trim(Mid(summaryIn, 27, 8)))
                                        .Fields("DelayTimeVehMin").Value = CSng(Trim(Mid(summaryIn, 35, 8)))
                                        .Fields("DelayTimeMinPMile").Value = CSng(Trim(Mid(summaryIn, 65, 8)))
                                        .Fields("DelayTimeSecPVeh").Value = CSng(Trim(Mid(summaryIn, 81, 8)))
                                        .Fields("TotalTimeVehMin").Value = CSng(Trim(Mid(summaryIn, 43, 8)))
                                        .Fields("TotalTimeMinPMile").Value = CSng(Trim(Mid(summaryIn, 57, 8)))
                                        .Fields("TotalTimeSecPVeh").Value = CSng(Trim(Mid(summaryIn, 73, 8)))
                                        .Fields("ControlDelaySecPVeh").Value = CSng(Trim(Mid(summaryIn, 89, 8)))
                                        .Fields("QueueDelaySecPVeh").Value = CSng(Trim(Mid(summaryIn, 97, 8)))
                                        .Fields("Stopspct").Value = CInt(Trim(Mid(summaryIn, 113, 5)))
                                        .Fields("AvgVolume").Value = CSng(Trim(Mid(summaryIn, 118, 5)))
                                        .Fields("AvgSpeed").Value = CSng(Trim(Mid(summaryIn, 123, 8)))

                                        If .Fields("VehMiles").Value <> 0 Then
                                            .Fields("MoveTimeMinPMile").Value = .Fields("MovetimeVehMin").Value / .Fields("VehMiles").Value
                                            .Fields("ControlDelayMinPMile").Value = .Fields("ControlDelaySecPVeh").Value * .Fields("VehTrips").Value / (60 * .Fields("VehMiles").Value)
                                            .Fields("QueueDelayMinPMile").Value = .Fields("QueueDelaySecPVeh").Value * .Fields("VehTrips").Value / (60 * .Fields("VehMiles").Value)
                                        Else
                                            .Fields("MoveTimeMinPMile").Value = 0
                                            .Fields("ControlDelayMinPMile").Value = 0
                                            .Fields("QueueDelayMinPMile").Value = 0
                                        End If
                                        If .Fields("VehTrips").Value <> 0 Then
                                            .Fields("MoveTimeSecPVeh").Value = CSng(Trim(Mid(summaryIn, 27, 8))) * 60 / .Fields("VehTrips").Value
                                            .Fields("ControlDelayVehMin").Value = (.Fields("ControlDelaySecPVeh").Value * .Fields("VehTrips").Value) / 60
                                            .Fields("QueueDelayVehMin").Value = (.Fields("QueueDelaySecPVeh").Value * .Fields("VehTrips").Value) / 60

                                        Else
                                            .Fields("MoveTimeSecPVeh").Value = 0
                                            .Fields("ControlDelayVehMin").Value = 0
                                            .Fields("QueueDelayVehMin").Value = 0
                                        End If

                                        .Update()
                                    End With
                                End If
                            ElseIf InStr(summaryIn, "0SUBNETWORK") Then
                                frmCorOutMain.DefInstance.Refresh()
                                Do Until EOF(100)
                                    summaryIn = LineInput(100)
                                    If InStr(summaryIn, "(") = 2 Then
                                        If Mid(summaryIn, 3, 1) <> "8" Then
                                            fromNode = Trim(Mid(summaryIn, 3, 4))
                                            toNode = Trim(Mid(summaryIn, 8, 4))
                                            With rsNetWork
                                                ' Locates the row added from the first table in this
                                                ' same pass for the same link, run and interval.
                                                ' Columns differ in this table: queue time is in
                                                ' characters 13-20 and stop time in 21-28.
                                                .FindFirst("FromNode=" & CInt(fromNode) & " And ToNode=" & CInt(toNode) & " and " & " RunId = " & Str(RunNo) & " and IntervalId=" & Str(i))
                                                .Edit()
                                                .Fields("StopTimeVehMin").Value = CSng(Trim(Mid(summaryIn, 21, 8)))
                                                .Fields("QueueTimeVehMin").Value = CSng(Trim(Mid(summaryIn, 13, 8)))
                                                ' For example, 10 stop vehicle-minutes on 20 trips
                                                ' gives 10 * 60 / 20 = 30 seconds per vehicle. Zero
                                                ' trips writes zero.
                                                If .Fields("VehTrips").Value <> 0 Then
                                                    .Fields("StopTimeSecPVeh").Value = .Fields("StopTimeVehMin").Value * 60 / .Fields("VehTrips").Value
                                                    .Fields("queueTimeSecPVeh").Value = .Fields("QueueTimeVehMin").Value * 60 / .Fields("VehTrips").Value
                                                Else
                                                    .Fields("StopTimeSecPVeh").Value = 0
                                                    .Fields("queueTimeSecPVeh").Value = 0
                                                End If
                                                ' For example, 10 stop vehicle-minutes over 40
                                                ' vehicle-miles gives 0.25 minutes per mile.
                                                If .Fields("VehMiles").Value <> 0 Then
                                                    .Fields("StopTimeMinPMile").Value = .Fields("StopTimeVehMin").Value / .Fields("VehMiles").Value
                                                    .Fields("QueueTimeMinPMile").Value = .Fields("QueueTimeVehMin").Value / .Fields("VehMiles").Value
                                                Else
                                                    .Fields("StopTimeMinPMile").Value = 0
                                                    .Fields("queueTimeMinPMile").Value = 0
                                                End If
                                                ' LaneChanges comes from characters 131-138 of this
                                                ' row, well past the other fields.
                                                .Fields("AvgOccupancy").Value = CSng(Trim(Mid(summaryIn, 29, 9)))
                                                .Fields("Storage").Value = CSng(Trim(Mid(summaryIn, 38, 9)))
                                                .Fields("PhaseFailure").Value = CSng(Trim(Mid(summaryIn, 47, 9)))
                                                .Fields("LaneChanges").Value = CSng(Trim(Mid(summaryIn, 131, 8)))
                                                ' Commits the edit; without Update these values
                                                ' would be dropped.
                                                .Update()
                                            End With
                                        End If
                                    ElseIf InStr(summaryIn, "0SUBNETWORK") Then
                                        ' Marks the end of the second table.
                                        Exit Do
                                    End If
                                Loop
                                ' These exits return to the period loop with the file positioned
                                ' after the second table, where the next period's header search
                                ' begins.
                                Exit Do

                            End If
                        Loop
                        Exit Do
                    End If
                Loop
                rs.MoveNext()
            Next i
            FileClose(100)
            With frmCorOutMain.DefInstance
                ' Uses the same progress text as netSpecificLink, so run 2 of 4 shows "Netlink:
                ' 50% completed".
                .prgCaption.Text = "Netlink: " & Str(CInt(RunNo / progressNo * 100)) & "% completed"
                .prgBar1.Value = RunNo
                .prgCaption.Refresh()
                .prgBar1.Refresh()
            End With
            RunNo = RunNo + 1
            ' Rewinds the intervals for the next run's file.
            rs.MoveFirst()

        End While
        FileClose(1)
        rs.Close()
        rsNetWork.Close()


    End Sub
End Module
