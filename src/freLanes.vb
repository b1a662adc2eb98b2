Option Strict Off
Option Explicit On
Module freLanes
	
    ''' <summary>
    ''' Each line of the input file names one run, and that run's rows get RunId tNo. For each run
    ''' the matching .out file is scanned once, front to back, for every row of tblIntervalInfo, and
    ''' each lane row found is added to tblFreLane.
    ''' </summary>
    Sub freLane()

        Dim s, s1 As String
		
		'fre lane
        Dim IntervalNo As Integer
        Dim tstr As String
        Dim tNo As Integer
        Dim uStr As String
        Dim sHour, sMin As Integer

        Dim j As DAO.Recordset
        Dim k As DAO.Recordset
		
		'fre lane
		
        j = dbUtil.dbs.OpenRecordset("Select * from tblIntervalInfo")
        ' Moving to the last record makes DAO's RecordCount include every interval row. It also
        ' means tblIntervalInfo must hold at least one row.
        j.MoveLast()
        Dim jCount As Integer = j.RecordCount()
        ' move back to first record
        j.MoveFirst()

        k = dbUtil.dbs.OpenRecordset("tblFreLane", DAO.RecordsetTypeEnum.dbOpenDynaset)

        ' File number 1 holds the list of runs. File number 100, opened below, holds the output of
        ' the current run.
        FileOpen(1, inpFName, OpenMode.Input, OpenAccess.Default, OpenShare.Default) ' Open file for input
        tNo = 1

        ' This value is the progress bar's maximum and the divisor for the percent shown after
        ' each run.
        Dim runID As Integer = runNoDAO()

        With frmCorOutMain.DefInstance
            .prgCaption.Text = "FreLane:  0% completed"
            .prgBar1.Minimum = 0
            .prgBar1.Maximum = runID
            .prgCaption.Refresh()
            .prgBar1.Refresh()
        End With

        Do While Not EOF(1) ' Loop until end of file

            s1 = LineInput(1)
            s1 = Trim(s1)
            If s1 = "" Then Continue Do
            ' The last four characters of the listed name are replaced by ".out", so "run1.trf" is
            ' opened as "run1.out". Each line must therefore be at least four characters long.
            s1 = Left(s1, Len(s1) - 4)
            s1 = s1 & ".out"
            FileOpen(100, s1, OpenMode.Input, OpenAccess.Default, OpenShare.Default) ' Open file for input

            For IntervalNo = 1 To jCount

                ' Every interval starts again from the simulation start time. getDurationTime is
                ' given the interval's Duration together with sHour and sMin, and the values it
                ' leaves are what the statistics header is matched against.
                sHour = acutalSimStartTimeHour
                sMin = acutalSimStartTimeMin
                getDurationTime(j.Fields("Duration").Value, sHour, sMin)

                ' File 100 is never rewound between intervals. The intervals must therefore appear
                ' in the file in the same order as the rows of tblIntervalInfo, or later intervals
                ' find nothing.
                Do While Not EOF(100)
                    tstr = LineInput(100)
                    ' InStr turns the integer hour and minute into text and looks for them
                    ' anywhere in the header line. With sHour 8 and sMin 15, any cumulative header
                    ' containing both "8" and "15" matches.
                    If InStr(tstr, "CUMULATIVE FRESIM STATISTICS") <> 0 And InStr(tstr, sHour) <> 0 And InStr(tstr, sMin) <> 0 Then

                        Do While Not EOF(100)
                            tstr = LineInput(100)
                            ' If the network-wide averages appear before a lane table, the block
                            ' is given up and the interval stores no rows.
                            If InStr(tstr, "LINK STATISTICS BY LANE") <> 0 Then
                                frmCorOutMain.DefInstance.Refresh()
                                Do While Not EOF(100)
                                    tstr = LineInput(100)

                                    ' Lane rows start with "(" in the first column and use fixed
                                    ' columns. The from node is in columns 2-5, the to node in
                                    ' 7-10, the lane in 12-16 and the lane type in 17-22.
                                    If InStr(tstr, "(") = 1 Then
                                        ' Rows whose from-node field begins with "8" are not
                                        ' stored.
                                        If Mid(tstr, 2, 1) <> "8" Then
                                            With k
                                                .AddNew()

                                                .Fields("fromNode").Value = CInt(Trim(Mid(tstr, 2, 4)))
                                                .Fields("toNode").Value = CInt(Trim(Mid(tstr, 7, 4)))
                                                .Fields("RunId").Value = tNo
                                                .Fields("IntervalId").Value = IntervalNo

                                                .Fields("Lane").Value = CByte(Trim(Mid(tstr, 12, 5)))
                                                .Fields("LaneType").Value = Trim(Mid(tstr, 17, 6))
                                                ' The lane code comes from tblfresimlaneinfo for
                                                ' this link. The parsed lane is tested against
                                                ' laneid3, then laneid2, then laneid1, and 0 is
                                                ' returned if none match. For example, lane 2 with
                                                ' laneid1=2 and laneid2=5 yields lanetype1. Only the
                                                ' first returned row is read, so a row for the link
                                                ' must exist.
                                                Dim q As DAO.Recordset = dbs.OpenRecordset("SELECT iif(laneid3=" & CInt(Trim(Mid(tstr, 12, 5))) & ",lanetype3,iif(laneid2=" & CInt(Trim(Mid(tstr, 12, 5))) & ",lanetype2,iif(laneid1=" & CInt(Trim(Mid(tstr, 12, 5))) & ",lanetype1,0))) AS lanecode FROM(tblfresimlaneinfo)WHERE fromnode=" & CInt(Trim(Mid(tstr, 2, 4))) & " and tonode=" & CInt(Trim(Mid(tstr, 7, 4))))
                                                .Fields("LaneCode").Value = q.Fields("LaneCode").Value

                                                q.Close()

                                                ' Blank or non-numeric volume fields are stored as
                                                ' 0. CurrCont and the time and speed fields are
                                                ' converted without this check, so they must always
                                                ' be numeric.
                                                If IsNumeric(Trim(Mid(tstr, 23, 8))) = True Then
                                                    .Fields("VehIn").Value = CShort(Trim(Mid(tstr, 23, 8)))
                                                Else
                                                    .Fields("VehIn").Value = 0
                                                End If
                                                If IsNumeric(Trim(Mid(tstr, 31, 6))) = True Then
                                                    .Fields("VehOut").Value = CShort(Trim(Mid(tstr, 31, 6)))
                                                Else
                                                    .Fields("VehOut").Value = 0
                                                End If

                                                .Fields("CurrCont").Value = CShort(Trim(Mid(tstr, 37, 6)))

                                                If IsNumeric(Trim(Mid(tstr, 43, 8))) = True Then
                                                    .Fields("VolVehPerHr").Value = CSng(Trim(Mid(tstr, 43, 8)))
                                                Else
                                                    .Fields("VolVehPerHr").Value = 0
                                                End If

                                                If IsNumeric(Trim(Mid(tstr, 51, 10))) = True Then
                                                    .Fields("VolViolators").Value = CSng(Trim(Mid(tstr, 51, 10)))
                                                Else
                                                    .Fields("VolViolators").Value = 0
                                                End If

                                                ' The timing columns are ordered total, move, delay:
                                                ' per vehicle in 61-81, then per person in 82-102.
                                                ' Each minute field is its seconds field divided by
                                                ' 60, so 90 s becomes 1.5.
                                                .Fields("MoveTimeSecPVeh").Value = CSng(Trim(Mid(tstr, 68, 7)))
                                                .Fields("MoveTimeMinPVeh").Value = (.Fields("MoveTimeSecPVeh").Value) / 60
                                                .Fields("MoveTimeSecPPerson").Value = CSng(Trim(Mid(tstr, 89, 7)))
                                                .Fields("MoveTimeMinPPerson").Value = (.Fields("MoveTimeSecPPerson").Value) / 60

                                                .Fields("DelayTimeSecPVeh").Value = CSng(Trim(Mid(tstr, 75, 7)))
                                                .Fields("DelayTimeMinPVeh").Value = (.Fields("DelayTimeSecPVeh").Value) / 60
                                                .Fields("DelayTimeSecPPerson").Value = CSng(Trim(Mid(tstr, 96, 7)))
                                                .Fields("DelayTimeMinPPerson").Value = (.Fields("DelayTimeSecPPerson").Value) / 60

                                                .Fields("TotalTimeSecPVeh").Value = CSng(Trim(Mid(tstr, 61, 7)))
                                                .Fields("TotalTimeMinPVeh").Value = (.Fields("TotalTimeSecPVeh").Value) / 60
                                                .Fields("TotalTimeSecPPerson").Value = CSng(Trim(Mid(tstr, 82, 7)))
                                                .Fields("TotalTimeMinPPerson").Value = (.Fields("TotalTimeSecPPerson").Value) / 60

                                                ' Speed comes from the widest field, columns
                                                ' 103-111.
                                                .Fields("Speed").Value = CSng(Trim(Mid(tstr, 103, 9)))
                                                .Update()
                                            End With
                                        End If
                                    ElseIf InStr(tstr, "FRESIM CUMULATIVE VALUES OF FUEL CONSUMPTION") <> 0 Or InStr(tstr, "NETWORK-WIDE AVERAGE STATISTICS") <> 0 Then
                                        ' The fuel-consumption or network-wide section ends the
                                        ' lane table.
                                        Exit Do
                                    End If
                                Loop
                                Exit Do
                            ElseIf InStr(tstr, "NETWORK-WIDE AVERAGE STATISTICS") <> 0 Then
                                Exit Do
                            End If
                        Loop
                        ' Leaving all the scans here keeps the file position, so the next interval
                        ' searches onward from this point.
                        Exit Do
                    End If
                Loop

                j.MoveNext()

            Next IntervalNo
            FileClose(100)

            'Display load progress
            With frmCorOutMain.DefInstance
                ' Progress is tNo out of runID. With tNo 3 and runID 4 the caption shows 75%.
                .prgCaption.Text = "FreLane: " & Str(CShort((tNo / runID) * 100)) & "% completed"
                .prgBar1.Value = tNo
                .prgCaption.Refresh()
                .prgBar1.Refresh()
            End With

            tNo = tNo + 1 'Increase the RunId number
            ' The interval cursor is reset so the next run's file is read against the same
            ' intervals from the first one.
            j.MoveFirst() 'move back to first record

        Loop

        FileClose(1)

        j.Close()
        k.Close()

    End Sub
End Module
