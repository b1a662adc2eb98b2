Option Strict Off
Option Explicit On
''' <summary>
''' Appends one tblNetPerson row per node pair for every run file listed in inpFName and every
''' interval in tblIntervalInfo, taken from the person measures table of that run's .out report. Run
''' files set RunId in list order, intervals are found by a header line holding both duration and
''' time period, and each report is read forward only. Progress on frmCorOutMain advances once per
''' run file.
''' </summary>
Module netPersons
	
    Public Sub netPerson()
		
		Dim inFLine, intervalLine, durationLine As String
		Dim curLine As String
		Dim intervalId As Integer
		Dim iRun, numIntervals As Integer
		Dim rsIntervalInfo As DAO.Recordset
		Dim netPersonRst As DAO.Recordset
		Dim maxTotalRuns As Integer
		
		'open a recordset of the interval info
		rsIntervalInfo = dbs.OpenRecordset("Select * from tblIntervalInfo")
		' RecordCount is only complete after MoveLast, so numIntervals is the number of interval rows.
		rsIntervalInfo.MoveLast()
		numIntervals = rsIntervalInfo.RecordCount
		rsIntervalInfo.MoveFirst()
		
		'get the net person records
		netPersonRst = dbs.OpenRecordset("tblNetPerson", DAO.RecordsetTypeEnum.dbOpenDynaset)
		
		'open the input file
		FileOpen(1, inpFName, OpenMode.Input)
		
		'set iRun to 1
		iRun = 1
		
		maxTotalRuns = runNoDAO()
		
		frmCorOutMain.DefInstance.prgCaption.Text = "NetPerson:  0% completed"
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
			inFLine = Left(inFLine, Len(inFLine) - 4)
			inFLine = inFLine & ".out"
			
			'open the output file
			FileOpen(100, inFLine, OpenMode.Input)
			
			'loop through all the intervals
			For intervalId = 1 To numIntervals
				
				'get the run template and interval to get the line to search for
				durationLine = Trim(Str(rsIntervalInfo.Fields("Duration").Value))
				' Two spaces before single-digit periods match the report layout, e.g. TIME PERIOD
				' 7 against TIME PERIOD 10.
				If rsIntervalInfo.Fields("TimePeriod").Value < 10 Then
					intervalLine = "TIME PERIOD  " & Trim(Str(rsIntervalInfo.Fields("TimePeriod").Value))
				Else
					intervalLine = "TIME PERIOD " & Trim(Str(rsIntervalInfo.Fields("TimePeriod").Value))
				End If
				
				Do Until EOF(100)
					'read the input line from one interval
					curLine = LineInput(100)
					
					'determine if this is the right interval
					If InStr(curLine, durationLine) <> 0 And InStr(curLine, intervalLine) <> 0 Then
						'look for Person Movement
						Do Until EOF(100)
							curLine = LineInput(100)
							If InStr(curLine, "NETSIM PERSON MEASURES OF EFFECTIVENESS") <> 0 Then
								frmCorOutMain.DefInstance.Refresh()
								Do Until EOF(100)
									curLine = LineInput(100)
									' A data row is recognised by an opening parenthesis at column
									' 24, just before the node pair.
									If InStr(curLine, "(") = 24 Then
										' Rows whose from-node text starts with 8 are skipped and
										' not stored.
										If Mid(curLine, 25, 1) <> "8" Then
											
											'set netPersonRst recordset
											With netPersonRst
												'add a new record to the table
												.AddNew()
												
												'set the value of each field
												.Fields("fromNode").Value = CInt(Trim(Mid(curLine, 25, 4)))
												' The to-node is read from columns 30 to 33; column
												' 29, between it and the from-node at 25 to 28, is
												' not read.
												.Fields("toNode").Value = CInt(Trim(Mid(curLine, 30, 4)))
												.Fields("RunId").Value = iRun
												.Fields("IntervalId").Value = intervalId
												.Fields("PersonMile").Value = CSng(Trim(Mid(curLine, 35, 15)))
												.Fields("PersonTrips").Value = CSng(Trim(Mid(curLine, 50, 21)))
												' Delay and TravelTime are stored as trimmed text,
												' not converted to numbers like the fields above.
												.Fields("Delay").Value = Trim(Mid(curLine, 71, 20))
												.Fields("TravelTime").Value = Trim(Mid(curLine, 91, 22))
												
												'update the table
												.Update()
											End With
										End If
										
									ElseIf InStr(curLine, "NETSIM MOVEMENT SPECIFIC STATISTICS") <> 0 Or InStr(curLine, "NETSIM SECTION SPECIFIC STATISTICS") <> 0 Or InStr(curLine, "NETWORK-WIDE AVERAGE STATISTICS") <> 0 Then 
										' The person table ends at whichever of these three
										' headings comes next.
										Exit Do
									End If
								Loop 
								Exit Do
								
								'see if we reach the end before finding piece of data
							ElseIf InStr(curLine, "NETWORK-WIDE AVERAGE STATISTICS") <> 0 Then 
								' Network-wide averages before the person heading mean this
								' interval has no person table, and the search stops there.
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
			frmCorOutMain.DefInstance.prgCaption.Text = "NetPerson: " & Str(CShort((iRun / maxTotalRuns) * 100)) & "% completed"
			frmCorOutMain.DefInstance.prgBar1.Value = iRun
			frmCorOutMain.DefInstance.prgCaption.Refresh()
			frmCorOutMain.DefInstance.prgBar1.Refresh()
			iRun = iRun + 1
			' Rewinds the intervals for the next report.
			rsIntervalInfo.MoveFirst()
		Loop 
		'close the input file
		FileClose(1)
		
		rsIntervalInfo.Close()
		netPersonRst.Close()
	End Sub
End Module
