Option Strict Off
Option Explicit On
''' <summary>
''' Reads a list of simulation input file names and, for each run, opens the matching output report
''' and copies each interval's cumulative network-wide statistics into tblFresimNetwork. Intervals
''' are taken in tblIntervalInfo order. For each one, the report is scanned forward to the
''' cumulative statistics heading carrying that interval's time, then to its network statistics
''' block, and one record is built from three labelled lines. The run number is the name's position
''' in the list.
''' </summary>
Module fresimNetworks
	
	Sub fresimNetwork()
		
		Dim strline As String
		Dim SimStartHour, SimStartMin As Integer
		Dim cntInt As Integer
		Dim str As String
		Dim strTime As String
		Dim cntRecords, runId, runs As Integer
		Dim rsIntTime As DAO.Recordset
		Dim fresimNetworkRS As DAO.Recordset
		
		rsIntTime = dbs.OpenRecordset("Select * from tblIntervalInfo")
		' DAO gives a full RecordCount only after moving to the last row, so the cursor goes to
		' the end and back before the interval loop.
		rsIntTime.MoveLast()
		cntRecords = rsIntTime.RecordCount
		rsIntTime.MoveFirst()
		fresimNetworkRS = dbs.OpenRecordset("tblFresimNetwork", DAO.RecordsetTypeEnum.dbOpenDynaset)
		FileOpen(1, inpFName, OpenMode.Input)
		'Loops through all the .Inp file names
		runId = 1
		runs = runNoDAO
		frmCorOutMain.DefInstance.prgCaption.Text = "FresimNetwork:  0% completed"
		frmCorOutMain.DefInstance.prgBar1.Minimum = 0
		frmCorOutMain.DefInstance.prgBar1.Maximum = runs
		frmCorOutMain.DefInstance.prgCaption.Refresh()
		frmCorOutMain.DefInstance.prgBar1.Refresh()
		Do While Not EOF(1)
			strline = LineInput(1)
			'Gets the next .Inp file name and changes the extension to .Out
			strline = Trim(strline)
			If strline = "" Then Continue Do
			' Drops the last four characters, so "run1.inp" becomes "run1.out"; each listed name
			' needs at least four characters or Left throws.
			strline = Left(strline, Len(strline) - 4)
			strline = strline & ".out"
			' The report stays open for all intervals and is read only forward, so its interval
			' blocks must appear in tblIntervalInfo order; once a heading is passed over, later
			' intervals of this run read to EOF and add nothing.
			FileOpen(100, strline, OpenMode.Input)
			'Loops through all the intervals
			For cntInt = 1 To cntRecords
				' Hour and minute restart from the simulation start for every interval; the
				' heading search matches whatever they hold after getDurationTime receives this
				' interval's Duration.
				SimStartHour = actualSimStartTimeHour
				SimStartMin = actualSimStartTimeMin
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
									If InStr(str, "NETWORK STATISTICS") <> 0 Then
										
										frmCorOutMain.DefInstance.Refresh()
										Do While Not EOF(100)
											
											str = LineInput(100)
											If InStr(str, "LINK STATISTICS BY LANE") = 0 Then
												'Fills the RunId, InterId and Vmiles fields
												With fresimNetworkRS
													' A record is opened on the vehicle-miles line,
													' filled from the average content line and saved on
													' the total delay line, so the three lines must come
													' in that order.
													If InStr(str, "VEHICLE-MILES") <> 0 Then
														.AddNew()
														.Fields("RunId").Value = runId
														.Fields("IntervalId").Value = cntInt
														.Fields("VehMiles").Value = CSng(Trim(Mid(str, 30, 9)))
														.Fields("VehMins").Value = CSng(Trim(Mid(str, 58, 9)))
														.Fields("MovingPerTotalTripTime").Value = CSng(Trim(Mid(str, 93, 6)))
													End If
													If InStr(str, "AVERAGE CONTENT") <> 0 Then
														.Fields("AvgContent").Value = CSng(Trim(Mid(str, 34, 9)))
														.Fields("CurrContent").Value = CSng(Trim(Mid(str, 62, 9)))
														.Fields("Speed").Value = CSng(Trim(Mid(str, 85, 7)))
													End If
													If InStr(str, "TOTAL DELAY (VEH-MIN)") <> 0 Then
														.Fields("TotalDelay").Value = CSng(Trim(Mid(str, 37, 10)))
														.Fields("TravelTimePerVehMile").Value = CSng(Trim(Mid(str, 77, 7)))
														.Fields("DelayTimePerVehMile").Value = CSng(Trim(Mid(str, 114, 7)))
														.Update(, False)
													End If
												End With
											Else
												Exit Do
											End If
										Loop 
										Exit Do
									End If
								Loop 
								
								' Leaves the heading search at the current position, so the next
								' interval continues reading from here.
								Exit Do
							End If
						Loop 
				End Select
				rsIntTime.MoveNext()
			Next cntInt
			FileClose(100)
			' Share of runs finished, e.g. run 2 of 8 gives 25.
			frmCorOutMain.DefInstance.prgCaption.Text = "FresimNetwork: " & Microsoft.VisualBasic.Str(CShort(runId / runs * 100)) & "% completed"
			frmCorOutMain.DefInstance.prgBar1.Value = runId
			frmCorOutMain.DefInstance.prgCaption.Refresh()
			frmCorOutMain.DefInstance.prgBar1.Refresh()
			runId = runId + 1
			' Rewinds the interval table so the next report starts at the first interval.
			rsIntTime.MoveFirst()
		Loop 
		FileClose(1)
		rsIntTime.Close()
		fresimNetworkRS.Close()
		
	End Sub
End Module
