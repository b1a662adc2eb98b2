Option Strict Off
Option Explicit On 
Module Networks
	
	''' <summary>
	''' Makes one pass over the list file named by inpFName and, for every run in it, one pass over
	''' that run's output file, adding one tblNetwork record per interval that has a network-wide
	''' statistics block. Runs are numbered by their position in the list, starting at 1.
	''' </summary>
	Sub network()
        
        Dim rsIntervalInfo As DAO.Recordset
        Dim rsNetwork As DAO.Recordset

        Dim strInput As String
        Dim lineStyle As String
        Dim strDuration As String
        Dim startHour As Integer
        Dim startMin As Integer
        Dim numIntervals As Integer
        Dim i As Integer
        Dim currRun As Integer
        Dim totalRuns As Integer
        '-------------------------------------------------------
        '  open interval table for each time period and get the
        '  number of time intervals
        '-------------------------------------------------------

        rsIntervalInfo = dbs.OpenRecordset("Select * from tblIntervalInfo")
        ' A DAO RecordCount counts only the records visited so far, so moving to the last record
        ' first makes it return the full number of intervals.
        rsIntervalInfo.MoveLast()
        numIntervals = rsIntervalInfo.RecordCount

        'make sure you have pointer at beginning of this recordset
        rsIntervalInfo.MoveFirst()

        'open just once not once for each time interval
        rsNetwork = dbs.OpenRecordset("tblNetwork", DAO.RecordsetTypeEnum.dbOpenDynaset)

        '-----------------------------------------------------------------------------
        '  open first frefile in the reportfile(lst) and read its first line
        '-----------------------------------------------------------------------------

        FileOpen(1, inpFName, OpenMode.Input)

        currRun = 1
        ' totalRuns only sets the progress bar range and percentage; the loop below ends at the
        ' end of the list file, not at this count.
        totalRuns = runNoDAO()

        'set initial progress bar values
        frmCorOutMain.DefInstance.prgCaption.Text = "Network:  0% completed"
        frmCorOutMain.DefInstance.prgBar1.Minimum = 0
        frmCorOutMain.DefInstance.prgBar1.Maximum = totalRuns
        frmCorOutMain.DefInstance.prgCaption.Refresh()
        frmCorOutMain.DefInstance.prgBar1.Refresh()

        ' Each line of the list file names one run's report file, and the matching output file is
        ' read in full before the next line is taken.
        Do While Not EOF(1)
            'read line out of report file
            strInput = LineInput(1)

            'remove any leading blanks
            strInput = Trim(strInput)
            If strInput = "" Then Continue Do

            'remove the reportfile extension of "lst" and put the "out" extension
            strInput = Left(strInput, Len(strInput) - 4) + ".out"

            '---------------------------------------------------------
            '   open current freeway out file and read 1st line
            '-------------------------------------------------------
            FileOpen(100, strInput, OpenMode.Input)

            ' The output file is read forward only and is never rewound, so each interval's search
            ' starts where the previous interval stopped. Intervals must therefore appear in the
            ' file in the same order as the tblIntervalInfo records.
            For i = 1 To numIntervals

                ' Str puts a leading space before a positive number, so Trim is needed for the
                ' text to match inside the output line.
                strDuration = Trim(Str(rsIntervalInfo.Fields("Duration").Value))

                'build the line style (lineStyle) to find in freeway outfile
                If rsIntervalInfo.Fields("TimePeriod").Value < 10 Then
                    ' Single-digit periods get two spaces so the number sits in a two-character
                    ' field. For example, period 5 gives "TIME PERIOD  5" and period 12 gives
                    ' "TIME PERIOD 12".
                    lineStyle = "TIME PERIOD  " & Trim(Str(rsIntervalInfo.Fields("TimePeriod").Value))
                Else
                    lineStyle = "TIME PERIOD " & Trim(Str(rsIntervalInfo.Fields("TimePeriod").Value))
                End If

                startHour = actualSimStartTimeHour : startMin = actualSimStartTimeMin
                ' The cumulative-statistics test below uses whatever values startHour and startMin
                ' hold after this call.
                getDurationTime(rsIntervalInfo.Fields("Duration").Value, startHour, startMin)

                'read line out of network file until you see the cumulative statistics idicator
                Do While Not EOF(100)
                    ' This loop stops at the first line that matches either this interval's period
                    ' header or its cumulative header with the start hour and minute.
                    strInput = LineInput(100)

                    'if found the statistics for this time interval follow
                    If InStr(strInput, strDuration) <> 0 And InStr(strInput, lineStyle) <> 0 Then
                        Exit Do
                    End If

                    If InStr(strInput, "CUMULATIVE FRESIM STATISTICS") <> 0 AndAlso InStr(strInput, startHour.ToString) <> 0 AndAlso InStr(strInput, startMin.ToString) <> 0 Then
                        Exit Do
                    End If
                Loop

                'read line out of network file until you see the network-wide average statistics
                Do While Not EOF(100)
                    strInput = LineInput(100)

                    'if found the network-wide stats for a specific time interval follow
                    If InStr(strInput, "NETWORK-WIDE AVERAGE STATISTICS") <> 0 Then
                        ' Repaints the main form so it keeps drawing during the long file scan.
                        frmCorOutMain.DefInstance.Refresh()
                        Exit Do
                    End If
                Loop

                'read the network-wide statistics until you see the statistics for script processing
                Do While Not EOF(100)
                    ' Lines are read until the script-processing marker, and only the two marked
                    ' lines are used. The fields are taken from fixed, 1-based column positions;
                    ' for example, Mid(strInput, 23, 11) reads characters 23 through 33.
                    strInput = LineInput(100)

                    'if found the network-wide stats for this time interval are done
                    If InStr(strInput, "NETWORK-WIDE STATISTICS FOR SCRIPT PROCESSING") <> 0 Then

                        Exit Do

                    End If

                    'if found this is where you get the information you want
                    If InStr(strInput, "TOTAL VEHICLE- MILE") <> 0 Then
                        With rsNetwork
                            ' The new record is opened here but saved only at the "AVERAGE SPEED"
                            ' line, so both lines must appear, in this order, within one block.
                            .AddNew()
                            rsNetwork.Fields("RunId").Value = currRun
                            rsNetwork.Fields("IntervalId").Value = i
                            rsNetwork.Fields("TotalVehMile").Value = CSng(Trim(Mid(strInput, 23, 11)))
                            rsNetwork.Fields("MoveTimeVehHr").Value = CSng(Trim(Mid(strInput, 69, 9)))
                            ' The minute fields are derived from the hour fields. For example, 2.5
                            ' vehicle-hours is stored as 150 minutes.
                            rsNetwork.Fields("MoveTimeVehMin").Value = rsNetwork.Fields("MoveTimeVehHr").Value * 60
                            rsNetwork.Fields("DelayTimeVehHr").Value = CSng(Trim(Mid(strInput, 93, 9)))
                            rsNetwork.Fields("DelayTimeVehMin").Value = rsNetwork.Fields("DelayTimeVehHr").Value * 60
                            rsNetwork.Fields("TotalTimeVehHr").Value = CSng(Trim(Mid(strInput, 117, 9)))
                            rsNetwork.Fields("TotalTimeVehMin").Value = rsNetwork.Fields("TotalTimeVehHr").Value * 60

                        End With

                    End If

                    If InStr(strInput, "AVERAGE SPEED") <> 0 Then
                        With rsNetwork
                            rsNetwork.Fields("AvgSpeed").Value = CSng(Trim(Mid(strInput, 23, 11)))
                            rsNetwork.Fields("MovePerTotal").Value = CSng(Trim(Mid(strInput, 51, 5)))
                            rsNetwork.Fields("DelayTimeMinPMile").Value = CSng(Trim(Mid(strInput, 93, 9)))
                            rsNetwork.Fields("TotalTimeMinPMile").Value = CSng(Trim(Mid(strInput, 117, 9)))
                            ' The record is committed only at this point, so its RunId and
                            ' IntervalId come from the counters that were current at the
                            ' vehicle-mile line.
                            rsNetwork.Update()

                        End With

                    End If

                Loop

                ' Moves the interval recordset forward in step with i, so Duration and TimePeriod
                ' always belong to interval i.
                rsIntervalInfo.MoveNext()
            Next i


            ' Closing the file frees file number 100 so the next run's output file can be opened
            ' under the same number.
            FileClose(100)

            '------------------------------------------
            ' frmCorOutMain update
            '------------------------------------------
            frmCorOutMain.DefInstance.prgCaption.Text = "Network: " & Str(CShort(CDbl(currRun) / totalRuns * 100)) & "% completed"
            ' The bar moves by one step per finished run. With 4 runs, the caption reads 75% once
            ' run 3 is done.
            frmCorOutMain.DefInstance.prgBar1.Value = currRun
            frmCorOutMain.DefInstance.prgCaption.Refresh()
            frmCorOutMain.DefInstance.prgBar1.Refresh()
            '------------------------------------------


            '---------------------------------------------------------------------------
            '   increment run id and move rs to the start of the tblIntervalInfo table
            '---------------------------------------------------------------------------
            currRun = currRun + 1
            ' Rewinds the interval table so the next run matches intervals from the first one
            ' again.
            rsIntervalInfo.MoveFirst()

        Loop
        ' The list file is closed only after every run has been processed.
        FileClose(1)


        'clean up
        rsIntervalInfo.Close()
        rsNetwork.Close()

    End Sub
End Module
