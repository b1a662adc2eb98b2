Option Strict Off
Option Explicit On
Module netsimNetworks

    ''' <summary>
    ''' Reads the run list one line at a time and opens each run's report. For every row of
    ''' tblIntervalInfo it finds that period's header, then the two "0SUBNETWORK" lines after it,
    ''' and writes one tblNetsimNetwork row for each run and period. Each row holds fixed-column
    ''' fields plus values derived from them. The report is read forward only and never rewound
    ''' between periods, so periods must appear in the same order the recordset returns them. A
    ''' period whose header is missing uses up the rest of the file, and no later period of that run
    ''' gets a row.
    ''' </summary>
    Sub netsimNetwork()
        'Copy network performance output to tblNetsimNetwork
        Dim varString, timePdLine, checkPdLine, psString As String
        ' tp is the number of periods per run. i is the run number written to RunId; it starts at
        ' 1 and counts run-list lines rather than coming from any table. TP1 is the ordinal
        ' written to IntervalId.
        Dim tp, i, TP1 As Integer
        Dim rs As DAO.Recordset
        Dim rsNetsimNetwork As DAO.Recordset

        'find the number of times each qry is to be run (number of intervals)
        rs = dbs.OpenRecordset("Select * from tblIntervalInfo")
        ' A DAO recordset's RecordCount counts only the rows visited so far, so MoveLast is needed
        ' for tp to hold the full count; at least one interval row is expected here, unlike
        ' netSpecificNetwork, which tests EOF first.
        rs.MoveLast()
        tp = rs.RecordCount
        rs.MoveFirst()

        'open recordset to output data ps
        rsNetsimNetwork = dbs.OpenRecordset("tblNetsimNetwork", DAO.RecordsetTypeEnum.dbOpenDynaset)

        ' File number 1 stays open for the whole loop, with one run per line, while file number
        ' 100 is reused for each run's report in turn.
        FileOpen(1, inpFName, OpenMode.Input)

        i = 1

        Dim maxrunno As Integer
        ' This value becomes the progress bar's Maximum; since the bar's Value is set to i after
        ' each run, the run list must not hold more lines than this, or setting Value raises an
        ' exception.
        maxrunno = runNoDAO()


        frmCorOutMain.DefInstance.prgCaption.Text = "NetsimNetwork:  0% completed"
        frmCorOutMain.DefInstance.prgBar1.Minimum = 0
        frmCorOutMain.DefInstance.prgBar1.Maximum = maxrunno
        frmCorOutMain.DefInstance.prgCaption.Refresh()
        frmCorOutMain.DefInstance.prgBar1.Refresh()

        Do Until EOF(1)
            varString = LineInput(1)
            varString = Trim(varString)
            If varString = "" Then Continue Do

            'change filename
            varString = Left(varString, Len(varString) - 4)
            ' The last four characters, normally a dot and an extension, are replaced, so run1.dat
            ' becomes run1.out; a line shorter than four characters makes Left fail with a
            ' negative length.
            varString = varString & ".out"
            FileOpen(100, varString, OpenMode.Input)

            ' Each pass advances rs by one row, and rs.MoveFirst after the run resets it, so every
            ' run is matched against the same period list.
            For TP1 = 1 To tp  'tp = time period
                ' psString is the period's Duration as text; a report line counts as the header
                ' only if it contains both this and the period label.
                psString = Trim(Str(rs.Fields("Duration").Value))
                ' The label pads the period number to two characters, so period 3 gives "TIME
                ' PERIOD  3" and period 12 gives "TIME PERIOD 12"; without the extra space, period
                ' 1's label would also match inside "TIME PERIOD 12".
                If rs.Fields("TimePeriod").Value < 10 Then
                    timePdLine = "TIME PERIOD  " & Trim(Str(rs.Fields("TimePeriod").Value))
                Else
                    timePdLine = "TIME PERIOD " & Trim(Str(rs.Fields("TimePeriod").Value))
                End If
                Do Until EOF(100)
                    checkPdLine = LineInput(100)

                    If InStr(checkPdLine, psString) <> 0 And InStr(checkPdLine, timePdLine) <> 0 Then
                        ' Repaints the form so it stays drawn during the long read.
                        frmCorOutMain.DefInstance.Refresh()
                        Do Until EOF(100)
                            checkPdLine = LineInput(100)
                            ' The first "0SUBNETWORK" line after the header holds the network
                            ' totals, read by fixed 1-based column positions with Mid, so any
                            ' shift in the report layout moves every value, and a blank field
                            ' makes CSng fail.
                            If InStr(checkPdLine, "0SUBNETWORK") <> 0 Then
                                With rsNetsimNetwork
                                    .AddNew()
                                    .Fields("RunId").Value = i
                                    .Fields("IntervalId").Value = TP1
                                    .Fields("VehMiles").Value = CSng(Trim(Mid(checkPdLine, 13, 8)))
                                    .Fields("VehTrips").Value = CSng(Trim(Mid(checkPdLine, 21, 6)))
                                    .Fields("MoveTimeVehHr").Value = CSng(Trim(Mid(checkPdLine, 27, 8)))
                                    .Fields("TotalTimeVehHr").Value = CSng(Trim(Mid(checkPdLine, 43, 8)))
                                    .Fields("TotalTimeMinPMile").Value = CSng(Trim(Mid(checkPdLine, 57, 8)))
                                    .Fields("TotalTimeMinPVeh").Value = CSng(Trim(Mid(checkPdLine, 73, 8)))
                                    ' Minutes to seconds and hours to minutes are each a factor of
                                    ' 60, e.g. 1.5 min/veh gives 90 sec/veh.
                                    .Fields("TotalTimeSecPVeh").Value = .Fields("TotalTimeMinPVeh").Value * 60
                                    .Fields("TotalTimeVehMin").Value = .Fields("TotalTimeVehHr").Value * 60
                                    .Fields("DelayTimeVehHr").Value = CSng(Trim(Mid(checkPdLine, 35, 8)))
                                    .Fields("DelayTimeMinPMile").Value = CSng(Trim(Mid(checkPdLine, 65, 8)))
                                    .Fields("DelayTimeMinPVeh").Value = CSng(Trim(Mid(checkPdLine, 81, 8)))
                                    .Fields("DelayTimeSecPVeh").Value = .Fields("DelayTimeMinPVeh").Value * 60
                                    .Fields("DelayTimeVehMin").Value = .Fields("DelayTimeVehHr").Value * 60
                                    .Fields("ControlDelayMinPVeh").Value = CSng(Trim(Mid(checkPdLine, 89, 8)))
                                    .Fields("ControlDelaySecPVeh").Value = .Fields("ControlDelayMinPVeh").Value * 60
                                    ' Control delay comes only per vehicle, so the total is
                                    ' rebuilt from trips: 0.5 min/veh is 30 sec/veh, and with 200
                                    ' trips that is 30 × 200 / 3600 ≈ 1.67 veh-hr, or 100 veh-min.
                                    .Fields("ControlDelayVehHr").Value = (.Fields("ControlDelaySecPVeh").Value * _
                                                                      .Fields("VehTrips").Value) / 3600
                                    .Fields("ControlDelayVehMin").Value = .Fields("ControlDelayVehHr").Value * 60
                                    .Fields("QueueDelayMinPVeh").Value = CSng(Trim(Mid(checkPdLine, 97, 8)))
                                    ' Queue delay takes the other route to the same kind of total:
                                    ' 0.5 min/veh × 200 trips = 100 veh-min, then 100 / 60 ≈ 1.67
                                    ' veh-hr.
                                    .Fields("QueueDelayVehMin").Value = .Fields("QueueDelayMinPVeh").Value * _
                                                                         .Fields("Vehtrips").Value
                                    .Fields("QueueDelayVehHr").Value = .Fields("QueueDelayVehMin").Value / 60
                                    .Fields("QueueDelaySecPVeh").Value = .Fields("QueueDelayMinPVeh").Value * 60
                                    .Fields("Stopspct").Value = CSng(Trim(Mid(checkPdLine, 113, 7)))
                                    .Fields("Speed").Value = CSng(Trim(Mid(checkPdLine, 126, 6)))
                                    ' MoveTimeVehMin must be set here because the per-vehicle and
                                    ' per-mile move times below are computed from it.
                                    .Fields("MoveTimeVehMin").Value = .Fields("MoveTimeVehHr").Value * 60

                                    ' The next "0SUBNETWORK" line carries queue and stop times in
                                    ' vehicle-minutes, occupancy, storage, phase failures and lane
                                    ' changes; the row is only saved once this line is found.
                                    Do Until EOF(100)
                                        checkPdLine = LineInput(100)
                                        If InStr(checkPdLine, "0SUBNETWORK") <> 0 Then
                                            .Fields("QueueTimeVehMin").Value = CSng(Trim(Mid(checkPdLine, 13, 8)))
                                            .Fields("QueueTimeVehHr").Value = .Fields("QueueTimeVehMin").Value / 60
                                            .Fields("StopTimeVehMin").Value = CSng(Trim(Mid(checkPdLine, 21, 8)))
                                            .Fields("StopTimeVehHr").Value = .Fields("StopTimeVehMin").Value / 60
                                            .Fields("AvgOccupancy").Value = CSng(Trim(Mid(checkPdLine, 29, 9)))
                                            .Fields("storage").Value = CSng(Trim(Mid(checkPdLine, 38, 9)))
                                            .Fields("PhaseFailure").Value = CSng(Trim(Mid(checkPdLine, 47, 9)))
                                            .Fields("LaneChanges").Value = CSng(Trim(Mid(checkPdLine, 131, 8)))
                                            ' Zero trips would divide by zero, so the per-vehicle
                                            ' values fall back to 0. Example: 600 move veh-min ×
                                            ' 60 / 200 trips = 180 sec/veh, which later becomes 3
                                            ' min/veh.
                                            If .Fields("Vehtrips").Value <> 0 Then
                                                .Fields("MoveTimeSecPVeh").Value = (.Fields("MoveTimeVehMin").Value * 60) / _
                                                                                 .Fields("vehtrips").Value


                                                .Fields("StopTimeMinPVeh").Value = .Fields("StopTimeVehMin").Value / .Fields("vehtrips").Value


                                                .Fields("QueueTimeMinPVeh").Value = .Fields("QueueTimeVehMin").Value / _
                                                                                   .Fields("vehtrips").Value
                                            Else
                                                .Fields("MoveTimeSecPVeh").Value = 0
                                                .Fields("StopTimeMinPVeh").Value = 0


                                                .Fields("QueueTimeMinPVeh").Value = 0
                                            End If

                                            ' Each per-mile value divides a vehicle total by
                                            ' VehMiles; multiplying a per-vehicle figure by trips
                                            ' restores that total, e.g. 0.5 min/veh × 200 trips /
                                            ' 400 miles = 0.25 min/mile. Zero miles gives 0
                                            ' instead of a division error.
                                            If .Fields("VehMiles").Value <> 0 Then
                                                .Fields("MoveTimeMinPMile").Value = .Fields("MoveTimeVehMin").Value / _
                                                                                  .Fields("VehMiles").Value
                                                .Fields("ControlDelayMinPMile").Value = (.Fields("ControlDelayMinPVeh").Value * _
                                                                                        .Fields("VehTrips").Value) / _
                                                                                        .Fields("VehMiles").Value
                                                .Fields("QueueDelayMinPMile").Value = (.Fields("QueueDelayMinPVeh").Value * _
                                                                                        .Fields("VehTrips").Value) / _
                                                                                        .Fields("VehMiles").Value
                                                .Fields("StopTimeMinPMile").Value = (.Fields("StopTimeMinPVeh").Value * _
                                                                                        .Fields("VehTrips").Value) / _
                                                                                        .Fields("VehMiles").Value
                                                .Fields("QueueTimeMinPMile").Value = (.Fields("QueueTimeMinPVeh").Value * _
                                                                                    .Fields("VehTrips").Value) / _
                                                                                    .Fields("VehMiles").Value
                                            Else
                                                .Fields("MoveTimeMinPMile").Value = 0
                                                .Fields("ControlDelayMinPMile").Value = 0
                                                .Fields("QueueDelayMinPMile").Value = 0
                                                .Fields("StopTimeMinPMile").Value = 0
                                                .Fields("QueueTimeMinPMile").Value = 0
                                            End If

                                            ' These conversions run after the zero-trip guard, so
                                            ' a row with no trips gets 0 here as well.
                                            .Fields("MoveTimeMinPVeh").Value = .Fields("MoveTimeSecPVeh").Value / 60
                                            .Fields("StopTimeSecPVeh").Value = .Fields("StopTimeMinPVeh").Value * 60
                                            .Fields("QueueTimeSecPVeh").Value = .Fields("QueueTimeMinPVeh").Value * 60
                                            ' Saves the row begun by AddNew.
                                            .Update(, 0)
                                            ' This and the Exit Do statements after it leave all
                                            ' the nested searches at once, so the next period's
                                            ' header search starts just past the second
                                            ' "0SUBNETWORK" line.
                                            Exit Do
                                        End If
                                    Loop
                                End With
                                Exit Do
                            End If
                        Loop
                        Exit Do
                    End If
                Loop
                ' Advances whether or not the period was found, keeping TP1 and rs in step.
                rs.MoveNext()
            Next	'tp = time period
            ' Closing file 100 frees the number for the next run's report.
            FileClose(100)

            'traffic progress bar
            frmCorOutMain.DefInstance.prgCaption.Text = "NetsimNetwork: " & Str(CShort((i / maxrunno) * 100)) & "% completed"
            ' The caption shows i as a share of maxrunno, e.g. run 3 of 12 gives 25%, and the bar
            ' is set to the same i.
            frmCorOutMain.DefInstance.prgBar1.Value = i
            frmCorOutMain.DefInstance.prgCaption.Refresh()
            frmCorOutMain.DefInstance.prgBar1.Refresh()

            i = i + 1
            ' Rewinds the interval rows so the next run starts again at the first period.
            rs.MoveFirst()
        Loop

        'close all open files
        FileClose(1)

        ' Both recordsets are closed only after every run has been read.
        rs.Close()
        rsNetsimNetwork.Close()
    End Sub
    ''' <summary>
    ''' Works like netsimNetwork but reads each period's "SPECIFIC NETSIM STATISTICS" section into
    ''' tblNetSpecificNetwork and uses only the first "0SUBNETWORK" line. Queue time, stop time,
    ''' occupancy, storage, phase failure and lane change fields are left unfilled, and only move
    ''' time and the delays get per-vehicle and per-mile values.
    ''' </summary>
    Sub netSpecificNetwork()

        'Copy network records to tblNetSpecificNetwork
        Dim varString, timePdLine, checkPdLine As String
        Dim tp, maxRunNo, RunNo, TP1 As Integer
        Dim rs, RsNet As DAO.Recordset


        ' Only distinct periods above 1 are read, so period 1 never gets a row here, and the
        ' header match uses no duration.
        rs = dbs.OpenRecordset("SELECT timeperiod from tblintervalinfo where timeperiod>1 group by timeperiod")


        ' With no such period, control jumps to the end before the output table or run list is
        ' opened, and nothing is written.
        If rs.EOF Then
            GoTo NoPeriods
        End If

        rs.MoveLast()
        ' MoveLast again makes RecordCount the full number of distinct periods.
        tp = rs.RecordCount


        rs.MoveFirst()

        RsNet = dbs.OpenRecordset("tblNetSpecificNetwork", DAO.RecordsetTypeEnum.dbOpenDynaset)

        FileOpen(1, inpFName, OpenMode.Input)

        'RunNo is written as RunId in tblNetSpecificNetwork
        RunNo = 1


        ' Bounds the progress bar just as maxrunno does in netsimNetwork, so the run list must not
        ' have more lines than this.
        maxRunNo = runNoDAO

        frmCorOutMain.DefInstance.prgCaption.Text = "NetSpecificNetwork:  0% completed"
        frmCorOutMain.DefInstance.prgBar1.Minimum = 0
        frmCorOutMain.DefInstance.prgBar1.Maximum = maxRunNo
        frmCorOutMain.DefInstance.prgCaption.Refresh()
        frmCorOutMain.DefInstance.prgBar1.Refresh()

        Do Until EOF(1)
            varString = LineInput(1)
            varString = Trim(varString)
            If varString = "" Then Continue Do
            'change filename
            varString = Left(varString, Len(varString) - 4)
            varString = varString & ".out"
            FileOpen(100, varString, OpenMode.Input)

            ' IntervalId here is the actual TimePeriod value, such as 2, 3 or 4, not the ordinal
            ' TP1 that netsimNetwork writes, so the two tables number intervals differently.
            For TP1 = 1 To tp
                If rs.Fields("TimePeriod").Value < 10 Then
                    ' The padding matches the report's two-character period number, e.g. period 5
                    ' gives "TIME PERIOD  5 SPECIFIC NETSIM STATISTICS".
                    timePdLine = "TIME PERIOD  " & Trim(Str(rs.Fields("TimePeriod").Value)) & " SPECIFIC NETSIM STATISTICS"
                Else
                    timePdLine = "TIME PERIOD " & Trim(Str(rs.Fields("TimePeriod").Value)) & " SPECIFIC NETSIM STATISTICS"
                End If
                Do Until EOF(100)
                    checkPdLine = LineInput(100)

                    If InStr(checkPdLine, timePdLine) <> 0 Then
                        Do Until EOF(100)
                            checkPdLine = LineInput(100)
                            ' Only the first "0SUBNETWORK" line after the header is read; column
                            ' positions and the derived formulas match netsimNetwork.
                            If InStr(checkPdLine, "0SUBNETWORK") <> 0 Then
                                With RsNet
                                    .AddNew()
                                    .Fields("RunId").Value = RunNo
                                    .Fields("IntervalId").Value = rs.Fields("TimePeriod").Value
                                    .Fields("VehMiles").Value = CSng(Trim(Mid(checkPdLine, 13, 8)))
                                    .Fields("VehTrips").Value = CSng(Trim(Mid(checkPdLine, 21, 6)))
                                    .Fields("MoveTimeVehHr").Value = CSng(Trim(Mid(checkPdLine, 27, 8)))
                                    .Fields("TotalTimeVehHr").Value = CSng(Trim(Mid(checkPdLine, 43, 8)))
                                    .Fields("TotalTimeMinPMile").Value = CSng(Trim(Mid(checkPdLine, 57, 8)))
                                    .Fields("TotalTimeMinPVeh").Value = CSng(Trim(Mid(checkPdLine, 73, 8)))
                                    .Fields("TotalTimeSecPVeh").Value = .Fields("TotalTimeMinPVeh").Value * 60
                                    .Fields("TotalTimeVehMin").Value = .Fields("TotalTimeVehHr").Value * 60
                                    .Fields("DelayTimeVehHr").Value = CSng(Trim(Mid(checkPdLine, 35, 8)))
                                    .Fields("DelayTimeMinPMile").Value = CSng(Trim(Mid(checkPdLine, 65, 8)))
                                    .Fields("DelayTimeMinPVeh").Value = CSng(Trim(Mid(checkPdLine, 81, 8)))
                                    .Fields("DelayTimeSecPVeh").Value = .Fields("DelayTimeMinPVeh").Value * 60
                                    .Fields("DelayTimeVehMin").Value = .Fields("DelayTimeVehHr").Value * 60
                                    .Fields("ControlDelayMinPVeh").Value = CSng(Trim(Mid(checkPdLine, 89, 8)))
                                    .Fields("ControlDelaySecPVeh").Value = .Fields("ControlDelayMinPVeh").Value * 60
                                    .Fields("ControlDelayVehHr").Value = (.Fields("ControlDelaySecPVeh").Value * _
                                                                      .Fields("VehTrips").Value) / 3600
                                    .Fields("ControlDelayVehMin").Value = .Fields("ControlDelayVehHr").Value * 60
                                    .Fields("QueueDelayMinPVeh").Value = CSng(Trim(Mid(checkPdLine, 97, 8)))
                                    .Fields("QueueDelayVehMin").Value = .Fields("QueueDelayMinPVeh").Value * _
                                                                         .Fields("Vehtrips").Value
                                    .Fields("QueueDelayVehHr").Value = .Fields("QueueDelayVehMin").Value / 60
                                    .Fields("QueueDelaySecPVeh").Value = .Fields("QueueDelayMinPVeh").Value * 60
                                    .Fields("Stopspct").Value = CSng(Trim(Mid(checkPdLine, 113, 7)))
                                    .Fields("Speed").Value = CSng(Trim(Mid(checkPdLine, 126, 6)))
                                    .Fields("MoveTimeVehMin").Value = .Fields("MoveTimeVehHr").Value * 60

                                    ' Move time is the only per-vehicle value derived here; zero
                                    ' trips gives 0.
                                    If .Fields("Vehtrips").Value <> 0 Then
                                        .Fields("MoveTimeSecPVeh").Value = (.Fields("MoveTimeVehMin").Value * 60) / _
                                                                         .Fields("vehtrips").Value
                                    Else
                                        .Fields("MoveTimeSecPVeh").Value = 0
                                    End If

                                    ' Zero miles gives 0 for all three per-mile values instead of
                                    ' a division error.
                                    If .Fields("VehMiles").Value <> 0 Then
                                        .Fields("MoveTimeMinPMile").Value = .Fields("MoveTimeVehMin").Value / _
                                                                          .Fields("VehMiles").Value
                                        .Fields("ControlDelayMinPMile").Value = (.Fields("ControlDelayMinPVeh").Value * _
                                                                                .Fields("VehTrips").Value) / _
                                                                                .Fields("VehMiles").Value
                                        .Fields("QueueDelayMinPMile").Value = (.Fields("QueueDelayMinPVeh").Value * _
                                                                                    .Fields("VehTrips").Value) / _
                                                                                    .Fields("VehMiles").Value
                                    Else
                                        .Fields("MoveTimeMinPMile").Value = 0
                                        .Fields("ControlDelayMinPMile").Value = 0
                                        .Fields("QueueDelayMinPMile").Value = 0
                                    End If
                                    .Fields("MoveTimeMinPVeh").Value = .Fields("MoveTimeSecPVeh").Value / 60

                                    .Update(, 0)
                                End With
                                ' Leaves both loops; the next period's search continues forward
                                ' from here, so the report must list periods in the same order as
                                ' rs.
                                Exit Do
                            End If
                        Loop
                        Exit Do
                    End If
                Loop
                ' Advances whether or not the header was found.
                rs.MoveNext()
            Next


            FileClose(100)

            'traffic progress bar
            frmCorOutMain.DefInstance.prgCaption.Text = "NetSpecificNetwork: " & Str(CInt((RunNo / maxRunNo) * 100)) & "% completed"
            ' Same progress scheme as netsimNetwork, e.g. run 3 of 12 gives 25%.
            frmCorOutMain.DefInstance.prgBar1.Value = RunNo
            frmCorOutMain.DefInstance.prgCaption.Refresh()
            frmCorOutMain.DefInstance.prgBar1.Refresh()
            'columns increment by one after each run
            RunNo = RunNo + 1
            ' Rewinds the period rows for the next run.
            rs.MoveFirst()
        Loop

        'close the rptFile
        FileClose(1)

        rs.Close()
        RsNet.Close()
        ' Ends the normal path here; NoPeriods only marks the end of the sub for the no-period
        ' case.
        Exit Sub

NoPeriods:
    End Sub
End Module
