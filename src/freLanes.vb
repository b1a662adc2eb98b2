Option Strict Off
Option Explicit On
Module freLanes
	
    ''' <summary>
    ''' Each line of the input file names one run, and that run's rows get its number as RunId. For each run
    ''' the matching .out file is scanned once, front to back, for every row of tblIntervalInfo, and
    ''' each lane row found is added to tblFreLane.
    ''' </summary>
    Sub freLane()

        Dim inFLine As String
		
		'fre lane
        Dim IntervalNo As Integer
        Dim curLine As String
        Dim runId As Integer
        Dim sHour, sMin As Integer

        Dim rsIntervalInfo As DAO.Recordset
        Dim rsFreLane As DAO.Recordset
		
		'fre lane
		
        rsIntervalInfo = dbUtil.dbs.OpenRecordset("Select * from tblIntervalInfo")
        ' Moving to the last record makes DAO's RecordCount include every interval row. It also
        ' means tblIntervalInfo must hold at least one row.
        rsIntervalInfo.MoveLast()
        Dim numIntervals As Integer = rsIntervalInfo.RecordCount()
        ' move back to first record
        rsIntervalInfo.MoveFirst()

        rsFreLane = dbUtil.dbs.OpenRecordset("tblFreLane", DAO.RecordsetTypeEnum.dbOpenDynaset)

        ' File number 1 holds the list of runs. File number 100, opened below, holds the output of
        ' the current run.
        FileOpen(1, inpFName, OpenMode.Input, OpenAccess.Default, OpenShare.Default) ' Open file for input
        runId = 1

        ' This value is the progress bar's maximum and the divisor for the percent shown after
        ' each run.
        Dim totalRuns As Integer = runNoDAO()

        With frmCorOutMain.DefInstance
            .prgCaption.Text = "FreLane:  0% completed"
            .prgBar1.Minimum = 0
            .prgBar1.Maximum = totalRuns
            .prgCaption.Refresh()
            .prgBar1.Refresh()
        End With

        Do While Not EOF(1) ' Loop until end of file

            inFLine = LineInput(1)
            inFLine = Trim(inFLine)
            If inFLine = "" Then Continue Do
            ' The last four characters of the listed name are replaced by ".out", so "run1.trf" is
            ' opened as "run1.out". Each line must therefore be at least four characters long.
            inFLine = Left(inFLine, Len(inFLine) - 4)
            inFLine = inFLine & ".out"
            FileOpen(100, inFLine, OpenMode.Input, OpenAccess.Default, OpenShare.Default) ' Open file for input

            For IntervalNo = 1 To numIntervals

                ' Every interval starts again from the simulation start time. getDurationTime is
                ' given the interval's Duration together with sHour and sMin, and the values it
                ' leaves are what the statistics header is matched against.
                sHour = actualSimStartTimeHour
                sMin = actualSimStartTimeMin
                getDurationTime(rsIntervalInfo.Fields("Duration").Value, sHour, sMin)

                ' File 100 is never rewound between intervals. The intervals must therefore appear
                ' in the file in the same order as the rows of tblIntervalInfo, or later intervals
                ' find nothing.
                Do While Not EOF(100)
                    curLine = LineInput(100)
                    ' InStr turns the integer hour and minute into text and looks for them
                    ' anywhere in the header line. With sHour 8 and sMin 15, any cumulative header
                    ' containing both "8" and "15" matches.
                    If InStr(curLine, "CUMULATIVE FRESIM STATISTICS") <> 0 And InStr(curLine, sHour) <> 0 And InStr(curLine, sMin) <> 0 Then

                        Do While Not EOF(100)
                            curLine = LineInput(100)
                            ' If the network-wide averages appear before a lane table, the block
                            ' is given up and the interval stores no rows.
                            If InStr(curLine, "LINK STATISTICS BY LANE") <> 0 Then
                                frmCorOutMain.DefInstance.Refresh()
                                Do While Not EOF(100)
                                    curLine = LineInput(100)

                                    ' Lane rows start with "(" in the first column and use fixed
                                    ' columns. The from node is in columns 2-5, the to node in
                                    ' 7-10, the lane in 12-16 and the lane type in 17-22.
                                    If InStr(curLine, "(") = 1 Then
                                        ' Rows whose from-node field begins with "8" are not
                                        ' stored.
                                        If Mid(curLine, 2, 1) <> "8" Then
                                            With rsFreLane
                                                .AddNew()

                                                .Fields("fromNode").Value = CInt(Trim(Mid(curLine, 2, 4)))
                                                .Fields("toNode").Value = CInt(Trim(Mid(curLine, 7, 4)))
                                                .Fields("RunId").Value = runId
                                                .Fields("IntervalId").Value = IntervalNo

                                                .Fields("Lane").Value = CByte(Trim(Mid(curLine, 12, 5)))
                                                .Fields("LaneType").Value = Trim(Mid(curLine, 17, 6))
                                                ' The lane code comes from tblfresimlaneinfo for
                                                ' this link. The parsed lane is tested against
                                                ' laneid3, then laneid2, then laneid1, and 0 is
                                                ' returned if none match. For example, lane 2 with
                                                ' laneid1=2 and laneid2=5 yields lanetype1. Only the
                                                ' first returned row is read, so a row for the link
                                                ' must exist.
                                                Dim rsLaneCode As DAO.Recordset = dbs.OpenRecordset("SELECT iif(laneid3=" & CInt(Trim(Mid(curLine, 12, 5))) & ",lanetype3,iif(laneid2=" & CInt(Trim(Mid(curLine, 12, 5))) & ",lanetype2,iif(laneid1=" & CInt(Trim(Mid(curLine, 12, 5))) & ",lanetype1,0))) AS lanecode FROM(tblfresimlaneinfo)WHERE fromnode=" & CInt(Trim(Mid(curLine, 2, 4))) & " and tonode=" & CInt(Trim(Mid(curLine, 7, 4))))
                                                .Fields("LaneCode").Value = rsLaneCode.Fields("LaneCode").Value

                                                rsLaneCode.Close()

                                                ' Blank or non-numeric volume fields are stored as
                                                ' 0. CurrCont and the time and speed fields are
                                                ' converted without this check, so they must always
                                                ' be numeric.
                                                If IsNumeric(Trim(Mid(curLine, 23, 8))) = True Then
                                                    .Fields("VehIn").Value = CShort(Trim(Mid(curLine, 23, 8)))
                                                Else
                                                    .Fields("VehIn").Value = 0
                                                End If
                                                If IsNumeric(Trim(Mid(curLine, 31, 6))) = True Then
                                                    .Fields("VehOut").Value = CShort(Trim(Mid(curLine, 31, 6)))
                                                Else
                                                    .Fields("VehOut").Value = 0
                                                End If

                                                .Fields("CurrCont").Value = CShort(Trim(Mid(curLine, 37, 6)))

                                                If IsNumeric(Trim(Mid(curLine, 43, 8))) = True Then
                                                    .Fields("VolVehPerHr").Value = CSng(Trim(Mid(curLine, 43, 8)))
                                                Else
                                                    .Fields("VolVehPerHr").Value = 0
                                                End If

                                                If IsNumeric(Trim(Mid(curLine, 51, 10))) = True Then
                                                    .Fields("VolViolators").Value = CSng(Trim(Mid(curLine, 51, 10)))
                                                Else
                                                    .Fields("VolViolators").Value = 0
                                                End If

                                                ' The timing columns are ordered total, move, delay:
                                                ' per vehicle in 61-81, then per person in 82-102.
                                                ' Each minute field is its seconds field divided by
                                                ' 60, so 90 s becomes 1.5.
                                                .Fields("MoveTimeSecPVeh").Value = CSng(Trim(Mid(curLine, 68, 7)))
                                                .Fields("MoveTimeMinPVeh").Value = (.Fields("MoveTimeSecPVeh").Value) / 60
                                                .Fields("MoveTimeSecPPerson").Value = CSng(Trim(Mid(curLine, 89, 7)))
                                                .Fields("MoveTimeMinPPerson").Value = (.Fields("MoveTimeSecPPerson").Value) / 60

                                                .Fields("DelayTimeSecPVeh").Value = CSng(Trim(Mid(curLine, 75, 7)))
                                                .Fields("DelayTimeMinPVeh").Value = (.Fields("DelayTimeSecPVeh").Value) / 60
                                                .Fields("DelayTimeSecPPerson").Value = CSng(Trim(Mid(curLine, 96, 7)))
                                                .Fields("DelayTimeMinPPerson").Value = (.Fields("DelayTimeSecPPerson").Value) / 60

                                                .Fields("TotalTimeSecPVeh").Value = CSng(Trim(Mid(curLine, 61, 7)))
                                                .Fields("TotalTimeMinPVeh").Value = (.Fields("TotalTimeSecPVeh").Value) / 60
                                                .Fields("TotalTimeSecPPerson").Value = CSng(Trim(Mid(curLine, 82, 7)))
                                                .Fields("TotalTimeMinPPerson").Value = (.Fields("TotalTimeSecPPerson").Value) / 60

                                                ' Speed comes from the widest field, columns
                                                ' 103-111.
                                                .Fields("Speed").Value = CSng(Trim(Mid(curLine, 103, 9)))
                                                .Update()
                                            End With
                                        End If
                                    ElseIf InStr(curLine, "FRESIM CUMULATIVE VALUES OF FUEL CONSUMPTION") <> 0 Or InStr(curLine, "NETWORK-WIDE AVERAGE STATISTICS") <> 0 Then
                                        ' The fuel-consumption or network-wide section ends the
                                        ' lane table.
                                        Exit Do
                                    End If
                                Loop
                                Exit Do
                            ElseIf InStr(curLine, "NETWORK-WIDE AVERAGE STATISTICS") <> 0 Then
                                Exit Do
                            End If
                        Loop
                        ' Leaving all the scans here keeps the file position, so the next interval
                        ' searches onward from this point.
                        Exit Do
                    End If
                Loop

                rsIntervalInfo.MoveNext()

            Next IntervalNo
            FileClose(100)

            'Display load progress
            With frmCorOutMain.DefInstance
                ' Progress is runId out of totalRuns. With runId 3 and totalRuns 4 the caption shows 75%.
                .prgCaption.Text = "FreLane: " & Str(CShort((runId / totalRuns) * 100)) & "% completed"
                .prgBar1.Value = runId
                .prgCaption.Refresh()
                .prgBar1.Refresh()
            End With

            runId = runId + 1 'Increase the RunId number
            ' The interval cursor is reset so the next run's file is read against the same
            ' intervals from the first one.
            rsIntervalInfo.MoveFirst() 'move back to first record

        Loop

        FileClose(1)

        rsIntervalInfo.Close()
        rsFreLane.Close()

    End Sub
End Module
