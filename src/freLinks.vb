Option Strict Off
Option Explicit On
''' <summary>
''' Reads the same run list as the network import and, for each run's output report, copies every
''' non-virtual link row of each interval's link statistics table into tblFreLink, giving one record
''' per link per interval. Intervals are taken in tblIntervalInfo order. For each one, the report is
''' scanned forward to the cumulative statistics heading carrying that interval's time and then to
''' the link table, whose rows are parsed from fixed character columns. Run numbers follow the order
''' of names in the list, and the progress bar advances once per run.
''' </summary>
Module freLinks
	
	Sub freLink()
		
		Dim strline As String
		Dim SimStartHour, SimStartMin As Integer
		Dim cntInt As Integer
		Dim str As String
		Dim strTime As String
		Dim cntRecords, runId, runs As Integer
		Dim rsIntTime As DAO.Recordset
		Dim freLinkRS As DAO.Recordset
		
		rsIntTime = dbs.OpenRecordset("Select * from tblIntervalInfo")
		' DAO gives a full RecordCount only after moving to the last row, hence the move to the
		' end and back.
		rsIntTime.MoveLast()
		cntRecords = rsIntTime.RecordCount
		rsIntTime.MoveFirst()
		freLinkRS = dbs.OpenRecordset("tblFreLink", DAO.RecordsetTypeEnum.dbOpenDynaset)
		FileOpen(1, inpFName, OpenMode.Input)
		runId = 1
		runs = runNoDAO
		frmCorOutMain.DefInstance.prgCaption.Text = "FreLink:  0% completed"
		frmCorOutMain.DefInstance.prgBar1.Minimum = 0
		frmCorOutMain.DefInstance.prgBar1.Maximum = runs
		frmCorOutMain.DefInstance.prgCaption.Refresh()
		frmCorOutMain.DefInstance.prgBar1.Refresh()
		Do While Not EOF(1)
			strline = LineInput(1)
			'Gets the next .Inp file name and changes the extension to .Out
			strline = Trim(strline)
			If strline = "" Then Continue Do
			' "run1.inp" becomes "run1.out"; a name shorter than four characters makes Left throw.
			strline = Left(strline, Len(strline) - 4)
			strline = strline & ".out"
			' The report is read only forward across all intervals, so its interval blocks must
			' follow tblIntervalInfo order; a missed heading leaves the remaining intervals of
			' this run empty.
			FileOpen(100, strline, OpenMode.Input)
			'Loops through all the intervals
			For cntInt = 1 To cntRecords
				SimStartHour = actualSimStartTimeHour
				SimStartMin = actualSimStartTimeMin
				' The heading search below matches the hour and minute these variables hold after
				' getDurationTime receives this interval's Duration.
				getDurationTime(rsIntTime.Fields("Duration").Value, SimStartHour, SimStartMin)
				'Searches in the corresponding .Out file for the interval information and
				'fills the different fields
				Select Case runId
					Case Else
						Do While Not EOF(100)
							
							str = LineInput(100)
							If InStr(str, "CUMULATIVE FRESIM STATISTICS") <> 0 And InStr(str, SimStartHour.ToString) <> 0 And InStr(str, SimStartMin.ToString) <> 0 Then
								Do While Not EOF(100)
									
									str = LineInput(100)
									If InStr(str, "LINK STATISTICS") <> 0 Then
										
										frmCorOutMain.DefInstance.Refresh()
										Do While Not EOF(100)
											str = LineInput(100)
											' Only lines starting with an opening parenthesis are
											' link rows; the from and to node numbers sit in
											' columns 2-5 and 7-10.
											If InStr(str, "(") = 1 Then
												If Mid(str, 2, 1) <> "8" Then 'Only fills the rec, if it is not a virtual link
													'Starts to fill the fields
													With freLinkRS
														
														.AddNew()
														.Fields("fromNode").Value = CInt(Trim(Mid(str, 2, 4)))
														.Fields("toNode").Value = CInt(Trim(Mid(str, 7, 4)))
														.Fields("RunId").Value = runId
														.Fields("IntervalId").Value = cntInt
														' Vehicle counts and lane changes are converted with
														' CShort, so a value above 32767 or a blank column
														' throws.
														.Fields("VehIn").Value = CShort(Trim(Mid(str, 12, 6)))
														.Fields("VehOut").Value = CShort(Trim(Mid(str, 18, 6)))
														.Fields("LaneChange").Value = CShort(Trim(Mid(str, 24, 5)))
														.Fields("CurrCont").Value = CSng(Trim(Mid(str, 29, 6)))
														.Fields("AvgCont").Value = CSng(Trim(Mid(str, 35, 6)))
														.Fields("VehMiles").Value = CSng(Trim(Mid(str, 41, 7)))
														.Fields("VehMin").Value = CSng(Trim(Mid(str, 48, 8)))
														.Fields("MoveTimeSecPVeh").Value = CSng(Trim(Mid(str, 64, 6)))
														' Seconds per vehicle are also stored as minutes,
														' e.g. 90 seconds becomes 1.5.
														.Fields("MoveTimeMinPVeh").Value = .Fields("MoveTimeSecPVeh").Value / 60
														.Fields("DelayTimeSecPVeh").Value = CSng(Trim(Mid(str, 70, 6)))
														.Fields("DelayTimeMinPVeh").Value = .Fields("DelayTimeSecPVeh").Value / 60
														.Fields("DelayTimeMinPMile").Value = CSng(Trim(Mid(str, 88, 6)))
														.Fields("TotalTimeMinPMile").Value = CSng(Trim(Mid(str, 82, 6)))
														' Total time per vehicle comes from columns 56-63,
														' which lie before the move and delay columns read
														' above.
														.Fields("TotalTimeSecPVeh").Value = CSng(Trim(Mid(str, 56, 8)))
														.Fields("TotalTimeMinPVeh").Value = .Fields("TotalTimeSecPVeh").Value / 60
														.Fields("Volume").Value = CSng(Trim(Mid(str, 94, 9)))
														.Fields("Density").Value = CSng(Trim(Mid(str, 103, 9)))
														.Fields("Speed").Value = CSng(Trim(Mid(str, 112, 13)))
														.Fields("LinkType").Value = Trim(Mid(str, 125, 7))
														.Update(, False)
													End With
													
												End If
											ElseIf InStr(str, "NETWORK STATISTICS") <> 0 Or InStr(str, "LINK STATISTICS BY LANE") <> 0 Or InStr(str, "NETWORK-WIDE AVERAGE STATISTICS") <> 0 Then 
												' Any of these headings ends the link table for this
												' interval.
												Exit Do
											End If
										Loop 
										Exit Do
									End If
									
									' Reaching the network-wide averages before any link
									' statistics heading ends this interval with no link records.
									If InStr(str, "NETWORK-WIDE AVERAGE STATISTICS") <> 0 Then
										Exit Do
									End If
								Loop 
								
								' Leaves the heading search at the current position, so the next
								' interval resumes reading from here.
								Exit Do
							End If
						Loop 
				End Select
				rsIntTime.MoveNext()
			Next cntInt
			FileClose(100)
			' Share of runs finished, e.g. run 3 of 4 gives 75.
			frmCorOutMain.DefInstance.prgCaption.Text = "FreLink: " & Microsoft.VisualBasic.Str(CShort(runId / runs * 100)) & "% completed"
			frmCorOutMain.DefInstance.prgBar1.Value = runId
			frmCorOutMain.DefInstance.prgCaption.Refresh()
			frmCorOutMain.DefInstance.prgBar1.Refresh()
			runId = runId + 1
			' Rewinds the interval table so the next report starts at the first interval.
			rsIntTime.MoveFirst()
		Loop 
		FileClose(1)
		rsIntTime.Close()
		freLinkRS.Close()
		
	End Sub
End Module
