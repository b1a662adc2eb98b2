Option Strict Off
Option Explicit On
''' <summary>
''' Appends one tblNetSection row per road section for every run file listed in inpFName and every
''' interval in tblIntervalInfo, taken from the section table of that run's .out report. The
''' position of a file in the list becomes RunId, and the loop counter over interval rows becomes
''' IntervalId. Each report is read forward only, so intervals must appear in it in the same order
''' as the tblIntervalInfo rows. Progress on frmCorOutMain advances once per run file and is scaled
''' by runNoDAO.
''' </summary>
Module netSections
	
    Public Sub netSection()
		
		Dim inFLine, intervalLine, durationLine As String
		Dim curLine As String
		Dim intervalId As Integer
		Dim iRun, numIntervals As Integer
		Dim rsIntervalInfo As DAO.Recordset
		Dim netSectionRst As DAO.Recordset
		Dim maxTotalRuns As Integer
		
		'open a recordset of the interval info
		rsIntervalInfo = dbs.OpenRecordset("Select * from tblIntervalInfo")
		' MoveLast makes DAO count every row, so RecordCount gives the number of intervals to look
		' for in each report, and MoveFirst then rewinds to the first one.
		rsIntervalInfo.MoveLast()
		numIntervals = rsIntervalInfo.RecordCount
		rsIntervalInfo.MoveFirst()
		
		'get the net section records
		netSectionRst = dbs.OpenRecordset("tblNetSection", DAO.RecordsetTypeEnum.dbOpenDynaset)
		
		'open the input file
		FileOpen(1, inpFName, OpenMode.Input)
		
		'set iRun to 1
		iRun = 1
		
		maxTotalRuns = runNoDAO()
		
		frmCorOutMain.DefInstance.prgCaption.Text = "NetSection:  0% completed"
		frmCorOutMain.DefInstance.prgBar1.Minimum = 0
		frmCorOutMain.DefInstance.prgBar1.Maximum = maxTotalRuns
		frmCorOutMain.DefInstance.prgCaption.Refresh()
		frmCorOutMain.DefInstance.prgBar1.Refresh()
		
		' Loop through all files in input file...
		Do Until EOF(1)
			'read the input file
			inFLine = LineInput(1)
			
			'get the file name
			inFLine = Trim(inFLine)
			If inFLine = "" Then Continue Do
			' Replaces the last four characters with .out, so a listed name such as case1.inp
			' opens case1.out.
			inFLine = Left(inFLine, Len(inFLine) - 4)
			inFLine = inFLine & ".out"
			
			'open the output file
			FileOpen(100, inFLine, OpenMode.Input)
			
			'loop through all the intervals
			For intervalId = 1 To numIntervals
				
				'get the run template and interval to get the line to search for
				durationLine = Trim(Str(rsIntervalInfo.Fields("Duration").Value))
				' Single-digit periods get two spaces so the search text lines up with the report,
				' e.g. period 3 gives TIME PERIOD  3 and period 12 gives TIME PERIOD 12; a header
				' line must contain both this text and the duration text.
				If rsIntervalInfo.Fields("TimePeriod").Value < 10 Then
					intervalLine = "TIME PERIOD  " & Trim(Str(rsIntervalInfo.Fields("TimePeriod").Value))
				Else
					intervalLine = "TIME PERIOD " & Trim(Str(rsIntervalInfo.Fields("TimePeriod").Value))
				End If
				
				' If the header is never found, this reads to end of file and every later interval
				' finds nothing in the same report.
				Do Until EOF(100)
					'read the input line from one interval
					curLine = LineInput(100)
					
					'determine if this is the right interval
					If InStr(curLine, durationLine) <> 0 And InStr(curLine, intervalLine) <> 0 Then
						
						'look for Roadway Section
						Do Until EOF(100)
							curLine = LineInput(100)
							If InStr(curLine, "NETSIM SECTION SPECIFIC STATISTICS") <> 0 Then
								frmCorOutMain.DefInstance.Refresh()
                                Do Until EOF(100)
                                    curLine = LineInput(100)
                                    ' Skips ahead to the column heading line; the data rows start
                                    ' right after it.
                                    If InStr(curLine, "SECTION    MILES     TRIPS") <> 0 Then
                                        Exit Do
                                    End If
                                Loop
                                Do Until EOF(100)
                                    curLine = LineInput(100)
                                    ' Rows are stored until a blank or one-character line or the
                                    ' bus statistics heading ends the table.
                                    If Len(Trim(curLine)) > 1 And InStr(curLine, "NETSIM BUS STATISTICS") = 0 Then
                                        'set netSectionRst recordset
                                        With netSectionRst

                                            'add a new record to the table
                                            .AddNew()


                                            'set the value of each field
                                            .Fields("RunId").Value = iRun
                                            .Fields("IntervalId").Value = intervalId
                                            ' Columns are fixed width, and characters 33 to 41 are
                                            ' not read.
                                            .Fields("SectionNo").Value = CShort(Trim(Mid(curLine, 2, 18)))
                                            .Fields("VehMiles").Value = CSng(Trim(Mid(curLine, 20, 13)))
                                            .Fields("DelayTimeVehMin").Value = CSng(Trim(Mid(curLine, 42, 12)))
                                            .Fields("TotalTimeVehMin").Value = CSng(Trim(Mid(curLine, 54, 10)))
                                            .Fields("AvgTravelT").Value = CSng(Trim(Mid(curLine, 64, 15)))
                                            .Fields("AvgSpeed").Value = CSng(Trim(Mid(curLine, 79, 16)))
                                            .Fields("AvgStops").Value = CSng(Trim(Mid(curLine, 95, 12)))
                                            .Fields("AvgContent").Value = CSng(Trim(Mid(curLine, 107, 12)))
                                            ' Per-mile values divide by vehicle miles, e.g. 30
                                            ' delay vehicle-minutes over 12 miles gives 2.5; zero
                                            ' miles stores 0 instead of dividing.
                                            If .Fields("VehMiles").Value <> 0 Then
                                                .Fields("DelayTimeMinPMile").Value = .Fields("DelayTimeVehMin").Value / .Fields("VehMiles").Value
                                                .Fields("TotalTimeMinPMile").Value = .Fields("TotalTimeVehMin").Value / .Fields("VehMiles").Value
                                            Else
                                                .Fields("DelayTimeMinPMile").Value = 0
                                                .Fields("TotalTimeMinPMile").Value = 0
                                            End If
                                            'update the table
                                            .Update()
                                        End With
                                    Else
                                        Exit Do
                                    End If
                                	Loop
								Exit Do
								
								'see if we reach the end before finding piece of data
							ElseIf InStr(curLine, "NETWORK-WIDE AVERAGE STATISTICS") <> 0 Then
								' Reaching the network-wide averages first means this interval has
								' no section table, so the search stops and the next interval
								' resumes from this point.
								Exit Do
							End If
						Loop
						Exit Do
						
					End If
				Loop 
				
				'move to the next record
				rsIntervalInfo.MoveNext()
			Next intervalId
			
			'close the output file
			FileClose(100)
			' Percent is run number over runNoDAO, e.g. run 3 of 4 shows 75.
			frmCorOutMain.DefInstance.prgCaption.Text = "NetSection: " & Str(CShort((iRun / maxTotalRuns) * 100)) & "% completed"
			frmCorOutMain.DefInstance.prgBar1.Value = iRun
			frmCorOutMain.DefInstance.prgCaption.Refresh()
			frmCorOutMain.DefInstance.prgBar1.Refresh()
			iRun = iRun + 1
			' Rewinds the intervals so the next report is searched for all of them again.
			rsIntervalInfo.MoveFirst()
		Loop 
		'close the input file
		FileClose(1)
		
		rsIntervalInfo.Close()
		netSectionRst.Close()
	End Sub
End Module
