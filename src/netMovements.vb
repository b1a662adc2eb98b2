Option Strict Off
Option Explicit On

Module netMovements
	Public Sub netMovement()
		
		Dim fileNRunsToGo, intNum As Integer
		Dim vStN, oRec, distRec, stnRec As DAO.Recordset
		
		Dim inptLine As String
		Dim inputLine As String
		Dim forSearch As String
		Dim mType() As String
		Dim indx, llPos As Short
		' RunNo and runNo are the same variable, since Visual Basic names ignore case; it counts
		' the listed files from 1 and is stored as RunId.
		Dim RunNo, TotEnts As Integer
		Dim mvSplit As String
		
		' rI runs 1 to 3 and indexes mType and every column array, so element 0 of those arrays is
		' never used.
		Dim rI As Byte
		ReDim mType(3)
		
		Dim dStN(), tStn() As Integer
		Dim fVehTrip(), fVehMil() As Single
		
		' Each StartC/RecL pair gives the 1-based start column and the width passed to Mid for
		' movement 1, 2 or 3. For example, the left-turn vehicle miles are read as Mid(line, 17,
		' 10), and the through value as Mid(line, 27, 8).
		Dim vhStartC(3), vhRecL(3), vtStartC(3), vtRecL(3) As Byte
		Dim spdStartC(3), spdRecL(3), stpStartC(3), stpRecL(3) As Byte
		
		Dim mvStartC(3), mvRecL(3), dlStartC(3), dlRecL(3) As Byte
		Dim ttStartC(3), ttRecL(3) As Byte
		
		Dim qtStartC(3), qtRecL(3), stStartC(3), stRecL(3) As Byte
		Dim cdStartC(3), cdRecL(3) As Byte
		
		mType(1) = "L"
		mType(2) = "T"
		mType(3) = "R"
		
		ttStartC(1) = 72
		vhStartC(1) = 17
		mvStartC(1) = 17
		cdStartC(1) = 17
		
		vhStartC(2) = 27
		mvStartC(2) = 27
		cdStartC(2) = 27
		ttStartC(2) = 83
		
		vhStartC(3) = 35
		mvStartC(3) = 35
		cdStartC(3) = 35
		ttStartC(3) = 91
		
		vhRecL(1) = 10
		mvRecL(1) = 10
		cdRecL(1) = 10
		ttRecL(1) = 11
		
		vhRecL(2) = 8
		cdRecL(2) = 8
		vtRecL(2) = 8
		spdRecL(2) = 8
		stpRecL(2) = 8
		mvRecL(2) = 8
		dlRecL(2) = 8
		ttRecL(2) = 8
		qtRecL(2) = 8
		stRecL(2) = 8
		
		vhRecL(3) = 9
		cdRecL(3) = 9
		vtRecL(3) = 9
		spdRecL(3) = 9
		stpRecL(3) = 9
		mvRecL(3) = 9
		dlRecL(3) = 9
		ttRecL(3) = 9
		qtRecL(3) = 9
		stRecL(3) = 9
		
		vtStartC(1) = 44
		dlStartC(1) = 44
		vtStartC(2) = 55
		dlStartC(2) = 55
		vtStartC(3) = 63
		dlStartC(3) = 63
		
		vtRecL(1) = 11
		spdRecL(1) = 11
		stpRecL(1) = 11
		dlRecL(1) = 11
		
		spdStartC(1) = 72
		spdStartC(2) = 83
		spdStartC(3) = 91
		
		stpStartC(1) = 100
		stpStartC(2) = 111
		stpStartC(3) = 119
		
		qtRecL(1) = 12
		stRecL(1) = 12
		
		qtStartC(1) = 73
		qtStartC(2) = 85
		qtStartC(3) = 93
		
		stStartC(1) = 102
		stStartC(2) = 114
		stStartC(3) = 122
		
		Dim rsInt As DAO.Recordset
		' No ORDER BY is given, so intervals are taken in recordset order. IntervalId is the
		' position intNum in that order, not a value read from the table.
		rsInt = dbUtil.dbs.OpenRecordset("Select * from tblIntervalInfo")
		' DAO's RecordCount only counts records already visited, so MoveLast is needed before
		' reading it. MoveFirst then rewinds for the first run.
		rsInt.MoveLast()
		TotEnts = rsInt.RecordCount
		rsInt.MoveFirst()
		
		vStN = dbUtil.dbs.OpenRecordset("tblNetMovement1", DAO.RecordsetTypeEnum.dbOpenDynaset)
		oRec = dbUtil.dbs.OpenRecordset("tblNetMovement2", DAO.RecordsetTypeEnum.dbOpenDynaset)
		distRec = dbUtil.dbs.OpenRecordset("tblNetMovement3", DAO.RecordsetTypeEnum.dbOpenDynaset)
		stnRec = dbUtil.dbs.OpenRecordset("tblNetMovement4", DAO.RecordsetTypeEnum.dbOpenDynaset)
		
		' File number 1 stays open for the whole run list; file number 100 is reopened for each
		' result file.
		FileOpen(1, inpFName, OpenMode.Input)
		runNo = 1
		' fileNRunsToGo is the progress-bar maximum and the divisor for the percentage text.
		fileNRunsToGo = runNoDAO()
		
		frmCorOutMain.DefInstance.prgCaption.Text = "NetMovement:  0% completed"
		
		frmCorOutMain.DefInstance.prgBar1.Minimum = 0
		frmCorOutMain.DefInstance.prgBar1.Maximum = fileNRunsToGo
		' Refresh forces an immediate repaint, because the loop runs without yielding to the
		' message pump.
		frmCorOutMain.DefInstance.prgCaption.Refresh()
		frmCorOutMain.DefInstance.prgBar1.Refresh()
		
		Do While Not EOF(1)
			inptLine = LineInput(1)
			inptLine = Trim(inptLine)
			If inptLine = "" Then Continue Do
			' The last four characters of the trimmed name are replaced with ".out", so a listed
			' "run1.dat" opens "run1.out". A name shorter than four characters makes Left fail.
			inptLine = Left(inptLine, Len(inptLine) - 4)
			inptLine = inptLine & ".out"
			
			FileOpen(100, inptLine, OpenMode.Input)
			
			For intNum = 1 To TotEnts
				' Str turns the duration into text with a leading space, which Trim removes, so a
				' duration of 900 is searched for as "900" anywhere in the line.
				forSearch = Trim(Str(rsInt.Fields("Duration").Value))
				' Single-digit periods get two spaces so the label matches the padded header.
				' Period 3 gives "TIME PERIOD  3", and period 12 gives "TIME PERIOD 12".
				If rsInt.Fields("TimePeriod").Value < 10 Then
					mvSplit = "TIME PERIOD  " & Trim(Str(rsInt.Fields("TimePeriod").Value))
				Else
					mvSplit = "TIME PERIOD " & Trim(Str(rsInt.Fields("TimePeriod").Value))
				End If
				indx = 0
				ReDim dStN(indx)
				ReDim tStn(indx)
				ReDim fVehTrip(indx)
				ReDim fVehMil(indx)
				' The result file is never rewound between intervals, so each interval's header
				' must appear after the previous one's. Intervals must therefore be listed in
				' tblIntervalInfo in the same order as in the file.
				Do While Not EOF(100)
					inputLine = LineInput(100)
					' An interval header is a line holding both the duration text and the period
					' label.
					If InStr(inputLine, forSearch) <> 0 And InStr(inputLine, mvSplit) <> 0 Then
						Do While Not EOF(100)
							inputLine = LineInput(100)
							
							' The tables are handled by nested loops. Each table's rows are read
							' until the next table's header appears, and that header hands control
							' to the next inner loop. The Exit Do statements then unwind all the
							' way back to the interval loop.
							If InStr(inputLine, "NETSIM MOVEMENT SPECIFIC STATISTICS - TABLE I") <> 0 Then
								frmCorOutMain.DefInstance.Refresh()
								Do While Not EOF(100)
									inputLine = LineInput(100)
									' Data rows have "(" in column 6, the from node in columns 7
									' to 10 and the to node in columns 12 to 15. Rows whose column
									' 7 is "8" are skipped in every table, so the caches and llPos
									' stay aligned.
									If InStr(inputLine, "(") = 6 Then
										If Mid(inputLine, 7, 1) <> "8" Then
											With vStN
												For rI = 1 To 3
													
													' ReDim Preserve grows every cache by one element so
													' that indx is always a valid index.
													ReDim Preserve dStN(indx), tStn(indx)
													ReDim Preserve fVehTrip(indx), fVehMil(indx)
													
													.AddNew()
													.Fields("fromNode").Value = CInt(Trim(Mid(inputLine, 7, 4)))
													.Fields("toNode").Value = CInt(Trim(Mid(inputLine, 12, 4)))
													.Fields("RunId").Value = runNo
													.Fields("IntervalId").Value = intNum
													.Fields("movement").Value = mType(rI)
													.Fields("vehmile").Value = CSng(Trim(Mid(inputLine, vhStartC(rI), vhRecL(rI))))
													' CShort raises an overflow error for trip counts
													' above 32767. CSng and CInt also raise an error on
													' blank or non-numeric fields.
													.Fields("VehTrips").Value = CShort(Trim(Mid(inputLine, vtStartC(rI), vtRecL(rI))))
													.Fields("Speed").Value = CSng(Trim(Mid(inputLine, spdStartC(rI), spdRecL(rI))))
													.Fields("Stopspct").Value = CSng(Trim(Mid(inputLine, stpStartC(rI), stpRecL(rI))))
													
													' The values are read back from the pending record
													' before Update, so the cache holds exactly what was
													' stored.
													dStN(indx) = .Fields("fromNode").Value
													tStn(indx) = .Fields("toNode").Value
													fVehTrip(indx) = .Fields("VehTrips").Value
													fVehMil(indx) = .Fields("VehMile").Value
													
													.Update()
													indx = indx + 1
												Next rI
											End With
										End If
									ElseIf InStr(inputLine, "NETSIM MOVEMENT SPECIFIC STATISTICS - TABLE II") <> 0 Then 
										frmCorOutMain.DefInstance.Refresh()
										' llPos walks the cache in step with Table II rows,
										' advancing once per movement, exactly as indx did for
										' Table I.
										llPos = 0
										Do While Not EOF(100)
											inputLine = LineInput(100)
											If InStr(inputLine, "(") = 6 Then
												If Mid(inputLine, 7, 1) <> "8" Then
													With oRec
														For rI = 1 To 3
															.AddNew()
															.Fields("fromNode").Value = CInt(Trim(Mid(inputLine, 7, 4)))
															.Fields("toNode").Value = CInt(Trim(Mid(inputLine, 12, 4)))
															.Fields("RunId").Value = runNo
															.Fields("IntervalId").Value = intNum
															.Fields("movement").Value = mType(rI)
															.Fields("MoveTimeVehMin").Value = CSng(Trim(Mid(inputLine, mvStartC(rI), mvRecL(rI))))
															.Fields("DelayTimeVehMin").Value = CSng(Trim(Mid(inputLine, dlStartC(rI), dlRecL(rI))))
															.Fields("TotalTimeVehMin").Value = CSng(Trim(Mid(inputLine, ttStartC(rI), ttRecL(rI))))
															
															If dStN(llPos) <> .Fields("fromNode").Value Or tStn(llPos) <> .Fields("toNode").Value Then
																vStN.FindFirst("FromNode=" & Trim(Mid(inputLine, 7, 4)) & _
																				 " And ToNode=" & Trim(Mid(inputLine, 12, 4)) & " and " & _
																				 " RunId = " & Str(runNo) & _
																				 " and IntervalId=" & Str(intNum) & _
																				 " and movement='" & mType(rI) & "'")
																If Not vStN.NoMatch AndAlso vStN.Fields("VehTrips").Value <> 0 Then
																	' Vehicle-minutes are converted to seconds per
																	' vehicle and to minutes per mile. For example, 30
																	' vehicle-minutes with 120 trips gives 30 × 60 / 120
																	' = 15 seconds, and 30 vehicle-minutes with 10
																	' vehicle miles gives 3 minutes per mile. A zero
																	' divisor, or no Table I record, stores 0 instead.
																	.Fields("MoveTimeSecPVeh").Value = (.Fields("MoveTimeVehMin").Value * 60) / vStN.Fields("VehTrips").Value
																	.Fields("DelayTimeSecPVeh").Value = (.Fields("DelayTimeVehMin").Value * 60) / vStN.Fields("VehTrips").Value
																	.Fields("TotalTimeSecPVeh").Value = (.Fields("TotalTimeVehMin").Value * 60) / vStN.Fields("VehTrips").Value
																Else
																	.Fields("MoveTimeSecPVeh").Value = 0
																	.Fields("DelayTimeSecPVeh").Value = 0
																	.Fields("TotalTimeSecPVeh").Value = 0
																End If
																If Not vStN.NoMatch AndAlso vStN.Fields("VehMile").Value <> 0 Then
																	.Fields("MoveTimeMinPMile").Value = .Fields("MoveTimeVehMin").Value / vStN.Fields("VehMile").Value
																	.Fields("DelayTimeMinPMile").Value = .Fields("DelayTimeVehMin").Value / vStN.Fields("VehMile").Value
																	.Fields("TotalTimeMinPMile").Value = .Fields("TotalTimeVehMin").Value / vStN.Fields("VehMile").Value
																Else
																	.Fields("MoveTimeMinPMile").Value = 0
																	.Fields("DelayTimeMinPMile").Value = 0
																	.Fields("TotalTimeMinPMile").Value = 0
																End If
															Else
																If fVehTrip(llPos) <> 0 Then
																	.Fields("MoveTimeSecPVeh").Value = (.Fields("MoveTimeVehMin").Value * 60) / fVehTrip(llPos)
																	.Fields("DelayTimeSecPVeh").Value = (.Fields("DelayTimeVehMin").Value * 60) / fVehTrip(llPos)
																	.Fields("TotalTimeSecPVeh").Value = (.Fields("TotalTimeVehMin").Value * 60) / fVehTrip(llPos)
																Else
																	.Fields("MoveTimeSecPVeh").Value = 0
																	.Fields("DelayTimeSecPVeh").Value = 0
																	.Fields("TotalTimeSecPVeh").Value = 0
																End If
																If fVehMil(llPos) <> 0 Then
																	.Fields("MoveTimeMinPMile").Value = .Fields("MoveTimeVehMin").Value / fVehMil(llPos)
																	.Fields("DelayTimeMinPMile").Value = .Fields("DelayTimeVehMin").Value / fVehMil(llPos)
																	.Fields("TotalTimeMinPMile").Value = .Fields("TotalTimeVehMin").Value / fVehMil(llPos)
																Else
																	.Fields("MoveTimeMinPMile").Value = 0
																	.Fields("DelayTimeMinPMile").Value = 0
																	.Fields("TotalTimeMinPMile").Value = 0
																End If
															End If
															
															' llPos must advance before the next movement so
															' that the next comparison reads the next cached
															' entry.
															llPos = llPos + 1
															.Update()
														Next rI
													End With
												End If
											ElseIf InStr(inputLine, "NETSIM SECTION SPECIFIC STATISTICS") <> 0 Or InStr(inputLine, "NETWORK-WIDE AVERAGE STATISTICS") <> 0 Then
												' A section or network header with no Table III before it ends this interval.
												Exit Do
											ElseIf InStr(inputLine, "NETSIM MOVEMENT SPECIFIC STATISTICS - TABLE III") <> 0 Then 
												frmCorOutMain.DefInstance.Refresh()
												llPos = 0
												Do While Not EOF(100)
													inputLine = LineInput(100)
													If InStr(inputLine, "(") = 6 Then
														If Mid(inputLine, 7, 1) <> "8" Then
															With distRec
																For rI = 1 To 3
																	.AddNew()
																	.Fields("fromNode").Value = CInt(Trim(Mid(inputLine, 7, 4)))
																	.Fields("toNode").Value = CInt(Trim(Mid(inputLine, 12, 4)))
																	.Fields("RunId").Value = runNo
																	.Fields("IntervalId").Value = intNum
																	.Fields("movement").Value = mType(rI)
																	.Fields("QueueTimeVehMin").Value = CSng(Trim(Mid(inputLine, qtStartC(rI), qtRecL(rI))))
																	.Fields("StopTimeVehMin").Value = CSng(Trim(Mid(inputLine, stStartC(rI), stRecL(rI))))
																	If dStN(llPos) <> .Fields("fromNode").Value Or tStn(llPos) <> .Fields("toNode").Value Then
																		vStN.FindFirst("FromNode=" & Trim(Mid(inputLine, 7, 4)) & _
																					  " And ToNode=" & Trim(Mid(inputLine, 12, 4)) & " and " & _
																					  " RunId = " & Str(runNo) & _
																					  " and IntervalId=" & Str(intNum) & _
																					  " and movement='" & mType(rI) & "'")
																		If Not vStN.NoMatch AndAlso vStN.Fields("VehTrips").Value <> 0 Then
																			' These use the same per-vehicle and per-mile
																			' conversions as Table II, applied to queue and stop
																			' times.
																			.Fields("QueueTimeSecPVeh").Value = (.Fields("QueueTimeVehMin").Value * 60) / vStN.Fields("VehTrips").Value
																			.Fields("StopTimeSecPVeh").Value = (.Fields("StopTimeVehMin").Value * 60) / vStN.Fields("VehTrips").Value
																		Else
																			.Fields("QueueTimeSecPVeh").Value = 0
																			.Fields("StopTimeSecPVeh").Value = 0
																		End If
																		If Not vStN.NoMatch AndAlso vStN.Fields("VehMile").Value <> 0 Then
																			.Fields("QueueTimeMinPMile").Value = .Fields("QueueTimeVehMin").Value / vStN.Fields("VehMile").Value
																			.Fields("StopTimeMinPMile").Value = .Fields("StopTimeVehMin").Value / vStN.Fields("VehMile").Value
																		Else
																			.Fields("QueueTimeMinPMile").Value = 0
																			.Fields("StopTimeMinPMile").Value = 0
																		End If
																	Else
																		If fVehTrip(llPos) <> 0 Then
																			.Fields("QueueTimeSecPVeh").Value = (.Fields("QueueTimeVehMin").Value * 60) / fVehTrip(llPos)
																			.Fields("StopTimeSecPVeh").Value = (.Fields("StopTimeVehMin").Value * 60) / fVehTrip(llPos)
																		Else
																			.Fields("QueueTimeSecPVeh").Value = 0
																			.Fields("StopTimeSecPVeh").Value = 0
																		End If
																		If fVehMil(llPos) <> 0 Then
																			.Fields("QueueTimeMinPMile").Value = .Fields("QueueTimeVehMin").Value / fVehMil(llPos)
																			.Fields("StopTimeMinPMile").Value = .Fields("StopTimeVehMin").Value / fVehMil(llPos)
																		Else
																			.Fields("QueueTimeMinPMile").Value = 0
																			.Fields("StopTimeMinPMile").Value = 0
																		End If
																	End If
																	
																	llPos = llPos + 1
																	.Update()
																Next rI
															End With
														End If
													ElseIf InStr(inputLine, "NETSIM MOVEMENT SPECIFIC STATISTICS - TABLE IV") <> 0 Or InStr(inputLine, "NETSIM SECTION SPECIFIC STATISTICS") <> 0 Or InStr(inputLine, "NETWORK-WIDE AVERAGE STATISTICS") <> 0 Then 
														frmCorOutMain.DefInstance.Refresh()
														llPos = 0
														Do While Not EOF(100)
															inputLine = LineInput(100)
															If InStr(inputLine, "(") = 6 Then
																If Mid(inputLine, 7, 1) <> "8" Then
																	With stnRec
																		For rI = 1 To 3
																			.AddNew()
																			.Fields("fromNode").Value = CInt(Trim(Mid(inputLine, 7, 4)))
																			.Fields("toNode").Value = CInt(Trim(Mid(inputLine, 12, 4)))
																			.Fields("RunId").Value = runNo
																			.Fields("IntervalId").Value = intNum
																			.Fields("movement").Value = mType(rI)
																			.Fields("ControlDelayVehMin").Value = CSng(Trim(Mid(inputLine, cdStartC(rI), cdRecL(rI))))
																			If dStN(llPos) <> .Fields("fromNode").Value Or tStn(llPos) <> .Fields("toNode").Value Then
																				vStN.FindFirst("FromNode=" & Trim(Mid(inputLine, 7, 4)) & _
																							  " And ToNode=" & Trim(Mid(inputLine, 12, 4)) & " and " & _
																							  " RunId = " & Str(runNo) & _
																							  " and IntervalId=" & Str(intNum) & _
																							  " and movement='" & mType(rI) & "'")
																				If Not vStN.NoMatch AndAlso vStN.Fields("VehTrips").Value <> 0 Then
																					.Fields("ControlDelaySecPVeh").Value = (.Fields("ControlDelayVehMin").Value * 60) / vStN.Fields("VehTrips").Value
																				Else
																					.Fields("ControlDelaySecPVeh").Value = 0
																				End If
																				If Not vStN.NoMatch AndAlso vStN.Fields("VehMile").Value <> 0 Then
																					.Fields("ControlDelayMinPMile").Value = .Fields("ControlDelayVehMin").Value / vStN.Fields("VehMile").Value
																				Else
																					.Fields("ControlDelayMinPMile").Value = 0
																				End If
																			Else
																				If fVehTrip(llPos) <> 0 Then
																					.Fields("ControlDelaySecPVeh").Value = (.Fields("ControlDelayVehMin").Value * 60) / fVehTrip(llPos)
																				Else
																					.Fields("ControlDelaySecPVeh").Value = 0
																				End If
																				If fVehMil(llPos) <> 0 Then
																					.Fields("ControlDelayMinPMile").Value = .Fields("ControlDelayVehMin").Value / fVehMil(llPos)
																				Else
																					.Fields("ControlDelayMinPMile").Value = 0
																				End If
																			End If
																			
																			llPos = llPos + 1
																			.Update()
																		Next rI
																	End With
																End If
															ElseIf InStr(inputLine, "NETSIM SECTION SPECIFIC STATISTICS") <> 0 Or InStr(inputLine, "NETWORK-WIDE AVERAGE STATISTICS") <> 0 Then 
																' A section or network header ends Table IV, and
																' therefore ends this interval's parsing.
																Exit Do
															End If
														Loop 
														Exit Do
													End If
												Loop 
												Exit Do
											End If
										Loop 
										Exit Do
									End If
								Loop 
								' Once the tables are read, or when the network header appears
								' before Table I, scanning for this interval stops. The next
								' interval then continues from the current file position.
								Exit Do
							ElseIf InStr(inputLine, "NETWORK-WIDE AVERAGE STATISTICS") <> 0 Then 
								Exit Do
							End If
						Loop 
						Exit Do
					End If
				Loop 
				
				' intNum and rsInt move together, so each interval's duration and period come from
				' the record that matches IntervalId.
				rsInt.MoveNext()
				
			Next intNum
			' The result file is closed only after all intervals have been read from it.
			FileClose(100)
			
			' For example, run 3 of 4 gives 3 / 4 × 100 = 75. Str adds a leading space, so the
			' text reads "NetMovement:  75% completed".
			frmCorOutMain.DefInstance.prgCaption.Text = "NetMovement: " & Str(CShort(runNo / fileNRunsToGo * 100)) & "% completed"
			frmCorOutMain.DefInstance.prgBar1.Value = runNo
			frmCorOutMain.DefInstance.prgCaption.Refresh()
			frmCorOutMain.DefInstance.prgBar1.Refresh()
			
			runNo = runNo + 1
			' rsInt is rewound so that the next run walks all the intervals again from the first.
			rsInt.MoveFirst()
		Loop 
		' The list file and all recordsets are closed only after every listed run has been
		' processed.
		FileClose(1)
		
		rsInt.Close()
		vStN.Close()
		oRec.Close()
		distRec.Close()
		stnRec.Close()
	End Sub
End Module
