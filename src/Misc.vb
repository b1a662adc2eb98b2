' Imports per-module simulation results into project tables, builds the main form's navigation
' tree and selection lists, and turns the user's choices into crosstab SQL whose results fill a
' grid or a report. fillTbls runs the chosen importers and records in tblselected which tables
' were loaded. makeTree and openReportTemplate read those flags back. Tree leaves carry a
' "table:datapoint" tag that fillLinkBox, fillLaneBox, popIntervals, caseType and
' saveReportTemplate split on the colon. Link items use the "(from,to)" text written by
' collectLinks, which every query builder parses at fixed character positions, while cmbRun and
' tblintervalinfo supply the confidence factors and column headings.
Option Explicit On 

Imports System.Data.OleDb
Imports System.IO
Imports System.Xml

Module Misc
    ''' <summary>
    ''' Flags set elsewhere and read only by fillTbls, one per importer: 1 netLane, 2 netLink, 3
    ''' netMovement, 4 netPerson, 5 netSection, 6 netsimNetwork, 7 network, 8 freLane, 9 freLink, 10
    ''' fresimNetwork. Element 0 is never read here.
    ''' </summary>
    Public runModule(10) As Boolean
    ''' <summary>
    ''' Set by getActualSimStartTime at the start of fillTbls, before any importer runs. When
    ''' several result files are listed, the last file in which the scan finds a start time supplies
    ''' both values.
    ''' </summary>
    Public actualSimStartTimeHour As Integer
    Public actualSimStartTimeMin As Integer
    ''' <summary>
    ''' Each of the three tables holds 29 factors that sqStr and statStr read at index RunNo - 1, so
    ''' they cover run counts 1 to 29. From 30 runs up those methods use a fixed constant instead.
    ''' tValue90, tValue95 and tValue99 go with cmbCI indexes 0, 1 and 2.
    ''' </summary>
    Private tValue90() As Single = {3.078, 1.886, 1.638, 1.533, 1.476, _
                                    1.440, 1.415, 1.397, 1.383, 1.372, _
                                    1.363, 1.356, 1.350, 1.345, 1.341, _
                                    1.337, 1.333, 1.330, 1.328, 1.325, _
                                    1.323, 1.321, 1.319, 1.318, 1.316, _
                                    1.315, 1.314, 1.313, 1.311}
    Private tValue95() As Single = {12.706, 4.303, 3.182, 2.776, 2.571, _
                                    2.447, 2.365, 2.306, 2.262, 2.228, _
                                    2.201, 2.179, 2.160, 2.145, 2.131, _
                                    2.120, 2.110, 2.101, 2.093, 2.086, _
                                    2.080, 2.074, 2.069, 2.064, 2.060, _
                                    2.056, 2.052, 2.048, 2.045}
    Private tValue99() As Single = {63.657, 9.925, 5.841, 4.604, 4.032, _
                                    3.707, 3.499, 3.355, 3.250, 3.169, _
                                    3.106, 3.055, 3.012, 2.977, 2.947, _
                                    2.921, 2.898, 2.878, 2.861, 2.845, _
                                    2.831, 2.819, 2.807, 2.797, 2.787, _
                                    2.779, 2.771, 2.763, 2.756}
    ''' <summary>
    ''' Runs each importer whose runModule flag is True, then writes the matching tblselected flag
    ''' for every module, whether True or False. makeTree then lists only loaded tables, and
    ''' openReportTemplate can refuse a template whose module is absent. The wait cursor and
    ''' progress controls stay visible for the whole run, and a closing message reports start,
    ''' finish and elapsed time.
    ''' </summary>
    Public Sub fillTbls() '' with updated dbConn
        Dim result As Boolean = True
        Dim cmd As New OleDbCommand
        Dim durFinish As TimeSpan

        Cursor.Current = Cursors.WaitCursor
        cmd.Connection = dbUtil.dbConn
        frmCorOutMain.DefInstance.prgCaption.Visible = True
        frmCorOutMain.DefInstance.prgBar1.Visible = True
        Dim dtStart As Date = Now
        ' The start time's ticks are wrapped in a TimeSpan so that subtracting them from the
        ' finish ticks gives the elapsed span. For example, a run of 95.5 seconds is reported as 0
        ' days 0 hrs 1 mins 35 secs 500 milsec.
        Dim durStart As TimeSpan = New TimeSpan(dtStart.Ticks)
        ''fill tblnetlink
        getActualSimStartTime(actualSimStartTimeHour, actualSimStartTimeMin)
        ' Every module block has the same shape: the importer or importers, then an update of that
        ' module's tblselected row. Both branches write the flag, so a module that is not run this
        ' time is marked unselected even if an earlier load had selected it.
        If runModule(2) = result Then
            netLink()
            netSpecificLink()
            ' Flag updates go through dbUtil.dbs. makeTree and openReportTemplate read the flags
            ' back through dbUtil.dbConn, so both objects have to point at the same project
            ' database.
            dbUtil.dbs.Execute("update tblselected set selected=true where table='tblNetLink' ")
        Else : dbUtil.dbs.Execute("update tblselected set selected=false where table='tblNetLink'")
        End If
        If runModule(1) = result Then
            netLane()
            netSpecificLane()
            dbUtil.dbs.Execute("update tblselected set selected=true where table='tblNetLane'")
        Else : dbUtil.dbs.Execute("update tblselected set selected=false where table='tblNetLane'")
        End If
        If runModule(4) = result Then
            netPerson()
            dbUtil.dbs.Execute("update tblselected set selected=true where table='tblNetPerson'")
        Else : dbUtil.dbs.Execute("update tblselected set selected=false where table='tblNetPerson'")
        End If
        If runModule(3) = result Then
            netMovement()
            ' The four movement tables share one flag. runModule(3) decides all four rows
            ' together, and makeTree later shows them under a single description node.
            dbUtil.dbs.Execute("update tblselected set selected=true where table='tblNetMovement1' or table='tblNetMovement2'or " & _
                                    "table='tblNetMovement3' or table='tblNetMovement4'")
        Else : dbUtil.dbs.Execute("update tblselected set selected=false where table='tblNetMovement1' or table='tblNetMovement2' " & _
                                    "or table='tblNetMovement3' or table='tblNetMovement4'")
        End If

        If runModule(5) = result Then
            netSection()
            dbUtil.dbs.Execute("update tblselected set selected=true where table='tblNetSection'")
        Else : dbUtil.dbs.Execute("update tblselected set selected=false where table='tblNetSection'")
        End If

        If runModule(9) = result Then
            freLink()
            dbUtil.dbs.Execute("update tblselected set selected=true where table='tblFreLink'")
        Else : dbUtil.dbs.Execute("update tblselected set selected=false where table='tblFreLink'")
        End If
        If runModule(8) = result Then
            freLane()
            dbUtil.dbs.Execute("update tblselected set selected=true where table='tblFreLane'")
        Else : dbUtil.dbs.Execute("update tblselected set selected=false where table='tblFreLane'")
        End If
        If runModule(7) = result Then
            network()
            dbUtil.dbs.Execute("update tblselected set selected=true where table='tblNetwork'")
        Else : dbUtil.dbs.Execute("update tblselected set selected=false where table='tblNetwork'")
        End If
        If runModule(10) = result Then
            fresimNetwork()
            dbUtil.dbs.Execute("update tblselected set selected=true where table='tblFresimNetwork'")
        Else : dbUtil.dbs.Execute("update tblselected set selected=false where table='tblFresimNetwork'")
        End If
        If runModule(6) = result Then
            netsimNetwork()
            ' netSpecificNetwork runs alongside netsimNetwork and fills tblnetSpecificNetwork,
            ' whose columns gridData appends to the network grid. Only tblNetsimNetwork gets a
            ' tblselected row. Links and lanes pair netSpecificLink and netSpecificLane with their
            ' importers in the same way.
            netSpecificNetwork()
            dbUtil.dbs.Execute("update tblselected set selected=true where table='tblNetsimNetwork'")
        Else : dbUtil.dbs.Execute("update tblselected set selected=false where table='tblNetsimNetwork'")
        End If

        Cursor.Current = Cursors.Default
        Dim dtFinish As Date = Now
        durFinish = New TimeSpan(dtFinish.Ticks)
        durFinish = durFinish.Subtract(durStart)
        Beep()
        MsgBox("Started at: " & dtStart.ToString & "  Finished at: " & dtFinish.ToString + vbCrLf + "Ellapsed time: " + _
                durFinish.Days.ToString + " days " + durFinish.Hours.ToString + " hrs " + durFinish.Minutes.ToString + " mins " + _
                CStr(durFinish.Seconds) + " secs " + CStr(durFinish.Milliseconds) + " milsec")
        frmCorOutMain.DefInstance.prgCaption.Visible = False
        frmCorOutMain.DefInstance.prgBar1.Visible = False
    End Sub
    ''' <summary>
    ''' Returns the main form to its no-project state. It empties every list, the tree, the grid and
    ''' the data sheet, resets the caption, unchecks the first recent-project menu and disables
    ''' export.
    ''' </summary>
    Public Sub clearAll()
        frmCorOutMain.DefInstance.netSimLinksAvailable.Items.Clear()
        frmCorOutMain.DefInstance.netSimLinksSelected.Items.Clear()
        frmCorOutMain.DefInstance.freSimLinksAvailable.Items.Clear()
        frmCorOutMain.DefInstance.freSimLinksSelected.Items.Clear()
        frmCorOutMain.DefInstance.coroutTree.Nodes.Clear()
        frmCorOutMain.DefInstance.statsGrid.DataSource = Nothing
        frmCorOutMain.DefInstance.Text = "COROUT: No project is open"
        frmCorOutMain.DefInstance.mnuPrj1.Checked = False

        frmCorOutMain.DefInstance.dpBox.Items.Clear()
        frmCorOutMain.DefInstance.statBox.Items.Clear()
        ' intervalBox may be data-bound to an ArrayList, and a bound ListBox's Items cannot be
        ' cleared directly. A cleared copy of the bound list is bound in its place instead, which
        ' leaves the box empty.
        If Not frmCorOutMain.DefInstance.intervalBox.DataSource Is Nothing Then
            Dim tmp As ArrayList
            tmp = CType(CType(frmCorOutMain.DefInstance.intervalBox.DataSource, ArrayList).Clone(), ArrayList)
            tmp.Clear()
            frmCorOutMain.DefInstance.intervalBox.DataSource = tmp
        End If
        frmCorOutMain.DefInstance.linkBox.Items.Clear()
        frmCorOutMain.DefInstance.laneBox.Items.Clear()
        frmCorOutMain.DefInstance.dataSheet.Clear()
        frmCorOutMain.DefInstance.mnuExport.Enabled = False
    End Sub
    ''' <summary>
    ''' Fills cmbRun with the numbers 1 to the row count of tblruninfo and selects the highest.
    ''' cmbCI defaults to index 1, which sqStr and statStr map to tValue95 below 30 runs and to 1.96
    ''' from 30 runs up.
    ''' </summary>
    Public Sub statItems()
        frmCorOutMain.DefInstance.cmbCI.SelectedIndex = 1
        frmCorOutMain.DefInstance.cmbRun.Items.Clear()
        Dim lastRunNo As Integer = runNo()
        Dim i As Integer
        For i = 1 To lastRunNo
            frmCorOutMain.DefInstance.cmbRun.Items.Add(i)
        Next
        ' After the loop i is lastRunNo + 1, so i - 1 is the last run added. For example, 3 runs
        ' give the items 1, 2 and 3 and select 3. With no runs i is 1, and the value 0 matches no
        ' item.
        frmCorOutMain.DefInstance.cmbRun.SelectedItem = i - 1
    End Sub
    ''' <summary>
    ''' Counts runs by loading every tblruninfo row into a DataTable. The queries compare runid
    ''' against the number chosen from this range with runid &lt;= selected, so the selected run
    ''' also includes every lower run id.
    ''' </summary>
    Public Function runNo() As Integer
        Dim runDt As New DataTable
        Dim run As Integer
        Dim runNoDA As New OleDbDataAdapter("select * from tblruninfo", dbUtil.dbConn)
        runNoDA.Fill(runDt)
        run = runDt.Rows.Count
        runDt.Dispose()
        runNoDA.Dispose()
        Return run
    End Function
    ''' <summary>
    ''' Gives the same count through DAO. A DAO recordset's RecordCount covers only the rows visited
    ''' so far, so MoveLast is called before reading it. BOF right after opening means the table is
    ''' empty, and 0 is returned.
    ''' </summary>
    Public Function runNoDAO() As Integer
        Dim rsRunNo As DAO.Recordset
        Dim tblName As String = "tblRunInfo"
        Dim runNo As Integer

        rsRunNo = dbUtil.dbs.OpenRecordset(tblName)
        If Not rsRunNo.BOF Then
            rsRunNo.MoveLast()
            runNo = rsRunNo.RecordCount
        Else : runNo = 0
        End If
        rsRunNo.Close()
        Return runNo
    End Function
    ''' <summary>
    ''' Builds the cell expression for the grid crosstab from the statsBar toggle buttons. Buttons 1
    ''' to 5 each add str(round(&lt;button text&gt;(dPoint),2)), button 0 puts an upper bound avg +
    ''' stdev * factor in front, and button 6 appends a lower bound avg - stdev * factor. Parts are
    ''' joined with +', '+ so each pivot cell holds one text value. An empty result means no button
    ''' is pressed.
    ''' </summary>
    Public Function sqStr(ByVal dPoint As String) As String
        Dim colStr As String = ""
        Dim col As Byte
        Dim RunNo As Integer
        Dim tValue As String
        For col = 1 To 5
            If frmCorOutMain.DefInstance.statsBar.Buttons(col).Pushed Then
                If colStr <> "" Then colStr = colStr & "+', '+"
                ' The button text is pasted in as the SQL function name, so it has to be an
                ' aggregate the database accepts. For example, the text Avg with dPoint Speed
                ' gives str(round(Avg(Speed),2)).
                colStr = colStr & "str(round(" & frmCorOutMain.DefInstance.statsBar.Buttons(col).Text & "(" & dPoint & "),2))"
            End If
        Next
        ' The factor is a table or constant value divided by the square root of the selected run
        ' count. For example, 4 runs at cmbCI index 1 give 2.776 / 2 = 1.388. Str renders this
        ' with a leading space, as " 1.388", and it is pasted straight into the SQL text.
        RunNo = CInt(frmCorOutMain.DefInstance.cmbRun.SelectedItem)
        ' Below 30 runs the table is read at index RunNo - 1, so the selected run count has to be
        ' between 1 and 29 on that path. From 30 runs up, the three constants replace the tables.
        If RunNo >= 30 Then
            Select Case frmCorOutMain.DefInstance.cmbCI.SelectedIndex
                Case 0
                    ' For example, 36 runs at index 0 give 1.645 / 6, about 0.274, and this factor
                    ' multiplies stdev in both bound expressions.
                    tValue = Str(1.645 / Math.Sqrt(CDbl(RunNo)))
                Case 1
                    tValue = Str(1.96 / Math.Sqrt(CDbl(RunNo)))
                Case 2
                    tValue = Str(2.55 / Math.Sqrt(CDbl(RunNo)))
            End Select
        Else
            Select Case frmCorOutMain.DefInstance.cmbCI.SelectedIndex
                Case 0
                    tValue = Str(tValue90(RunNo - 1) / Math.Sqrt(CDbl(RunNo)))
                Case 1
                    tValue = Str(tValue95(RunNo - 1) / Math.Sqrt(CDbl(RunNo)))
                Case 2
                    tValue = Str(tValue99(RunNo - 1) / Math.Sqrt(CDbl(RunNo)))
            End Select
        End If
        ' The upper bound is placed before the other parts. Each cell therefore reads: upper
        ' bound, then buttons 1 to 5 in button order, then lower bound.
        If frmCorOutMain.DefInstance.statsBar.Buttons(0).Pushed Then
            If colStr <> "" Then colStr = "+', '+" & colStr

            colStr = "str(round(avg(" & dPoint & ")+ stdev(" & dPoint & ")*" & tValue & ",2))" & colStr
        End If
        If frmCorOutMain.DefInstance.statsBar.Buttons(6).Pushed Then
            If colStr <> "" Then colStr = colStr & "+', '+"
            colStr = colStr & "str(round(avg(" & dPoint & ")- stdev(" & dPoint & ")*" & tValue & ",2))"
        End If
        Return colStr
    End Function
    ''' <summary>
    ''' Fills statsGrid for one data point of one table with a crosstab. There is one row per link,
    ''' lane, movement or section and one column per IntervalId, and each cell holds the text built
    ''' by sqStr over all runs up to the selected run. Link and lane tables also merge in
    ''' time-period columns from their companion tables when those hold the same data point. Cases
    ''' that build their own table set the grid and exit; the others fall through to the shared
    ''' assignment at the end.
    ''' </summary>
    Public Sub gridData(ByVal tName As String, ByVal dPoint As String)
        Dim adapter As OleDbDataAdapter
        Dim dataTbl As New DataTable
        Dim i As Integer
        Dim sString, rString As String
        Dim tString As String = "("
        Dim query As String
        Dim dRow As DataRow

        rString = "("
        Select Case tName
            ' tblFreLink reads the freSimLinksSelected list and tblNetPerson reads
            ' netSimLinksSelected. Inside this shared case, the InStr test for Fre in the table
            ' name picks the list.
            Case "tblNetPerson", "tblFreLink"
                If InStr(tName, "Fre") <> 0 Then
                    If frmCorOutMain.DefInstance.freSimLinksSelected.Items.Count = 0 Then
                        MsgBox("Please select links in the selection tab!", MsgBoxStyle.Exclamation)
                        Exit Sub
                    End If
                    ' Items look like "(  12, 345)", as collectLinks writes them. Mid(...,2,4)
                    ' therefore gives the from node and Mid(...,7,4) the to node, which trim to 12
                    ' and 345. The loop stops one item early so the last item can close each list
                    ' with ")". After the loop i already points at that last item, and with a
                    ' single item the loop body never runs and i stays 0.
                    For i = 0 To frmCorOutMain.DefInstance.freSimLinksSelected.Items.Count - 2
                        rString &= Trim(Mid(CStr(frmCorOutMain.DefInstance.freSimLinksSelected.Items(i)), 2, 4)) & ","
                        tString &= Trim(Mid(CStr(frmCorOutMain.DefInstance.freSimLinksSelected.Items(i)), 7, 4)) & ","
                    Next
                    rString &= Trim(Mid(CStr(frmCorOutMain.DefInstance.freSimLinksSelected.Items(i)), 2, 4)) & ")"
                    tString &= Trim(Mid(CStr(frmCorOutMain.DefInstance.freSimLinksSelected.Items(i)), 7, 4)) & ")"
                Else

                    If frmCorOutMain.DefInstance.netSimLinksSelected.Items.Count = 0 Then
                        MsgBox("Please select links in the selection tab!", MsgBoxStyle.Exclamation)
                        Exit Sub
                    End If

                    For i = 0 To frmCorOutMain.DefInstance.netSimLinksSelected.Items.Count - 2
                        rString &= Trim(Mid(CStr(frmCorOutMain.DefInstance.netSimLinksSelected.Items(i)), 2, 4)) & ","
                        tString &= Trim(Mid(CStr(frmCorOutMain.DefInstance.netSimLinksSelected.Items(i)), 7, 4)) & ","
                    Next
                    rString &= Trim(Mid(CStr(frmCorOutMain.DefInstance.netSimLinksSelected.Items(i)), 2, 4)) & ")"
                    tString &= Trim(Mid(CStr(frmCorOutMain.DefInstance.netSimLinksSelected.Items(i)), 7, 4)) & ")"
                End If
                sString = sqStr(dPoint)
                If sString = "" Then
                    frmCorOutMain.DefInstance.statsGrid.DataSource = Nothing
                    Exit Sub
                End If
                ' TRANSFORM takes sString as the cell value, the SELECT columns become row
                ' headings, and PIVOT IntervalId makes one column per interval. The runid filter
                ' pools all runs up to the selected one into each aggregate. The from and to
                ' filters are separate IN lists, so any listed from node paired with any listed to
                ' node passes.
                query = "TRANSFORM " & sString & _
                            " SELECT FromNode as [From Node], ToNode as [To Node] FROM(" & tName & ")" & _
                            "where (fromnode in " & rString & ") and (tonode in " & tString & ") and runid<=" & CStr(frmCorOutMain.DefInstance.cmbRun.SelectedItem) & _
                            " GROUP BY FromNode, ToNode PIVOT IntervalId"

                adapter = New OleDbDataAdapter(query, dbUtil.dbConn)
                adapter.Fill(dataTbl)
                ' The first two columns are the From Node and To Node headings. colNames renames
                ' the pivot columns from index 2 onward to 0-<duration> Sec, in interval order.
                colNames(dataTbl, 2)
            ' Link data is shown with interval columns and, when tblnetSpecificLink has a column
            ' named dPoint, time-period columns from that table merged into the same rows.
            Case "tblNetLink"
                If frmCorOutMain.DefInstance.netSimLinksSelected.Items.Count = 0 Then
                    MsgBox("Please select links in the selection tab!", MsgBoxStyle.Exclamation)
                    Exit Sub
                End If

                For i = 0 To frmCorOutMain.DefInstance.netSimLinksSelected.Items.Count - 2
                    rString &= Trim(Mid(CStr(frmCorOutMain.DefInstance.netSimLinksSelected.Items(i)), 2, 4)) & ","
                    tString &= Trim(Mid(CStr(frmCorOutMain.DefInstance.netSimLinksSelected.Items(i)), 7, 4)) & ","
                Next
                rString &= Trim(Mid(CStr(frmCorOutMain.DefInstance.netSimLinksSelected.Items(i)), 2, 4)) & ")"
                tString &= Trim(Mid(CStr(frmCorOutMain.DefInstance.netSimLinksSelected.Items(i)), 7, 4)) & ")"
                sString = sqStr(dPoint)
                If sString = "" Then
                    frmCorOutMain.DefInstance.statsGrid.DataSource = Nothing
                    Exit Sub
                End If
                query = "TRANSFORM " & sString & _
                            " SELECT FromNode as [From Node], ToNode as [To Node] FROM(" & tName & ")" & _
                            "where (fromnode in " & rString & ") and (tonode in " & tString & ") and runid<=" & CStr(frmCorOutMain.DefInstance.cmbRun.SelectedItem) & _
                            " GROUP BY FromNode, ToNode PIVOT IntervalId"

                Dim ds As New DataSet
                adapter = New OleDbDataAdapter(query, dbUtil.dbConn)
                ' FillSchema creates the table before any rows arrive, so the primary key on From
                ' Node and To Node can be set first. Merge needs that key to line the two
                ' crosstabs up row by row instead of appending the companion's rows.
                adapter.FillSchema(ds, SchemaType.Source)
                ds.Tables(0).PrimaryKey = New DataColumn() {ds.Tables(0).Columns(0), _
                                                            ds.Tables(0).Columns(1)}
                adapter.Fill(ds)
                Dim spDt As New DataTable
                Dim spString As String
                Dim spDs As DataSet

                adapter = New OleDbDataAdapter("select * from tblnetSpecificLink", dbUtil.dbConn)
                adapter.FillSchema(spDt, SchemaType.Mapped)
                ' existCol looks only at the companion table's schema. When dPoint is not one of
                ' its columns, the companion query is skipped and the grid shows interval columns
                ' alone.
                If existCol(spDt, dPoint) Then
                    spString = "TRANSFORM " & sString & _
                                " SELECT FromNode as [From Node], ToNode as [To Node] FROM(" & "tblnetSpecificLink" & ")" & _
                                "where (fromnode in " & rString & ") and (tonode in " & tString & ") and runid<=" & CStr(frmCorOutMain.DefInstance.cmbRun.SelectedItem) & _
                                " GROUP BY FromNode, ToNode PIVOT IntervalId"

                    adapter = New OleDbDataAdapter(spString, dbUtil.dbConn)
                    spDs = New DataSet
                    adapter.Fill(spDs)

                    ' The two tables are renamed differently: colNames gives the main pivot
                    ' columns interval labels and colName gives the companion's columns period
                    ' labels, which keeps the merged column names distinct. Both DataSets name
                    ' their filled table Table, and Merge pairs the tables by that name.
                    colNames(ds.Tables(0), 2)
                    colName(spDs.Tables(0), 2)
                    ds.Merge(spDs)
                Else
                    colNames(ds.Tables(0), 2)
                End If

                frmCorOutMain.DefInstance.statsGrid.DataSource = ds.Tables(0)
                Exit Sub

            ' Movement tables add Movement as a third row heading, so the pivot columns start at
            ' index 3.
            Case "tblNetMovement1", "tblNetMovement2", "tblNetMovement3", "tblNetMovement4"
                If frmCorOutMain.DefInstance.netSimLinksSelected.Items.Count = 0 Then
                    MsgBox("Please select links in the selection tab!", MsgBoxStyle.Exclamation)
                    Exit Sub
                End If

                For i = 0 To frmCorOutMain.DefInstance.netSimLinksSelected.Items.Count - 2
                    rString &= Trim(Mid(CStr(frmCorOutMain.DefInstance.netSimLinksSelected.Items(i)), 2, 4)) & ","
                    tString &= Trim(Mid(CStr(frmCorOutMain.DefInstance.netSimLinksSelected.Items(i)), 7, 4)) & ","
                Next
                rString &= Trim(Mid(CStr(frmCorOutMain.DefInstance.netSimLinksSelected.Items(i)), 2, 4)) & ")"
                tString &= Trim(Mid(CStr(frmCorOutMain.DefInstance.netSimLinksSelected.Items(i)), 7, 4)) & ")"
                sString = sqStr(dPoint)
                If sString = "" Then
                    frmCorOutMain.DefInstance.statsGrid.DataSource = Nothing
                    Exit Sub
                End If
                query = "TRANSFORM " & sString & _
                            " SELECT FromNode as [From Node], ToNode as [To Node], Movement FROM(" & tName & ")" & _
                            "where (fromnode in " & rString & ") and (tonode in " & tString & ") and runid<=" & CStr(frmCorOutMain.DefInstance.cmbRun.SelectedItem) & _
                            " GROUP BY FromNode, ToNode, Movement PIVOT IntervalId"

                adapter = New OleDbDataAdapter(query, dbUtil.dbConn)
                adapter.Fill(dataTbl)
                colNames(dataTbl, 3)

            ' Lane rows are keyed on From Node, To Node and Lane, and Name is a fourth row
            ' heading, so the pivot columns start at index 4. The merge with tblNetSpecificLane
            ' follows the tblNetLink case.
            Case "tblNetLane"
                If frmCorOutMain.DefInstance.netSimLinksSelected.Items.Count = 0 Then
                    MsgBox("Please select links in the selection tab!", MsgBoxStyle.Exclamation)
                    Exit Sub
                End If

                For i = 0 To frmCorOutMain.DefInstance.netSimLinksSelected.Items.Count - 2
                    rString &= Trim(Mid(CStr(frmCorOutMain.DefInstance.netSimLinksSelected.Items(i)), 2, 4)) & ","
                    tString &= Trim(Mid(CStr(frmCorOutMain.DefInstance.netSimLinksSelected.Items(i)), 7, 4)) & ","
                Next
                rString &= Trim(Mid(CStr(frmCorOutMain.DefInstance.netSimLinksSelected.Items(i)), 2, 4)) & ")"
                tString &= Trim(Mid(CStr(frmCorOutMain.DefInstance.netSimLinksSelected.Items(i)), 7, 4)) & ")"
                sString = sqStr(dPoint)
                If sString = "" Then
                    frmCorOutMain.DefInstance.statsGrid.DataSource = Nothing
                    Exit Sub
                End If
                query = "TRANSFORM " & sString & _
                            " SELECT FromNode as [From Node], ToNode as [To Node], lane as [Lane], Name as [Name] FROM(" & tName & ")" & _
                            "where (fromnode in " & rString & ") and (tonode in " & tString & ") and runid<=" & CStr(frmCorOutMain.DefInstance.cmbRun.SelectedItem) & _
                            " GROUP BY FromNode, ToNode, Lane,name PIVOT IntervalId"

                Dim ds As New DataSet
                adapter = New OleDbDataAdapter(query, dbUtil.dbConn)
                adapter.FillSchema(ds, SchemaType.Source)
                ds.Tables(0).PrimaryKey = New DataColumn() {ds.Tables(0).Columns(0), _
                                                            ds.Tables(0).Columns(1), _
                                                            ds.Tables(0).Columns(2)}
                adapter.Fill(ds)
                Dim spDt As New DataTable
                Dim spString As String
                Dim spDs As DataSet

                adapter = New OleDbDataAdapter("select * from tblnetSpecificLane", dbUtil.dbConn)
                adapter.FillSchema(spDt, SchemaType.Mapped)
                If existCol(spDt, dPoint) Then
                    spString = "TRANSFORM " & sString & _
                                " SELECT FromNode as [From Node], ToNode as [To Node], lane as [Lane], Name as [Name] FROM(" & "tblNetSpecificLane" & ")" & _
                                "where (fromnode in " & rString & ") and (tonode in " & tString & ") and runid<=" & CStr(frmCorOutMain.DefInstance.cmbRun.SelectedItem) & _
                                " GROUP BY FromNode, ToNode, Lane,name PIVOT IntervalId"

                    adapter = New OleDbDataAdapter(spString, dbUtil.dbConn)
                    spDs = New DataSet
                    adapter.Fill(spDs)

                    colNames(ds.Tables(0), 4)
                    colName(spDs.Tables(0), 4)
                    ds.Merge(spDs)
                Else
                    colNames(ds.Tables(0), 4)
                End If

                frmCorOutMain.DefInstance.statsGrid.DataSource = ds.Tables(0)
                Exit Sub

            ' Lanes from tblFreLane use the freSimLinksSelected list and one extra heading, Lane.
            ' There is no companion merge for this table.
            Case "tblFreLane"
                If frmCorOutMain.DefInstance.freSimLinksSelected.Items.Count = 0 Then
                    MsgBox("Please select links in the selection tab!", MsgBoxStyle.Exclamation)
                    Exit Sub
                End If

                For i = 0 To frmCorOutMain.DefInstance.freSimLinksSelected.Items.Count - 2
                    rString &= Trim(Mid(CStr(frmCorOutMain.DefInstance.freSimLinksSelected.Items(i)), 2, 4)) & ","
                    tString &= Trim(Mid(CStr(frmCorOutMain.DefInstance.freSimLinksSelected.Items(i)), 7, 4)) & ","
                Next
                rString &= Trim(Mid(CStr(frmCorOutMain.DefInstance.freSimLinksSelected.Items(i)), 2, 4)) & ")"
                tString &= Trim(Mid(CStr(frmCorOutMain.DefInstance.freSimLinksSelected.Items(i)), 7, 4)) & ")"
                sString = sqStr(dPoint)
                If sString = "" Then
                    frmCorOutMain.DefInstance.statsGrid.DataSource = Nothing
                    Exit Sub
                End If
                query = "TRANSFORM " & sString & _
                            " SELECT FromNode as [From Node], ToNode as [To Node], lane as [Lane] FROM(" & tName & ")" & _
                            "where (fromnode in " & rString & ") and (tonode in " & tString & ") and runid<=" & CStr(frmCorOutMain.DefInstance.cmbRun.SelectedItem) & _
                            " GROUP BY FromNode, ToNode, Lane PIVOT IntervalId"

                adapter = New OleDbDataAdapter(query, dbUtil.dbConn)
                adapter.Fill(dataTbl)
                colNames(dataTbl, 3)

            ' Sections have no link filter, so every section in the table is listed. The pivot
            ' columns start right after the Section No heading.
            Case "tblNetSection"
                sString = sqStr(dPoint)
                If sString = "" Then
                    frmCorOutMain.DefInstance.statsGrid.DataSource = Nothing
                    Exit Sub
                End If
                query = "TRANSFORM " & sString & _
                         " SELECT  sectionNo as [Section No] FROM(" & tName & ")" & _
                         " where runid<=" & CStr(frmCorOutMain.DefInstance.cmbRun.SelectedItem) & _
                         " GROUP BY sectionNo PIVOT IntervalId"

                adapter = New OleDbDataAdapter(query, dbUtil.dbConn)
                adapter.Fill(dataTbl)
                colNames(dataTbl, 1)

            ' These tables hold one value per interval, so the plain grouped query returns a
            ' column of cells that is turned into a single grid row. makeGridTable builds one
            ' column per returned row, and the text from row i goes under column i.
            Case "tblFresimNetwork", "tblNetwork"
                sString = sqStr(dPoint)
                If sString = "" Then
                    frmCorOutMain.DefInstance.statsGrid.DataSource = Nothing
                    Exit Sub
                End If
                query = "select " & sString & ", intervalid from " & tName & _
                         " where runid<=" & CStr(frmCorOutMain.DefInstance.cmbRun.SelectedItem) & _
                         " group by intervalid"
                Dim curTbl As DataTable
                adapter = New OleDbDataAdapter(query, dbUtil.dbConn)
                adapter.Fill(dataTbl)
                ' makeGridTable labels column i from interval id i + 1. This layout expects the
                ' grouped rows to come back in interval order starting at interval 1.
                curTbl = makeGridTable(dataTbl.Rows.Count)
                i = 0
                dRow = curTbl.NewRow
                For i = 0 To dataTbl.Rows.Count - 1
                    dRow(i) = dataTbl.Rows(i)(0)
                Next
                curTbl.Rows.Add(dRow)
                frmCorOutMain.DefInstance.statsGrid.DataSource = curTbl
                Exit Sub

            ' Uses the same single-row layout as the network case. When tblnetSpecificNetwork
            ' holds the data point, addCol appends time-period columns after the interval columns
            ' and the companion's values fill them.
            Case "tblNetsimNetwork"
                Dim newDT As DataTable
                Dim netDt As DataTable
                Dim fromCol As Integer
                sString = sqStr(dPoint)
                If sString = "" Then
                    frmCorOutMain.DefInstance.statsGrid.DataSource = Nothing
                    Exit Sub
                End If
                query = "select " & sString & ", intervalid from " & tName & _
                         " where runid<=" & CStr(frmCorOutMain.DefInstance.cmbRun.SelectedItem) & _
                         " group by intervalid"
                Dim curTbl As DataTable
                adapter = New OleDbDataAdapter(query, dbUtil.dbConn)
                adapter.Fill(dataTbl)
                curTbl = makeGridTable(dataTbl.Rows.Count)
                i = 0
                dRow = curTbl.NewRow
                For i = 0 To dataTbl.Rows.Count - 1
                    dRow(i) = dataTbl.Rows(i)(0)
                Next
                netDt = New DataTable
                adapter = New OleDbDataAdapter("select * from tblnetSpecificNetwork", dbUtil.dbConn)
                adapter.FillSchema(netDt, SchemaType.Mapped)
                newDT = New DataTable
                If existCol(netDt, dPoint) Then
                    query = "select " & sString & ", intervalid from " & "tblNetSpecificNetwork" & _
                             " where runid<=" & CStr(frmCorOutMain.DefInstance.cmbRun.SelectedItem) & _
                             " group by intervalid"
                    adapter = New OleDbDataAdapter(query, dbUtil.dbConn)
                    adapter.Fill(newDT)
                    ' fromCol is the index of the first appended column. For example, 4 interval
                    ' columns make fromCol 4, so the companion's first row lands in column 4.
                    fromCol = curTbl.Columns.Count
                    addCol(curTbl, newDT.Rows.Count)
                    For i = 0 To newDT.Rows.Count - 1
                        dRow(i + fromCol) = newDT.Rows(i)(0)
                    Next
                End If

                ' The row is added only after every cell, including the appended period columns,
                ' has been set.
                curTbl.Rows.Add(dRow)

                frmCorOutMain.DefInstance.statsGrid.DataSource = curTbl
                Exit Sub
        End Select

        ' This shared assignment is reached only by the cases that fill dataTbl and do not exit
        ' early: tblNetPerson, tblFreLink, the movement tables, tblFreLane and tblNetSection.
        frmCorOutMain.DefInstance.statsGrid.DataSource = dataTbl
    End Sub
    ''' <summary>
    ''' Appends col text columns to tblName, each labelled with one time-period range. A label runs
    ''' from the longest duration of one period to the longest of the next, starting with period 1
    ''' to period 2. For example, period maxima of 900, 1800 and 2700 with col = 2 give 900-1800 Sec
    ''' and 1800-2700 Sec. The array starts at index 1, so element 0 stays unused.
    ''' </summary>
    Private Sub addCol(ByVal tblName As DataTable, ByVal col As Integer)
        Dim cmd As New OleDbCommand
        Dim fromSec, toSec As Integer
        Dim column() As DataColumn
        Dim i As Integer


        cmd.Connection = dbUtil.dbConn
        cmd.CommandText = "select max(duration) from tblintervalinfo where timeperiod=1 group by timeperiod"
        ' ExecuteScalar returns Nothing when a period has no rows, and CInt turns Nothing into 0,
        ' so such a period shows 0 in its label.
        fromSec = CInt(cmd.ExecuteScalar)
        For i = 1 To col
            cmd.CommandText = "select max(duration) from tblintervalinfo where timeperiod=" & (i + 1).ToString & " group by timeperiod"
            toSec = CInt(cmd.ExecuteScalar)
            ReDim Preserve column(i)
            column(i) = New DataColumn
            column(i).ColumnName = fromSec.ToString & "-" & toSec.ToString & " Sec"
            column(i).DataType = System.Type.GetType("System.String")
            tblName.Columns.Add(column(i))
            fromSec = toSec
        Next
        cmd.Dispose()
    End Sub
    ''' <summary>
    ''' Builds an empty table named GridTable with col text columns. Column i, for i from 1 to col,
    ''' is labelled 0-&lt;duration&gt; Sec using the interval whose id is i. Each label costs one
    ''' scalar query.
    ''' </summary>
    Private Function makeGridTable(ByVal col As Integer) As DataTable
        Dim cmd As New OleDbCommand
        Dim i As Integer
        Dim column() As DataColumn
        Dim gridTable As New DataTable("GridTable")

        cmd.Connection = dbUtil.dbConn

        For i = 1 To col
            cmd.CommandText = "select duration from tblintervalinfo where intervalid=" & i.ToString
            ReDim Preserve column(i)
            column(i) = New DataColumn
            column(i).ColumnName = "0-" & Trim(Str(cmd.ExecuteScalar)) & " Sec"
            column(i).DataType = System.Type.GetType("System.String")
            gridTable.Columns.Add(column(i))
        Next
        cmd.Dispose()
        Return gridTable
    End Function
    ''' <summary>
    ''' Compares colName against every column name of the table. When nothing matches, the function
    ''' ends without a Return, and VB returns the Boolean default False.
    ''' </summary>
    Public Function existCol(ByVal tbl As DataTable, ByVal colName As String) As Boolean
        Dim col As DataColumn
        For Each col In tbl.Columns
            If colName = col.ColumnName Then
                Return True
            End If
        Next
    End Function
    ''' <summary>
    ''' Renames every column from index col onward to a time-period range. Column col gets period
    ''' 1's maximum to period 2's maximum, the next column period 2 to period 3, and so on, matching
    ''' the labels addCol creates. gridData uses it on companion crosstabs before merging so their
    ''' columns differ from the interval columns.
    ''' </summary>
    Public Sub colName(ByVal tbl As DataTable, ByVal col As Integer)
        Dim cmd As New OleDbCommand
        Dim fromSec, toSec As Integer
        Dim i As Integer
        cmd.Connection = dbUtil.dbConn
        cmd.CommandText = "select max(duration) from tblintervalinfo where timeperiod=1 group by timeperiod"
        fromSec = CInt(cmd.ExecuteScalar)
        For i = col To tbl.Columns.Count - 1
            ' Str gives a leading space for non-negative numbers, for example Str(2) is " 2". The
            ' database reads this as the same number inside the SQL text.
            cmd.CommandText = "select max(duration) from tblintervalinfo where timeperiod=" & Str(i - col + 2) & " group by timeperiod"
            toSec = CInt(cmd.ExecuteScalar)
            tbl.Columns(i).ColumnName = fromSec.ToString & "-" & toSec.ToString & " Sec"
            fromSec = toSec
        Next
        cmd.Dispose()
    End Sub
    ''' <summary>
    ''' Renames columns from index col onward to 0-&lt;duration&gt; Sec. The first pivot column
    ''' takes interval 1's duration, the next interval 2's, and so on. For example, with col = 2 and
    ''' durations 300 and 600, the third and fourth columns become 0-300 Sec and 0-600 Sec. Pivot
    ''' columns must therefore arrive in interval order.
    ''' </summary>
    Public Sub colNames(ByVal tbl As DataTable, ByVal col As Integer)
        Dim cmd As New OleDbCommand
        cmd.Connection = dbUtil.dbConn
        For i As Integer = col To tbl.Columns.Count - 1
            cmd.CommandText = "select duration from tblintervalinfo where intervalid=" & Str(i - col + 1)
            tbl.Columns(i).ColumnName = "0-" & Trim(Str(cmd.ExecuteScalar)) & " Sec"
        Next
        cmd.Dispose()
    End Sub
    ''' <summary>
    ''' Adds every link in tblLinkinfo to a selected list: type 2 goes to netSimLinksSelected and
    ''' all other types go to freSimLinksSelected. Links touching any node numbered 8000 or more are
    ''' left out. Each item is formatted as {from,4} and {to,4} inside brackets, the layout every
    ''' query builder parses with Mid. The node filter keeps non-negative ids within four digits.
    ''' Items are appended, so the lists have to be empty beforehand, as clearAll leaves them.
    ''' </summary>
    Public Sub collectLinks()
        Dim netSimLinks As New DataTable
        Dim freSimLinks As New DataTable
        Dim adapter As OleDbDataAdapter
        Dim i As Integer

        adapter = New OleDbDataAdapter("select fromnode, tonode from tblLinkinfo where type=2 and fromnode<8000 and tonode<8000", dbUtil.dbConn)
        adapter.Fill(netSimLinks)

        adapter = New OleDbDataAdapter("select fromnode, tonode from tblLinkinfo where type<>2 and fromnode<8000 and tonode<8000", dbUtil.dbConn)
        adapter.Fill(freSimLinks)

        For i = 0 To netSimLinks.Rows.Count - 1
            frmCorOutMain.DefInstance.netSimLinksSelected.Items.Add(String.Format("({0,4:G},{1,4:G})", netSimLinks.Rows(i)("fromnode"), netSimLinks.Rows(i)("tonode")))
        Next
        For i = 0 To freSimLinks.Rows.Count - 1
            frmCorOutMain.DefInstance.freSimLinksSelected.Items.Add(String.Format("({0,4:G},{1,4:G})", freSimLinks.Rows(i)("fromnode"), freSimLinks.Rows(i)("tonode")))
        Next
        netSimLinks.Clear()
        freSimLinks.Clear()
    End Sub
    ''' <summary>
    ''' Looks up the display name, units and definition of one data point in tbldatahead and shows
    ''' them in two labels. OleDb binds the ? placeholders by position, so the parameters must be
    ''' added in query order. At least one matching row is required, because row 0 is read without a
    ''' check. A null unit shows as "- No unit found".
    ''' </summary>
    Public Sub showDetails(ByVal tName As String, ByVal dPoint As String)
        Dim adapter As OleDbDataAdapter
        Dim detailInfo As New DataTable
        Dim query As String
        query = "select Name, NativeUnits, defn from tbldatahead where table=? and datapoint=?"
        adapter = New OleDbDataAdapter(query, dbUtil.dbConn)
        adapter.SelectCommand.Parameters.Add(New OleDbParameter("table", tName))
        adapter.SelectCommand.Parameters.Add(New OleDbParameter("datapoint", dPoint))
        adapter.Fill(detailInfo)
        If IsDBNull(detailInfo.Rows(0)("nativeunits")) Then
            frmCorOutMain.DefInstance.lblNameUnit.Text = detailInfo.Rows(0)("Name") + "- No unit found"
        Else : frmCorOutMain.DefInstance.lblNameUnit.Text = detailInfo.Rows(0)("Name") + "-" + detailInfo.Rows(0)("nativeunits")
        End If
        frmCorOutMain.DefInstance.lblDefn.Text = CStr(detailInfo.Rows(0)("defn"))
        detailInfo.Clear()
    End Sub
    ''' <summary>
    ''' Rebuilds coroutTree in four levels. The root is Output Statistics, then one node per data
    ''' group, then one per table description among tables flagged selected in tblselected, then
    ''' data point groups with their data point leaves. Leaves in the group named A Group hang
    ''' directly under the table node, while other groups get their own node. Every leaf's Tag is
    ''' table:datapoint. Fill appends to a table, so each reused DataTable is cleared after use.
    ''' </summary>
    Public Sub makeTree()
        Dim adapter As OleDbDataAdapter
        Dim tblInfo As New DataTable
        Dim dpInfo As New DataTable
        Dim dataGroups As New DataTable
        Dim dpGroups As New DataTable

        Dim parent, child, grandChild, cNode, curIndex, endIndex, gGrandChild As Integer
        Dim pNode, curNode As TreeNode

        frmCorOutMain.DefInstance.coroutTree.Nodes.Clear()
        ''find and fill data group trees
        adapter = New OleDbDataAdapter("Select DataGroup from tblDataHead group by datagroup", dbUtil.dbConn)
        adapter.Fill(dataGroups)
        pNode = New TreeNode("Output Statistics")
        frmCorOutMain.DefInstance.coroutTree.Nodes.Add(pNode)
        For parent = 0 To dataGroups.Rows.Count - 1
            pNode = New TreeNode(CStr(dataGroups.Rows(parent).Item(0)))
            frmCorOutMain.DefInstance.coroutTree.Nodes.Item(0).Nodes.Add(pNode)
            ' endIndex is this group's position under the root. Nodes are added through index
            ' paths from the root rather than through pNode, so these saved indexes have to stay
            ' valid while the group is filled.
            endIndex = pNode.Index
            ''fill group nodes
            adapter = New OleDbDataAdapter("Select table, tabledes from tblDataHead where datagroup=?" & _
                                                " and table in ( select table from tblselected where selected=true)" & _
                                                " group by table, tabledes", dbUtil.dbConn)
            adapter.SelectCommand.Parameters.Add(New OleDbParameter("datagroup", dataGroups.Rows(parent).Item(0)))
            adapter.Fill(tblInfo)
            ' A group with no selected tables is removed again right away and never shows. Its
            ' child loop then runs zero times.
            If tblInfo.Rows.Count <= 0 Then
                frmCorOutMain.DefInstance.coroutTree.Nodes.Item(0).Nodes.RemoveAt(endIndex)
            End If
            For child = 0 To tblInfo.Rows.Count - 1
                ' Tables described as Movement Data are handled separately because several tables
                ' share that description. All other tables are queried by their table name.
                If tblInfo.Rows(child).Item("tabledes") <> "Movement Data" Then
                    pNode = New TreeNode(CStr(tblInfo.Rows(child).Item("tabledes")))
                    frmCorOutMain.DefInstance.coroutTree.Nodes.Item(0).Nodes.Item(endIndex).Nodes.Add(pNode)
                    curIndex = pNode.Index
                    adapter = New OleDbDataAdapter("select datapointgroup from tbldatahead where type=false and table=?" & _
                                                    " group by datapointgroup order by datapointgroup", dbUtil.dbConn)
                    adapter.SelectCommand.Parameters.Add(New OleDbParameter("table", CStr(tblInfo.Rows(child).Item("Table"))))
                    adapter.Fill(dpGroups)
                    For grandChild = 0 To dpGroups.Rows.Count - 1
                        adapter = New OleDbDataAdapter("select datapoint,name,nativeunits from tbldatahead where type=false and table=?" & _
                                                        " and datapointgroup=? order by name", dbUtil.dbConn)
                        adapter.SelectCommand.Parameters.Add(New OleDbParameter("table", CStr(tblInfo.Rows(child).Item("Table"))))
                        adapter.SelectCommand.Parameters.Add(New OleDbParameter("datapointgroup", CStr(dpGroups.Rows(grandChild).Item(0))))
                        adapter.Fill(dpInfo)
                        If dpGroups.Rows(grandChild).Item(0) = "A Group" Then
                            For cNode = 0 To dpInfo.Rows.Count - 1
                                curNode = New TreeNode(CStr(dpInfo.Rows(cNode).Item("name")))
                                curNode.Tag = CStr(tblInfo.Rows(child).Item("table")) + ":" + CStr(dpInfo.Rows(cNode).Item("datapoint"))
                                frmCorOutMain.DefInstance.coroutTree.Nodes.Item(0).Nodes.Item(endIndex).Nodes.Item(curIndex).Nodes.Add(curNode)
                            Next
                        Else
                            pNode = New TreeNode(CStr(dpGroups.Rows(grandChild).Item(0)))
                            frmCorOutMain.DefInstance.coroutTree.Nodes.Item(0).Nodes.Item(endIndex).Nodes.Item(curIndex).Nodes.Add(pNode)
                            gGrandChild = pNode.Index
                            For cNode = 0 To dpInfo.Rows.Count - 1
                                curNode = New TreeNode(CStr(dpInfo.Rows(cNode).Item("name")))
                                curNode.Tag = CStr(tblInfo.Rows(child).Item("table")) + ":" + CStr(dpInfo.Rows(cNode).Item("datapoint"))
                                frmCorOutMain.DefInstance.coroutTree.Nodes.Item(0).Nodes.Item(endIndex).Nodes.Item(curIndex).Nodes.Item(gGrandChild).Nodes.Add(curNode)
                            Next
                        End If
                        dpInfo.Clear()
                    Next
                    dpGroups.Clear()
                Else
                    ' Here data point groups and points are queried by description rather than
                    ' table name, so one node covers every table with the Movement Data
                    ' description. In named groups each leaf takes its table name from its own
                    ' data point row.
                    pNode = New TreeNode(CStr(tblInfo.Rows(child).Item("tabledes")))
                    frmCorOutMain.DefInstance.coroutTree.Nodes.Item(0).Nodes.Item(endIndex).Nodes.Add(pNode)
                    curIndex = pNode.Index
                    adapter = New OleDbDataAdapter("select datapointgroup from tbldatahead where type=false and tabledes=?" & _
                                                    " group by datapointgroup", dbUtil.dbConn)
                    adapter.SelectCommand.Parameters.Add(New OleDbParameter("tabledes", CStr(tblInfo.Rows(child).Item("Tabledes"))))
                    adapter.Fill(dpGroups)
                    For grandChild = 0 To dpGroups.Rows.Count - 1
                        adapter = New OleDbDataAdapter("select table,datapoint,name,nativeunits from tbldatahead where tabledes=?" & _
                                                        " and datapointgroup=?", dbUtil.dbConn)
                        adapter.SelectCommand.Parameters.Add(New OleDbParameter("tabledes", CStr(tblInfo.Rows(child).Item("Tabledes"))))
                        adapter.SelectCommand.Parameters.Add(New OleDbParameter("datapointgroup", CStr(dpGroups.Rows(grandChild).Item(0))))
                        adapter.Fill(dpInfo)
                        If dpGroups.Rows(grandChild).Item(0) = "A Group" Then
                            For cNode = 0 To dpInfo.Rows.Count - 1
                                curNode = New TreeNode(CStr(dpInfo.Rows(cNode).Item("name")))
                                curNode.Tag = CStr(tblInfo.Rows(child).Item("table")) + ":" + CStr(dpInfo.Rows(cNode).Item("datapoint"))
                                frmCorOutMain.DefInstance.coroutTree.Nodes.Item(0).Nodes.Item(endIndex).Nodes.Item(curIndex).Nodes.Add(curNode)
                            Next
                        Else
                            pNode = New TreeNode(CStr(dpGroups.Rows(grandChild).Item(0)))
                            frmCorOutMain.DefInstance.coroutTree.Nodes.Item(0).Nodes.Item(endIndex).Nodes.Item(curIndex).Nodes.Add(pNode)
                            gGrandChild = pNode.Index
                            For cNode = 0 To dpInfo.Rows.Count - 1
                                curNode = New TreeNode(CStr(dpInfo.Rows(cNode).Item("name")))
                                curNode.Tag = CStr(dpInfo.Rows(cNode).Item("table")) + ":" + CStr(dpInfo.Rows(cNode).Item("datapoint"))
                                frmCorOutMain.DefInstance.coroutTree.Nodes.Item(0).Nodes.Item(endIndex).Nodes.Item(curIndex).Nodes.Item(gGrandChild).Nodes.Add(curNode)
                            Next
                        End If
                        dpInfo.Clear()
                    Next
                    ' Adding 3, on top of the loop's own step, skips the next three rows of
                    ' tblInfo. Those rows would otherwise add the same description node again for
                    ' the other movement tables, so this relies on them following directly.
                    child = child + 3
                    dpGroups.Clear()
                End If

            Next
            tblInfo.Clear()
        Next
        frmCorOutMain.DefInstance.coroutTree.Nodes.Item(0).Expand()

    End Sub
    ''' <summary>
    ''' Rewrites RecentPrj.log in the program folder as line pairs of project path and timestamp,
    ''' newest first. fname goes first with the current time, followed by at most four older pairs,
    ''' and any older entry for fname is dropped. The new list is written to tmpRecentPr.log, and
    ''' only then is the old file deleted and the new one renamed. The log must already exist, and
    ''' file numbers 1 and 2 must be free.
    ''' </summary>
    Public Sub updateRecentPrj(ByVal fname As String)
        Dim appPath, curLine As String
        Dim i As Byte
        appPath = Path.GetDirectoryName(Application.ExecutablePath) & "\"
        i = 1
        FileOpen(1, appPath & "RecentPrj.log", OpenMode.Input)
        FileOpen(2, appPath & "tmpRecentPr.log", OpenMode.Output)
        PrintLine(2, fname)
        PrintLine(2, Now.ToString)
        Do While Not EOF(1) And i <= 4
            curLine = LineInput(1)
            ' Lines are read in pairs. A pair whose path differs from fname is copied and counted;
            ' a matching pair has its timestamp read and discarded without counting. For example,
            ' an old list A, B, C, D, E opened with C becomes C, A, B, D, E.
            If fname <> curLine Then
                PrintLine(2, curLine)
                curLine = LineInput(1)
                PrintLine(2, curLine)
                i = CByte(i + 1)
            Else
                curLine = LineInput(1)
            End If
        Loop
        FileClose(1)
        FileClose(2)
        File.Delete(appPath & "RecentPrj.log")
        Rename(appPath & "tmpRecentPr.log", appPath & "RecentPrj.log")
    End Sub
    ''' <summary>
    ''' Shows the recent projects from RecentPrj.log on the five mnuPrj menus. It takes the path
    ''' line of each pair, skips the timestamp line, and checks the first, most recent entry. There
    ''' are five menus, so the log may hold at most five pairs, which updateRecentPrj keeps to.
    ''' </summary>
    Public Sub updateMainMenu()
        Dim appPath As String
        Dim curLine As String
        Dim total As Byte
        Dim prjMenus() As MenuItem = New MenuItem() {frmCorOutMain.DefInstance.mnuPrj1, _
                                                    frmCorOutMain.DefInstance.mnuPrj2, _
                                                    frmCorOutMain.DefInstance.mnuPrj3, _
                                                    frmCorOutMain.DefInstance.mnuPrj4, _
                                                    frmCorOutMain.DefInstance.mnuPrj5}
        appPath = Path.GetDirectoryName(Application.ExecutablePath) & "\"
        total = 0
        FileOpen(1, appPath & "RecentPrj.log", OpenMode.Input)
        Do While Not EOF(1)
            curLine = LineInput(1)
            prjMenus(total).Text = curLine
            prjMenus(total).Enabled = True
            curLine = LineInput(1)
            total = CByte(total + 1)
        Loop
        prjMenus(0).Checked = True
        FileClose(1)
    End Sub
    ''' <summary>
    ''' Returns a size estimate: a fixed 556 plus twice the page count of each of six tables, where
    ''' nPages turns a per-record size and a row count into pages. Each row count comes from a
    ''' full-table query, so one call reads six tables. runNo here is the run-count function.
    ''' </summary>
    Public Function baseSize() As Integer
        Dim rcdSize, totalSize As Integer

        rcdSize = 556
        totalSize = rcdSize

        totalSize = totalSize + 2 * nPages(25, totalIntervals)
        totalSize = totalSize + 2 * nPages(100, totalLinks)
        totalSize = totalSize + 2 * nPages(20, totalNodes)
        totalSize = totalSize + 2 * nPages(284, runNo)
        totalSize = totalSize + 2 * nPages(15, totalFreLane)
        totalSize = totalSize + 2 * nPages(11, totalNetLane)

        Return totalSize
    End Function
    ''' <summary>
    ''' Returns the number of pages needed for nRecord records of bPerRec each, when a page holds
    ''' Int(2048 / bPerRec) whole records; -Int(-x) rounds up. For example, bPerRec 25 fits 81
    ''' records per page, so 100 records give 1.23, rounded up to 2, and 0 records give 0. bPerRec
    ''' must not exceed 2048, so that at least one record fits.
    ''' </summary>
    Public Function nPages(ByRef bPerRec As Short, ByRef nRecord As Integer) As Integer
        Dim x As Double
        nPages = 0
        x = Int(2048 / bPerRec)
        x = nRecord / x
        nPages = CInt(-1 * Int(-x))
    End Function
    ''' <summary>
    ''' Counts rows by filling a DataTable with the whole table. The adapter and the table are
    ''' disposed of once the count has been read.
    ''' </summary>
    Public Function totalNetLane() As Integer
        Dim netSimLaneInfoDt As New DataTable
        Dim cmd As New OleDb.OleDbDataAdapter("select * from tblnetsimlaneinfo", dbUtil.dbConn)
        cmd.Fill(netSimLaneInfoDt)
        totalNetLane = netSimLaneInfoDt.Rows.Count
        cmd.Dispose()
        netSimLaneInfoDt.Dispose()
    End Function
    Public Function totalFreLane() As Integer
        Dim freSimLaneInfoDt As New DataTable
        Dim cmd As New OleDb.OleDbDataAdapter("select * from tblfresimlaneinfo", dbUtil.dbConn)
        cmd.Fill(freSimLaneInfoDt)
        totalFreLane = freSimLaneInfoDt.Rows.Count
        cmd.Dispose()
        freSimLaneInfoDt.Dispose()
    End Function
    Public Function totalIntervals() As Integer
        Dim intervals As New DataTable
        Dim cmd As New OleDb.OleDbDataAdapter("select intervalid from tblintervalinfo", dbUtil.dbConn)
        cmd.Fill(intervals)
        totalIntervals = intervals.Rows.Count
    End Function
    Public Function totalLinks() As Integer
        Dim Links As New DataTable
        Dim cmd As New OleDb.OleDbDataAdapter("select * from tbllinkinfo", dbUtil.dbConn)
        cmd.Fill(Links)
        totalLinks = Links.Rows.Count
    End Function
    Public Function totalNodes() As Integer
        Dim Nodes As New DataTable
        Dim cmd As New OleDb.OleDbDataAdapter("select nodeid from tblnodeinfo", dbUtil.dbConn)
        cmd.Fill(Nodes)
        totalNodes = Nodes.Rows.Count
    End Function
    ''' <summary>
    ''' Uses the same filter as collectLinks, so the count equals the number of items that method
    ''' puts in netSimLinksSelected.
    ''' </summary>
    Public Function totalNetlinks() As Integer
        Dim Links As New DataTable
        Dim cmd As New OleDb.OleDbDataAdapter("select * from tbllinkinfo where type=2 and fromnode<8000 and tonode<8000", dbUtil.dbConn)
        cmd.Fill(Links)
        totalNetlinks = Links.Rows.Count
    End Function
    ''' <summary>
    ''' Uses the complementary filter, so the count equals the number of items collectLinks puts in
    ''' freSimLinksSelected.
    ''' </summary>
    Public Function totalFrelinks() As Integer
        Dim FreLinks As New DataTable
        Dim cmd As New OleDb.OleDbDataAdapter("select * from tbllinkinfo where type<>2 and fromnode<8000 and tonode<8000", dbUtil.dbConn)
        cmd.Fill(FreLinks)
        totalFrelinks = FreLinks.Rows.Count
    End Function
    ''' <summary>
    ''' Counts the section lines in the section statistics block of a result file. The first line of
    ''' the file named by inpFName gives an input path, and its last four characters are replaced by
    ''' .out, so run1.dat becomes run1.out. If the network-wide heading comes before any section
    ''' block, the scan stops and 0 is returned.
    ''' </summary>
    Public Function nSections() As Short
        Dim inpFile, curLine, resFileName As String
        Dim sectionCount As Short

        FileOpen(1, inpFName, OpenMode.Input)
        inpFile = LineInput(1)
        FileClose(1)

        inpFile = Trim(inpFile)
        resFileName = Microsoft.VisualBasic.Left(inpFile, Len(inpFile) - 4)
        resFileName = resFileName & ".out"
        FileOpen(100, resFileName, OpenMode.Input)
        sectionCount = 0

        ' Inside the block, the scan first skips to the column header line. It then counts each
        ' following line with more than one non-space character until the first blank line, and
        ' only that first block is counted.
        Do While Not EOF(100)
            curLine = LineInput(100)
            If InStr(curLine, "NETSIM SECTION SPECIFIC STATISTICS") <> 0 Then
                Do While Not EOF(100)
                    curLine = LineInput(100)
                    If InStr(curLine, "SECTION    MILES     TRIPS") <> 0 Then
                        Exit Do
                    End If
                Loop

                Do While Not EOF(100)
                    curLine = LineInput(100)
                    If Len(Trim(curLine)) > 1 Then
                        sectionCount = CShort(sectionCount + 1)
                    Else
                        Exit Do
                    End If
                Loop
                Exit Do
            End If
            If InStr(curLine, "NETWORK-WIDE AVERAGE STATISTICS") <> 0 Then
                Exit Do
            End If
        Loop
        FileClose(100)
        Return sectionCount
    End Function
    ''' <summary>
    ''' Counts lane rows in the lane statistics block of the same result file. A row is any line
    ''' that begins with an opening bracket whose next character is not 8. The block ends at the
    ''' fuel consumption heading or the network-wide heading, and the count is held in a Short but
    ''' returned as an Integer.
    ''' </summary>
    Public Function nFreLanes() As Integer
        Dim inpFile, curLine, resFileName As String
        Dim laneCount As Short

        FileOpen(1, inpFName, OpenMode.Input)
        inpFile = LineInput(1)
        FileClose(1)

        inpFile = Trim(inpFile)
        resFileName = Microsoft.VisualBasic.Left(inpFile, Len(inpFile) - 4)
        resFileName = resFileName & ".out"
        FileOpen(100, resFileName, OpenMode.Input)
        laneCount = 0

        Do While Not EOF(100)
            curLine = LineInput(100)
            If InStr(curLine, "LINK STATISTICS BY LANE") <> 0 Then
                Do While Not EOF(100)
                    curLine = LineInput(100)
                    If InStr(curLine, "(") = 1 Then
                        If Mid(curLine, 2, 1) <> "8" Then
                            laneCount = CShort(laneCount + 1)
                        End If
                    ElseIf InStr(curLine, "FRESIM CUMULATIVE VALUES OF FUEL CONSUMPTION") <> 0 Or _
                            InStr(curLine, "NETWORK-WIDE AVERAGE STATISTICS") <> 0 Then
                        Exit Do
                    End If
                Loop
                Exit Do
            End If
            If InStr(curLine, "NETWORK-WIDE AVERAGE STATISTICS") <> 0 Then
                Exit Do
            End If
        Loop
        FileClose(100)
        Return laneCount
    End Function
    ''' <summary>
    ''' Reports whether the result file of the first tblruninfo row contains the report for mName,
    ''' by looking for fixed heading text. Most checks start at the first time period 1 line and
    ''' give up at the next network-wide heading, so only the first period's report is examined.
    ''' FreLinks starts at the cumulative statistics heading, and FreLanes scans the whole file. The
    ''' result starts False, and an unknown name only closes the file.
    ''' </summary>
    Public Function existModule(ByRef mName As String) As Boolean ''return true if module exists
        Dim resFileName, aLine As String
        Dim adp As OleDbDataAdapter
        Dim tblData As New DataTable
        adp = New OleDbDataAdapter("select runpath from tblruninfo", dbUtil.dbConn)
        adp.Fill(tblData)
        resFileName = Trim(CStr(tblData.Rows(0)("runpath")))
        resFileName = Microsoft.VisualBasic.Left(resFileName, Len(resFileName) - 4)
        resFileName = resFileName & ".out"
        FileOpen(100, resFileName, OpenMode.Input)
        existModule = False
        Select Case mName
            Case "NetLinks"
                Do While Not EOF(100)
                    aLine = LineInput(100)
                    If InStr(aLine, "TIME PERIOD  1") <> 0 Then
                        Do While Not EOF(100)
                            aLine = LineInput(100)
                            ' Links need two consecutive header lines: the line right after the
                            ' vehicle move header must be the link, miles, trips and time header.
                            ' Otherwise the result stays False.
                            If InStr(aLine, "VEHICLE      MOVE") <> 0 Then
                                aLine = LineInput(100)
                                If InStr(aLine, "LINK       MILES TRIPS    TIME") <> 0 Then
                                    existModule = True
                                End If
                                Exit Do
                            ElseIf InStr(aLine, "NETWORK-WIDE AVERAGE STATISTICS") <> 0 Then
                                Exit Do
                            End If
                        Loop
                        Exit Do
                    End If
                Loop

                FileClose(100)
            Case "NetLanes"
                Do While Not EOF(100)
                    aLine = LineInput(100)
                    If InStr(aLine, "TIME PERIOD  1") <> 0 Then
                        Do While Not EOF(100)
                            aLine = LineInput(100)
                            If InStr(aLine, "QUEUE    STOP  OCCUPANCY   STORAGE   PHASE            AVERAGE QUEUE BY LANE") <> 0 Then
                                existModule = True
                                Exit Do
                            ElseIf InStr(aLine, "NETWORK-WIDE AVERAGE STATISTICS") <> 0 Then
                                Exit Do
                            End If
                        Loop
                        Exit Do
                    End If
                Loop
                FileClose(100)
            Case "NetMovements"
                Do While Not EOF(100)
                    aLine = LineInput(100)
                    If InStr(aLine, "TIME PERIOD  1") <> 0 Then
                        Do While Not EOF(100)
                            aLine = LineInput(100)
                            If InStr(aLine, "NETSIM MOVEMENT SPECIFIC STATISTICS") <> 0 Then
                                existModule = True
                                Exit Do
                            ElseIf InStr(aLine, "NETWORK-WIDE AVERAGE STATISTICS") <> 0 Then
                                Exit Do
                            End If
                        Loop
                        Exit Do
                    End If
                Loop
                FileClose(100)
            Case "NetPersons"
                Do While Not EOF(100)
                    aLine = LineInput(100)
                    If InStr(aLine, "TIME PERIOD  1") <> 0 Then
                        Do While Not EOF(100)
                            aLine = LineInput(100)
                            If InStr(aLine, "NETSIM PERSON MEASURES OF EFFECTIVENESS") <> 0 Then
                                existModule = True
                                Exit Do
                            ElseIf InStr(aLine, "NETWORK-WIDE AVERAGE STATISTICS") <> 0 Then
                                Exit Do
                            End If
                        Loop
                        Exit Do
                    End If
                Loop
                FileClose(1)
                FileClose(100)
            Case "NetSections"
                Do While Not EOF(100)
                    aLine = LineInput(100)
                    If InStr(aLine, "TIME PERIOD  1") <> 0 Then
                        Do While Not EOF(100)
                            aLine = LineInput(100)
                            If InStr(aLine, "NETSIM SECTION SPECIFIC STATISTICS") <> 0 Then
                                existModule = True
                                Exit Do
                            ElseIf InStr(aLine, "NETWORK-WIDE AVERAGE STATISTICS") <> 0 Then
                                Exit Do
                            End If
                        Loop
                        Exit Do
                    End If
                Loop
                FileClose(100)
            Case "FreLinks"
                Do While Not EOF(100)
                    aLine = LineInput(100)
                    If InStr(aLine, "CUMULATIVE FRESIM STATISTICS") <> 0 Then
                        Do While Not EOF(100)
                            aLine = LineInput(100)
                            If InStr(aLine, "LINK STATISTICS") <> 0 Then
                                existModule = True
                                Exit Do
                            ElseIf InStr(aLine, "NETWORK-WIDE AVERAGE STATISTICS") <> 0 Then
                                Exit Do
                            End If
                        Loop
                        Exit Do
                    End If
                Loop
                FileClose(100)
            Case "FreLanes" '' This module can only be checked after FreLink module is checked
                Do While Not EOF(100)
                    aLine = LineInput(100)
                    If InStr(aLine, "LINK STATISTICS BY LANE") <> 0 Then
                        existModule = True
                        Exit Do
                    End If
                Loop
                FileClose(100)
            Case Else
                FileClose(100)
        End Select
    End Function
    ''' <summary>
    ''' Loads the five default statistics and selects Avg. statStr pastes each item into the SQL as
    ''' a function name, so any item other than CIUB or CILB has to be an aggregate the database
    ''' accepts.
    ''' </summary>
    Public Sub fillStatBox()
        frmCorOutMain.DefInstance.statBox.Items.Clear()
        frmCorOutMain.DefInstance.statBox.Items.AddRange(New String() {"Max", "Avg", "Stdev", "Min", "Sum"})
        frmCorOutMain.DefInstance.statBox.SelectedItem = "Avg"
    End Sub
    ''' <summary>
    ''' Binds a new, empty ArrayList, which empties intervalBox even while it is data-bound.
    ''' openReportTemplate calls this before it binds the rebuilt interval list.
    ''' </summary>
    Public Sub fillIntervalBox()
        Dim intervalSource As New ArrayList

        frmCorOutMain.DefInstance.intervalBox.DataSource = intervalSource
    End Sub
    ''' <summary>
    ''' Fills linkBox for the table named before the colon in a tree tag. Lane and link tables of
    ''' the fre group copy freSimLinksSelected, and the other link, lane, movement and person tables
    ''' copy netSimLinksSelected. Sections list each distinct section number, and network-wide
    ''' tables disable the group. An unknown table leaves the box empty with the group enabled.
    ''' </summary>
    Public Sub fillLinkBox(ByVal tag As String)
        Dim temp() As String = tag.Split(":".ToCharArray)
        Dim cmd As OleDbCommand
        Dim reader As OleDbDataReader
        Dim index As Short
        Dim aString As String

        frmCorOutMain.DefInstance.linkBox.Items.Clear()
        frmCorOutMain.DefInstance.linkGroupBox.Enabled = True

        aString = temp(0)
        Select Case aString
            Case "tblFreLink", "tblFreLane"
                frmCorOutMain.DefInstance.linkGroupBox.Text = "Links"
                ' AddRange adds the items present right now. Later changes on the selection tab do
                ' not show here until this method runs again.
                frmCorOutMain.DefInstance.linkBox.Items.AddRange(frmCorOutMain.DefInstance.freSimLinksSelected.Items)
            Case "tblNetMovement1", "tblNetMovement2", "tblNetMovement3", "tblNetMovement4", _
                "tblNetPerson", "tblNetLane", "tblNetLink"
                frmCorOutMain.DefInstance.linkGroupBox.Text = "Links"
                frmCorOutMain.DefInstance.linkBox.Items.AddRange(frmCorOutMain.DefInstance.netSimLinksSelected.Items)
            Case "tblNetSection"
                frmCorOutMain.DefInstance.linkGroupBox.Text = "Sections"
                cmd = New OleDbCommand
                cmd.Connection = dbUtil.dbConn
                cmd.CommandText = "select sectionno from tblnetsection group by sectionno"
                reader = cmd.ExecuteReader
                Do While reader.Read
                    ' GetInt16 requires sectionno to be stored as a 16-bit integer; the reader
                    ' throws for other column types.
                    index = reader.GetInt16(0)
                    frmCorOutMain.DefInstance.linkBox.Items.Add(index.ToString)
                Loop
                reader.Close()
                cmd.Dispose()
            Case "tblNetsimNetwork", "tblFresimNetwork", "tblNetwork"
                frmCorOutMain.DefInstance.linkGroupBox.Enabled = False
            Case Else
                Exit Sub
        End Select
    End Sub
    ''' <summary>
    ''' Enables laneGroupBox and titles it Lane or Movement depending on the table, and disables it
    ''' for any other table. The box's items are not changed here.
    ''' </summary>
    Public Sub fillLaneBox(ByVal tag As String)
        Dim temp() As String = tag.Split(":".ToCharArray)
        Dim aString As String

        frmCorOutMain.DefInstance.laneGroupBox.Enabled = True
        aString = temp(0)
        Select Case aString
            Case "tblNetLane", "tblFreLane"
                frmCorOutMain.DefInstance.laneGroupBox.Text = "Lane"
            Case "tblNetMovement1", "tblNetMovement2", "tblNetMovement3", "tblNetMovement4"
                frmCorOutMain.DefInstance.laneGroupBox.Text = "Movement"
            Case Else
                frmCorOutMain.DefInstance.laneGroupBox.Enabled = False
        End Select
    End Sub
    ''' <summary>
    ''' Builds the report query for one data point from the report boxes. Link pairs come from
    ''' linkBox, interval ids from intervalBox items whose Type equals intervalType, lanes or
    ''' movements from laneBox, and statistics from statStr. dpName is added as a literal Data Point
    ''' column so results for several data points can be told apart. Link and lane tables give
    ''' crosstabs pivoted on IntervalId, network tables give one row per interval, and an unknown
    ''' table returns Nothing.
    ''' </summary>
    Public Function makeQStr(ByVal dpoint As String, ByVal dpName As String, ByVal tblName As String, ByVal intervalType As Boolean) As String
        Dim query, linkList, laneList As String
        Dim toList, intervalList As String
        Dim i As Integer
        Dim interval As MiscClasses.IntervalInfo

        linkList = "("
        toList = "("
        intervalList = "("

        Select Case tblName
            ' linkBox items have the same bracketed from,to layout as the selection lists, because
            ' fillLinkBox copies them from those lists. They are parsed the same way gridData
            ' parses them.
            Case "tblNetPerson", "tblFreLink"
                For i = 0 To frmCorOutMain.DefInstance.linkBox.Items.Count - 2
                    linkList = linkList & Trim(Mid(CStr(frmCorOutMain.DefInstance.linkBox.Items(i)), 2, 4)) & ","
                    toList = toList & Trim(Mid(CStr(frmCorOutMain.DefInstance.linkBox.Items(i)), 7, 4)) & ","
                Next
                linkList = linkList & Trim(Mid(CStr(frmCorOutMain.DefInstance.linkBox.Items(i)), 2, 4)) & ")"
                toList = toList & Trim(Mid(CStr(frmCorOutMain.DefInstance.linkBox.Items(i)), 7, 4)) & ")"

                ' The loop variable is declared as IntervalInfo, so every intervalBox item must be
                ' one. Matching values 1 and 3 build "(1,3,", then the trailing comma is cut and
                ' ")" added to give (1,3). At least one item of the requested type is needed for a
                ' valid list.
                For Each interval In frmCorOutMain.DefInstance.intervalBox.Items
                    If interval.Type = intervalType Then
                        intervalList = intervalList & interval.Value.ToString & ","
                    End If

                Next
                intervalList = Microsoft.VisualBasic.Left(intervalList, Len(intervalList) - 1)
                intervalList = intervalList & ")"
                ' TRANSFORM aggregates over all runs up to the selected one. The literal column
                ' adds a row heading holding dpName, so each row shows which data point it belongs
                ' to.
                query = "TRANSFORM " & statStr(dpoint) & " select fromnode, tonode, '" & dpName & "' as [Data Point] from " & tblName & _
                            " where fromnode in " & linkList & " and tonode in " & toList & " and intervalid in " & intervalList & " and runid<=" & CStr(frmCorOutMain.DefInstance.cmbRun.SelectedItem) & _
                            " GROUP BY FromNode, ToNode PIVOT IntervalId"

            ' tblnetSpecificLink takes the same path as tblNetLink, so the builder also serves the
            ' companion table.
            Case "tblNetLink", "tblnetSpecificLink"
                For i = 0 To frmCorOutMain.DefInstance.linkBox.Items.Count - 2
                    linkList = linkList & Trim(Mid(CStr(frmCorOutMain.DefInstance.linkBox.Items(i)), 2, 4)) & ","
                    toList = toList & Trim(Mid(CStr(frmCorOutMain.DefInstance.linkBox.Items(i)), 7, 4)) & ","
                Next
                linkList = linkList & Trim(Mid(CStr(frmCorOutMain.DefInstance.linkBox.Items(i)), 2, 4)) & ")"
                toList = toList & Trim(Mid(CStr(frmCorOutMain.DefInstance.linkBox.Items(i)), 7, 4)) & ")"

                For Each interval In frmCorOutMain.DefInstance.intervalBox.Items
                    If interval.Type = intervalType Then
                        intervalList = intervalList & interval.Value.ToString & ","
                    End If

                Next
                intervalList = Microsoft.VisualBasic.Left(intervalList, Len(intervalList) - 1)
                intervalList = intervalList & ")"
                query = "TRANSFORM " & statStr(dpoint) & " select fromnode, tonode, '" & dpName & "' as [Data Point] from " & tblName & _
                            " where fromnode in " & linkList & " and tonode in " & toList & " and intervalid in " & intervalList & " and runid<=" & CStr(frmCorOutMain.DefInstance.cmbRun.SelectedItem) & _
                            " GROUP BY FromNode, ToNode PIVOT IntervalId"

            Case "tblNetMovement1", "tblNetMovement2", "tblNetMovement3", "tblNetMovement4"
                For i = 0 To frmCorOutMain.DefInstance.linkBox.Items.Count - 2
                    linkList = linkList & Trim(Mid(CStr(frmCorOutMain.DefInstance.linkBox.Items(i)), 2, 4)) & ","
                    toList = toList & Trim(Mid(CStr(frmCorOutMain.DefInstance.linkBox.Items(i)), 7, 4)) & ","
                Next
                linkList = linkList & Trim(Mid(CStr(frmCorOutMain.DefInstance.linkBox.Items(i)), 2, 4)) & ")"
                toList = toList & Trim(Mid(CStr(frmCorOutMain.DefInstance.linkBox.Items(i)), 7, 4)) & ")"

                For Each interval In frmCorOutMain.DefInstance.intervalBox.Items
                    If interval.Type = intervalType Then
                        intervalList = intervalList & interval.Value.ToString & ","
                    End If

                Next
                intervalList = Microsoft.VisualBasic.Left(intervalList, Len(intervalList) - 1)
                intervalList = intervalList & ")"
                laneList = "("
                For i = 0 To frmCorOutMain.DefInstance.laneBox.Items.Count - 1
                    ' Only the first character of each laneBox item is used, quoted as a text
                    ' literal. For example, an item starting with L contributes 'L', and movement
                    ' values are compared against these single characters.
                    laneList = laneList & "'" & Microsoft.VisualBasic.Left(CStr(frmCorOutMain.DefInstance.laneBox.Items(i)), 1) & "',"
                Next
                laneList = Microsoft.VisualBasic.Left(laneList, Len(laneList) - 1)
                laneList = laneList & ")"
                query = "TRANSFORM " & statStr(dpoint) & " select fromnode, tonode,movement, '" & dpName & "' as [Data Point] from " & tblName & _
                            " where fromnode in " & linkList & " and tonode in " & toList & " and intervalid in " & intervalList & _
                            " and movement in " & laneList & " and runid<=" & CStr(frmCorOutMain.DefInstance.cmbRun.SelectedItem) & _
                            " GROUP BY FromNode, ToNode,movement PIVOT IntervalId"

            Case "tblNetLane", "tblNetSpecificLane"
                For i = 0 To frmCorOutMain.DefInstance.linkBox.Items.Count - 2
                    linkList = linkList & Trim(Mid(CStr(frmCorOutMain.DefInstance.linkBox.Items(i)), 2, 4)) & ","
                    toList = toList & Trim(Mid(CStr(frmCorOutMain.DefInstance.linkBox.Items(i)), 7, 4)) & ","
                Next
                linkList = linkList & Trim(Mid(CStr(frmCorOutMain.DefInstance.linkBox.Items(i)), 2, 4)) & ")"
                toList = toList & Trim(Mid(CStr(frmCorOutMain.DefInstance.linkBox.Items(i)), 7, 4)) & ")"

                For Each interval In frmCorOutMain.DefInstance.intervalBox.Items
                    If interval.Type = intervalType Then
                        intervalList = intervalList & interval.Value.ToString & ","
                    End If

                Next
                intervalList = Microsoft.VisualBasic.Left(intervalList, Len(intervalList) - 1)
                intervalList = intervalList & ")"
                laneList = "("
                For i = 0 To frmCorOutMain.DefInstance.laneBox.Items.Count - 1
                    laneList = laneList & "'" & Microsoft.VisualBasic.Left(CStr(frmCorOutMain.DefInstance.laneBox.Items(i)), 1) & "',"
                Next
                laneList = Microsoft.VisualBasic.Left(laneList, Len(laneList) - 1)
                laneList = laneList & ")"
                ' Lane rows get a combined heading of the lane number and its name. The laneBox
                ' filter is applied to name, again using the first character of each item.
                query = "TRANSFORM " & statStr(dpoint) & " select fromnode, tonode,str(lane)+' ('+name+')', '" & dpName & "' as [Data Point] from " & tblName & _
                            " where fromnode in " & linkList & " and tonode in " & toList & " and intervalid in " & intervalList & _
                            " and name in " & laneList & " and runid<=" & CStr(frmCorOutMain.DefInstance.cmbRun.SelectedItem) & _
                            " GROUP BY FromNode, ToNode,lane,name PIVOT IntervalId"


            Case "tblNetSection"
                laneList = "("
                For i = 0 To frmCorOutMain.DefInstance.linkBox.Items.Count - 1
                    ' Section numbers from linkBox go into the IN list unquoted, so they must be
                    ' numeric text, as fillLinkBox writes them.
                    laneList = laneList & frmCorOutMain.DefInstance.linkBox.Items(i) & ","
                Next
                laneList = Microsoft.VisualBasic.Left(laneList, Len(laneList) - 1)
                laneList = laneList & ")"

                For Each interval In frmCorOutMain.DefInstance.intervalBox.Items
                    If interval.Type = intervalType Then
                        intervalList = intervalList & interval.Value.ToString & ","
                    End If

                Next
                intervalList = Microsoft.VisualBasic.Left(intervalList, Len(intervalList) - 1)
                intervalList = intervalList & ")"
                query = "TRANSFORM " & statStr(dpoint) & " select sectionNo, '" & dpName & "' as [Data Point] from " & tblName & _
                            " where sectionNo in " & laneList & " and intervalid in " & intervalList & " and runid<=" & CStr(frmCorOutMain.DefInstance.cmbRun.SelectedItem) & _
                            " GROUP BY sectionNo PIVOT IntervalId"

            Case "tblFreLane"
                For i = 0 To frmCorOutMain.DefInstance.linkBox.Items.Count - 2
                    linkList = linkList & Trim(Mid(CStr(frmCorOutMain.DefInstance.linkBox.Items(i)), 2, 4)) & ","
                    toList = toList & Trim(Mid(CStr(frmCorOutMain.DefInstance.linkBox.Items(i)), 7, 4)) & ","
                Next
                linkList = linkList & Trim(Mid(CStr(frmCorOutMain.DefInstance.linkBox.Items(i)), 2, 4)) & ")"
                toList = toList & Trim(Mid(CStr(frmCorOutMain.DefInstance.linkBox.Items(i)), 7, 4)) & ")"

                For Each interval In frmCorOutMain.DefInstance.intervalBox.Items
                    If interval.Type = intervalType Then
                        intervalList = intervalList & interval.Value.ToString & ","
                    End If

                Next
                intervalList = Microsoft.VisualBasic.Left(intervalList, Len(intervalList) - 1)
                intervalList = intervalList & ")"
                ' Lanes are filtered by the lane and lanecode clauses from laneStr. The row
                ' heading joins both numbers, the same pairs getLane turns into names.
                query = "TRANSFORM " & statStr(dpoint) & " select fromnode, tonode,str(lane)+','+str(lanecode), '" & dpName & "' as [Data Point] from " & tblName & _
                            " where fromnode in " & linkList & " and tonode in " & toList & " and intervalid in " & intervalList & _
                            " and ( " & laneStr() & ") and runid<=" & CStr(frmCorOutMain.DefInstance.cmbRun.SelectedItem) & _
                            " GROUP BY FromNode, ToNode,lane,lanecode PIVOT IntervalId"
            Case "tblFresimNetwork", "tblNetwork"
                For Each interval In frmCorOutMain.DefInstance.intervalBox.Items
                    If interval.Type = intervalType Then
                        intervalList = intervalList & interval.Value.ToString & ","
                    End If

                Next
                intervalList = Microsoft.VisualBasic.Left(intervalList, Len(intervalList) - 1)
                intervalList = intervalList & ")"
                ' Network tables have no link filter. intervalid is grouped rather than pivoted,
                ' so each interval becomes a row.
                query = " select intervalid," & statStr(dpoint) & ", '" & dpName & "' as [Data Point] from " & tblName & _
                            " where intervalid in " & intervalList & " and runid<=" & CStr(frmCorOutMain.DefInstance.cmbRun.SelectedItem) & _
                            " GROUP BY intervalid "

            Case "tblNetsimNetwork", "tblNetSpecificNetwork"
                For Each interval In frmCorOutMain.DefInstance.intervalBox.Items
                    If interval.Type = intervalType Then
                        intervalList = intervalList & interval.Value.ToString & ","
                    End If

                Next
                intervalList = Microsoft.VisualBasic.Left(intervalList, Len(intervalList) - 1)
                intervalList = intervalList & ")"
                ' Same as the network case, except that intervalid is converted with str and named
                ' interval.
                query = " select str(intervalid) as [interval]," & statStr(dpoint) & ", '" & dpName & "' as [Data Point] from " & tblName & _
                            " where intervalid in " & intervalList & " and runid<=" & CStr(frmCorOutMain.DefInstance.cmbRun.SelectedItem) & _
                            " GROUP BY intervalid "

        End Select

        Return query
    End Function
    ''' <summary>
    ''' Builds the lane and lanecode condition for tblFreLane from laneBox entries. An entry
    ''' beginning with Through selects lanes 1 to 5 with lanecode 0. Exact entries Left Accl, Left
    ''' Decl and Left Full add lanecodes 1, 2 and 3 on lanes 6 to 8, and the Right entries do the
    ''' same on lanes 9 to 11. These ranges and codes mirror getLane.
    ''' </summary>
    Public Function laneStr() As String
        Dim throughStr, laneConStr, rightConStr As String
        laneConStr = "("
        rightConStr = "("
        throughStr = ""
        If frmCorOutMain.DefInstance.laneBox.FindString("Through") <> ListBox.NoMatches Then
            throughStr = " (lane in (1,2,3,4,5) and lanecode in (0)) "
        End If

        If frmCorOutMain.DefInstance.laneBox.FindStringExact("Left Accl") <> ListBox.NoMatches Then
            laneConStr = laneConStr & "1"
        End If
        If frmCorOutMain.DefInstance.laneBox.FindStringExact("Left Decl") <> ListBox.NoMatches Then
            If laneConStr <> "(" Then
                laneConStr = laneConStr + ",2"
            Else : laneConStr = laneConStr & "2"
            End If
        End If
        ' Each side's list is closed with ")" here whether or not Full matched. "()" afterwards
        ' therefore means that side had no entry.
        If frmCorOutMain.DefInstance.laneBox.FindStringExact("Left Full") <> ListBox.NoMatches Then
            If laneConStr <> "(" Then
                laneConStr = laneConStr + ",3)"
            Else : laneConStr = laneConStr & "3)"
            End If
        Else : laneConStr = laneConStr + ")"
        End If


        If frmCorOutMain.DefInstance.laneBox.FindStringExact("Right Accl") <> ListBox.NoMatches Then
            rightConStr = rightConStr & "1"
        End If
        If frmCorOutMain.DefInstance.laneBox.FindStringExact("Right Decl") <> ListBox.NoMatches Then
            If rightConStr <> "(" Then
                rightConStr = rightConStr + ",2"
            Else : rightConStr = rightConStr & "2"
            End If
        End If
        If frmCorOutMain.DefInstance.laneBox.FindStringExact("Right Full") <> ListBox.NoMatches Then
            If rightConStr <> "(" Then
                rightConStr = rightConStr + ",3)"
            Else : rightConStr = rightConStr & "3)"
            End If
        Else : rightConStr = rightConStr + ")"
        End If

        ' For example, the entries Through, Left Decl, Right Accl and Right Full give the through
        ' clause, or (lane in (6,7,8) and lanecode in (2)), or (lane in (9,10,11) and lanecode in
        ' (1,3)). With no matching entry the result is empty, so laneBox must hold at least one.
        If laneConStr <> "()" Then
            If throughStr <> "" Then
                throughStr = throughStr & " or (lane in (6,7,8) and lanecode in " & laneConStr & ") "
            Else : throughStr = throughStr & " (lane in (6,7,8) and lanecode in " & laneConStr & ") "
            End If
        End If
        If rightConStr <> "()" Then
            If throughStr <> "" Then
                throughStr = throughStr & " or (lane in (9,10,11) and lanecode in " & rightConStr & ") "
            Else : throughStr = throughStr & " (lane in (9,10,11) and lanecode in " & rightConStr & ") "
            End If
        End If
        Return throughStr
    End Function
    ''' <summary>
    ''' Works like sqStr but takes its statistics from statBox, in list order. CIUB becomes avg +
    ''' stdev * factor, CILB becomes avg - stdev * factor, and any other item is applied to dPoint
    ''' as an aggregate; all are rounded to two places and joined with +', '+. For example, the
    ''' items Avg and Max with dPoint Speed give str(round(Avg(Speed),2))+',
    ''' '+str(round(Max(Speed),2)). The factor is computed exactly as in sqStr.
    ''' </summary>
    Public Function statStr(ByVal dPoint As String) As String
        Dim colStr As String = ""
        Dim col As Byte
        Dim RunNo As Integer
        Dim tValue As String

        RunNo = CInt(frmCorOutMain.DefInstance.cmbRun.SelectedItem)
        If RunNo >= 30 Then
            Select Case frmCorOutMain.DefInstance.cmbCI.SelectedIndex
                Case 0
                    tValue = Str(1.645 / Math.Sqrt(CDbl(RunNo)))
                Case 1
                    tValue = Str(1.96 / Math.Sqrt(CDbl(RunNo)))
                Case 2
                    tValue = Str(2.55 / Math.Sqrt(CDbl(RunNo)))
            End Select
        Else
            Select Case frmCorOutMain.DefInstance.cmbCI.SelectedIndex
                Case 0
                    tValue = Str(tValue90(RunNo - 1) / Math.Sqrt(CDbl(RunNo)))
                Case 1
                    tValue = Str(tValue95(RunNo - 1) / Math.Sqrt(CDbl(RunNo)))
                Case 2
                    tValue = Str(tValue99(RunNo - 1) / Math.Sqrt(CDbl(RunNo)))
            End Select
        End If
        For col = 0 To frmCorOutMain.DefInstance.statBox.Items.Count - 1
            If colStr <> "" Then
                colStr = colStr & "+', '+"
            End If
            If frmCorOutMain.DefInstance.statBox.Items(col) = "CIUB" Then
                colStr = colStr & "str(round(avg(" & dPoint & ")+ stdev(" & dPoint & ")*" & tValue & ",2))"
            ElseIf frmCorOutMain.DefInstance.statBox.Items(col) = "CILB" Then
                colStr = colStr & "str(round(avg(" & dPoint & ")- stdev(" & dPoint & ")*" & tValue & ",2))"
            Else : colStr = colStr + "str(round(" & frmCorOutMain.DefInstance.statBox.Items(col) & "(" & dPoint & "),2))"
            End If
        Next
        Return colStr
    End Function
    ''' <summary>
    ''' Fills frmList's list with the choices offered for intervalBox. Each interval gives an entry
    ''' labelled 0-&lt;duration&gt;sec, with Type False and the interval id as value. For
    ''' tblNetLane, tblNetLink and tblNetsimNetwork, each time period after the first also gives an
    ''' entry labelled from the previous period's maximum to its own, with Type True and the period
    ''' number as value. The table comes from the first data point in dpBox.
    ''' </summary>
    Public Sub popIntervals()
        Dim link As String = CStr(frmCorOutMain.DefInstance.dpBox.Items(0).Tag)
        Dim temp() As String = link.Split(":".ToCharArray)
        Dim cmd As OleDbCommand
        Dim reader As OleDbDataReader
        Dim timePeriod, fromDuration, toDuration, intervalId As Integer
        Dim aString As String
        Dim intervalIdList As ArrayList

        intervalIdList = New ArrayList
        cmd = New OleDbCommand
        cmd.Connection = dbUtil.dbConn
        cmd.CommandText = "select intervalid, duration from tblintervalinfo"
        reader = cmd.ExecuteReader
        Do While reader.Read
            intervalId = reader.GetInt32(0)
            toDuration = reader.GetInt32(1)
            intervalIdList.Add(New MiscClasses.IntervalInfo("0-" & toDuration.ToString & "sec", intervalId, False))
        Loop
        reader.Close()

        aString = temp(0)
        Select Case aString
            Case "tblNetLane", "tblNetLink", "tblNetsimNetwork"
                cmd.Connection = dbUtil.dbConn
                cmd.CommandText = "select timeperiod, max(duration) from tblintervalinfo group by timeperiod order by timeperiod"
                reader = cmd.ExecuteReader
                ' The first row only seeds the start duration, so period 1 gets no entry. For
                ' example, period maxima of 900, 1800 and 2700 give 900-1800sec for period 2 and
                ' 1800-2700sec for period 3. The typed getters require timeperiod to be a 16-bit
                ' column and duration a 32-bit integer column.
                reader.Read()
                fromDuration = reader.GetInt32(1)
                Do While reader.Read
                    timePeriod = reader.GetInt16(0)
                    toDuration = reader.GetInt32(1)
                    intervalIdList.Add(New MiscClasses.IntervalInfo(fromDuration.ToString & "-" & toDuration.ToString & "sec", timePeriod, True))
                    fromDuration = toDuration
                Loop
                reader.Close()
                cmd.Dispose()
        End Select
        frmList.DefInstance.ListBox1.DataSource = intervalIdList
        frmList.DefInstance.ListBox1.DisplayMember = "IntervalDes"
        frmList.DefInstance.ListBox1.ValueMember = "Value"
    End Sub
    ''' <summary>
    ''' Returns the display text of the intervalBox entry with this value and type. Matching on type
    ''' keeps an interval and a time period with the same number apart. With no match the function
    ''' returns Nothing.
    ''' </summary>
    Public Function getIntervalName(ByVal iValue As Integer, ByVal iType As Boolean) As String
        Dim interval As MiscClasses.IntervalInfo

        For Each interval In frmCorOutMain.DefInstance.intervalBox.Items
            If interval.Value = iValue AndAlso interval.Type = iType Then
                Return interval.IntervalDes
            End If
        Next

    End Function
    ''' <summary>
    ''' Turns a lane number and lane code into a label such as 7 (Left Decl). Lanes 1 to 5 are
    ''' through lanes whatever the code, lanes 6 to 8 are left and 9 to 11 right, and codes 1, 2 and
    ''' 3 mean Accl, Decl and Full. Any other lane or code returns Nothing.
    ''' </summary>
    Public Function getLane(ByVal laneNo As Integer, ByVal laneCode As Byte) As String
        Select Case laneNo
            Case 1, 2, 3, 4, 5
                Return laneNo.ToString & " (Through)"
            Case 6, 7, 8
                Select Case laneCode
                    Case 1
                        Return laneNo.ToString & " (Left Accl)"
                    Case 2
                        Return laneNo.ToString & " (Left Decl)"
                    Case 3
                        Return laneNo.ToString & " (Left Full)"
                End Select
            Case 9, 10, 11
                Select Case laneCode
                    Case 1
                        Return laneNo.ToString & " (Right Accl)"
                    Case 2
                        Return laneNo.ToString & " (Right Decl)"
                    Case 3
                        Return laneNo.ToString & " (Right Full)"
                End Select
        End Select
    End Function
    ''' <summary>
    ''' Classifies the data points in dpBox against the columns of tbl. It returns 1 when none is a
    ''' column, 2 when all are, and 3 when some are and some are not. The first item decides the
    ''' branch, and the rest are checked for any that disagree. dpBox must hold at least one item
    ''' whose Tag has the table:datapoint form.
    ''' </summary>
    Private Function caseType(ByVal tbl As String) As Byte ''Return which SQL case will be used (1,2,3)
        Dim link As String = CStr(frmCorOutMain.DefInstance.dpBox.Items(0).Tag)
        Dim temp() As String = link.Split(":".ToCharArray)
        Dim i As Integer
        Dim adp As OleDbDataAdapter
        Dim dt As New DataTable
        adp = New OleDbDataAdapter("Select * from " & tbl, dbUtil.dbConn)
        adp.FillSchema(dt, SchemaType.Source)

        If existCol(dt, temp(1)) Then
            '''compare the remaining col
            For i = 1 To frmCorOutMain.DefInstance.dpBox.Items.Count - 1
                link = CStr(frmCorOutMain.DefInstance.dpBox.Items(i).Tag)
                temp = link.Split(":".ToCharArray)
                If Not existCol(dt, temp(1)) Then
                    dt.Dispose()
                    adp.Dispose()
                    Return 3
                End If
            Next
            dt.Dispose()
            adp.Dispose()
            Return 2

        Else
            For i = 1 To frmCorOutMain.DefInstance.dpBox.Items.Count - 1
                link = CStr(frmCorOutMain.DefInstance.dpBox.Items(i).Tag)
                temp = link.Split(":".ToCharArray)
                If existCol(dt, temp(1)) Then
                    dt.Dispose()
                    adp.Dispose()
                    Return 3
                End If
            Next
            dt.Dispose()
            adp.Dispose()
            Return 1
        End If
    End Function
    ''' <summary>
    ''' Returns a two-digit code: the caseType digit for the data points followed by the
    ''' checkInterval digit for the intervals. For example, "23" means every data point is a column
    ''' of tbl and intervalBox mixes intervals with time periods.
    ''' </summary>
    Public Function getCase(ByVal tbl As String) As String
        Select Case caseType(tbl)
            Case 1
                Return "1" & checkInterval.ToString
            Case 2
                Return "2" & checkInterval.ToString
            Case 3
                Return "3" & checkInterval.ToString
            Case Else
                Return ""
        End Select
    End Function
    ''' <summary>
    ''' Returns 1 when every intervalBox entry is an interval, 2 when every entry is a time period,
    ''' and 3 when the two are mixed. intervalBox must not be empty, because item 0 is read first.
    ''' </summary>
    Private Function checkInterval() As Byte
        'True : time period false : interval
        Dim i As Integer
        Dim interval As MiscClasses.IntervalInfo
        interval = frmCorOutMain.DefInstance.intervalBox.Items(0)
        If interval.Type = True Then
            For i = 1 To frmCorOutMain.DefInstance.intervalBox.Items.Count - 1
                interval = frmCorOutMain.DefInstance.intervalBox.Items(i)
                If interval.Type = False Then
                    Return 3
                End If
            Next
            Return 2
        End If
        For i = 1 To frmCorOutMain.DefInstance.intervalBox.Items.Count - 1
            interval = frmCorOutMain.DefInstance.intervalBox.Items(i)
            If interval.Type = True Then
                Return 3
            End If
        Next
        Return 1
    End Function
    ''' <summary>
    ''' Writes the report setup to an indented UTF-8 XML file. A Module element comes first, then
    ''' DataPoints, then Statistics, Intervals, LinkOrSections and LaneOrMovements, each only when
    ''' its box has items. Every section stores its button text and tag, check state and level
    ''' value, plus one element per box item. openReportTemplate reads the same element names, so
    ''' the two methods have to change together.
    ''' </summary>
    Public Sub saveReportTemplate(ByVal fName As String, ByVal frm As frmCorOutMain)
        Dim w As XmlTextWriter = New XmlTextWriter(fName, System.Text.Encoding.UTF8)

        w.Formatting = Formatting.Indented
        w.Indentation = 4
        w.WriteStartDocument(True)
        w.WriteStartElement("Root")
        ''save module name
        w.WriteStartElement("Module")
        ' Module has to be the first child of Root, because openReportTemplate reads it through
        ' FirstChild. It holds the table part of the first data point's tag, so dpBox must not be
        ' empty.
        w.WriteString(CStr(frm.dpBox.Items(0).Tag).Split(":".ToCharArray).GetValue(0))
        w.WriteEndElement()

        ''save databox info
        Dim s As String
        Dim d As MiscClasses.IntervalInfo
        Dim col As ListViewItem

        w.WriteStartElement("DataPoints")
        w.WriteStartElement("dpButtonText")
        w.WriteString(frm.dpButton.Text)
        w.WriteEndElement()
        w.WriteStartElement("dpButtonTag")
        w.WriteString(CStr(frm.dpButton.Tag))
        w.WriteEndElement()

        w.WriteStartElement("dpCheck")
        w.WriteString(frm.dpCheck.Checked.ToString)
        w.WriteEndElement()
        w.WriteStartElement("dpLevel")
        w.WriteString(frm.dpLevel.Value.ToString)
        w.WriteEndElement()
        For Each col In frm.dpBox.Items
            w.WriteStartElement("dpNodeValue")
            ' Each data point is stored as text\tag;subitem, for example Speed\tblNetLink:spd;Avg.
            ' The reader splits on the semicolon and then on the backslash, so item text and tags
            ' must not contain either character.
            w.WriteString(col.Text & "\" & CStr(col.Tag) & ";" & col.SubItems(1).Text)
            w.WriteEndElement()
        Next
        w.WriteEndElement()

        ''save statsBox info
        If frm.statBox.Items.Count > 0 Then
            w.WriteStartElement("Statistics")
            w.WriteStartElement("statButtonText")
            w.WriteString(frm.statButton.Text)
            w.WriteEndElement()
            w.WriteStartElement("statButtonTag")
            w.WriteString(CStr(frm.statButton.Tag))
            w.WriteEndElement()

            w.WriteStartElement("statCheck")
            w.WriteString(frm.statCheck.Checked.ToString)
            w.WriteEndElement()
            w.WriteStartElement("statLevel")
            w.WriteString(frm.statLevel.Value.ToString)
            w.WriteEndElement()
            ' The loop variable is a String, so statBox, linkBox and laneBox items must all be
            ' strings.
            For Each s In frm.statBox.Items
                w.WriteStartElement("statNodeValue")
                w.WriteString(s)
                w.WriteEndElement()
            Next
            w.WriteEndElement()
        End If
        ''save intervalBox info
        If frm.intervalBox.Items.Count > 0 Then
            w.WriteStartElement("Intervals")
            w.WriteStartElement("intervalButtonText")
            w.WriteString(frm.intervalButton.Text)
            w.WriteEndElement()
            w.WriteStartElement("intervalButtonTag")
            w.WriteString(CStr(frm.intervalButton.Tag))
            w.WriteEndElement()

            w.WriteStartElement("intervalCheck")
            w.WriteString(frm.intervalCheck.Checked.ToString)
            w.WriteEndElement()
            w.WriteStartElement("intervalLevel")
            w.WriteString(frm.intervalLevel.Value.ToString)
            w.WriteEndElement()
            For Each d In frm.intervalBox.Items
                w.WriteStartElement("intervalNodeValue")
                ' The reader splits this text on a backslash into an integer value and a Boolean
                ' type, so the IntervalInfo text has to keep that shape.
                w.WriteString(d.ToString)
                w.WriteEndElement()
            Next
            w.WriteEndElement()
        End If

        ''save linkBox info
        If frm.linkBox.Items.Count > 0 Then
            w.WriteStartElement("LinkOrSections")
            w.WriteStartElement("linkGroupBoxText")
            w.WriteString(frm.linkGroupBox.Text)
            w.WriteEndElement()
            w.WriteStartElement("linkButtonText")
            w.WriteString(frm.linkButton.Text)
            w.WriteEndElement()
            w.WriteStartElement("linkButtonTag")
            w.WriteString(CStr(frm.linkButton.Tag))
            w.WriteEndElement()

            w.WriteStartElement("linkCheck")
            w.WriteString(frm.linkCheck.Checked.ToString)
            w.WriteEndElement()
            w.WriteStartElement("linkLevel")
            w.WriteString(frm.linkLevel.Value.ToString)
            w.WriteEndElement()
            For Each s In frm.linkBox.Items
                w.WriteStartElement("linkNodeValue")
                w.WriteString(s)
                w.WriteEndElement()
            Next
            w.WriteEndElement()
        End If


        ''save laneBox info
        If frm.laneBox.Items.Count > 0 Then
            w.WriteStartElement("LaneOrMovements")
            w.WriteStartElement("laneGroupBoxText")
            w.WriteString(frm.laneGroupBox.Text)
            w.WriteEndElement()
            w.WriteStartElement("laneButtonText")
            w.WriteString(frm.laneButton.Text)
            w.WriteEndElement()
            w.WriteStartElement("laneButtonTag")
            w.WriteString(CStr(frm.laneButton.Tag))
            w.WriteEndElement()

            w.WriteStartElement("laneCheck")
            w.WriteString(frm.laneCheck.Checked.ToString)
            w.WriteEndElement()
            w.WriteStartElement("laneLevel")
            w.WriteString(frm.laneLevel.Value.ToString)
            w.WriteEndElement()
            For Each s In frm.laneBox.Items
                w.WriteStartElement("laneNodeValue")
                w.WriteString(s)
                w.WriteEndElement()
            Next
            w.WriteEndElement()
        End If
        w.WriteEndElement()
        w.WriteEndDocument()
        w.Close()
    End Sub
    ''' <summary>
    ''' Restores a template written by saveReportTemplate into the report boxes of frm. It first
    ''' refuses the template when tblSelected does not mark its module as loaded. It then clears the
    ''' boxes, enables and titles the link and lane groups for the table, and refills each section
    ''' present in the file. Interval labels are rebuilt from the current project's interval table,
    ''' not taken from the file.
    ''' </summary>
    Public Sub openReportTemplate(ByVal fName As String, ByVal frm As frmCorOutMain)
        Dim reportDoc As XmlDocument
        Dim reportElem As XmlElement
        Dim childNode As XmlNode
        Dim aString As String
        Dim cmd As OleDbCommand
        Dim childNodes As XmlNodeList
        Dim intervalSource As ArrayList
        Dim i, j, k As Integer
        Dim timeOrInt As Boolean

        reportDoc = New XmlDocument
        reportDoc.Load(fName)
        reportElem = reportDoc.DocumentElement
        aString = reportElem.FirstChild.InnerText

        cmd = New OleDbCommand
        cmd.CommandType = CommandType.Text
        cmd.CommandText = "select selected from tblSelected where table=?"
        cmd.Parameters.Add(New OleDbParameter("table", aString))
        cmd.Connection = dbUtil.dbConn


        ' ExecuteScalar gives Nothing when no tblSelected row names the table, and CBool(Nothing)
        ' is False, so unknown tables are refused as well.
        If Not CBool(cmd.ExecuteScalar) Then
            MsgBox("Module does not exist in the opened project", MsgBoxStyle.Exclamation)
            Exit Sub
        End If
        cmd.Parameters.Clear()

        frm.dpBox.Items.Clear()
        frm.statBox.Items.Clear()
        ' The data source is removed before Items.Clear, because a data-bound ListBox does not
        ' allow direct changes to its Items.
        frm.intervalBox.DataSource = Nothing
        frm.intervalBox.Items.Clear()
        fillIntervalBox()
        frm.linkBox.Items.Clear()
        frm.laneBox.Items.Clear()

        Select Case aString
            Case "tblNetLink", "tblFreLink", "tblNetPerson"
                frm.laneGroupBox.Enabled = False
                frm.linkGroupBox.Enabled = True
                frm.linkGroupBox.Text = "Links"
            Case "tblNetSection"
                frm.laneGroupBox.Enabled = False
                frm.linkGroupBox.Enabled = True
                frm.linkGroupBox.Text = "Sections"
            Case "tblNetMovement1", "tblNetMovement2", "tblNetMovement3", "tblNetMovement4"
                frm.laneGroupBox.Enabled = True
                frm.linkGroupBox.Enabled = True
                frm.laneGroupBox.Text = "Movement"
            Case "tblNetLane", "tblFreLane"
                frm.laneGroupBox.Enabled = True
                frm.linkGroupBox.Enabled = True
                frm.laneGroupBox.Text = "Lane"
            Case "tblNetsimNetwork", "tblFresimNetwork", "tblNetwork"
                frm.linkGroupBox.Enabled = False
                frm.laneGroupBox.Enabled = False
        End Select

        ''open datatbox
        frm.dpButton.Text = reportElem.SelectSingleNode("//DataPoints/dpButtonText").InnerText
        frm.dpButton.Tag = reportElem.SelectSingleNode("//DataPoints/dpButtonTag").InnerText
        frm.dpCheck.Checked = CBool(reportElem.SelectSingleNode("//DataPoints/dpCheck").InnerText)
        frm.dpLevel.Value = CDec(reportElem.SelectSingleNode("//DataPoints/dpLevel").InnerText)
        childNodes = reportElem.SelectNodes("//DataPoints/dpNodeValue")
        For Each childNode In childNodes
            Dim aItem As New ListViewItem
            ' Each dpNodeValue is split on the semicolon into text\tag and the subitem. The first
            ' part is then split on the backslash into the item text and the Tag.
            aItem.Text = childNode.InnerText.Split(";".ToCharArray).GetValue(0).Split("\".ToCharArray).GetValue(0)
            aItem.Tag = childNode.InnerText.Split(";".ToCharArray).GetValue(0).Split("\".ToCharArray).GetValue(1)
            aItem.SubItems.Add(CStr(childNode.InnerText.Split(";".ToCharArray).GetValue(1)))
            frm.dpBox.Items.Add(aItem)
        Next

        ''open statBox
        If Not reportElem.SelectSingleNode("//Statistics") Is Nothing Then
            frm.statButton.Text = reportElem.SelectSingleNode("//Statistics/statButtonText").InnerText
            frm.statButton.Tag = reportElem.SelectSingleNode("//Statistics/statButtonTag").InnerText
            frm.statCheck.Checked = CBool(reportElem.SelectSingleNode("//Statistics/statCheck").InnerText)
            frm.statLevel.Value = CDec(reportElem.SelectSingleNode("//Statistics/statLevel").InnerText)

            childNodes = reportElem.SelectNodes("//Statistics/statNodeValue")
            For Each childNode In childNodes
                frm.statBox.Items.Add(childNode.InnerText)
            Next
        End If


        ''open intervalBox
        If Not reportElem.SelectSingleNode("//Intervals") Is Nothing Then
            frm.intervalButton.Text = reportElem.SelectSingleNode("//Intervals/intervalButtonText").InnerText
            frm.intervalButton.Tag = reportElem.SelectSingleNode("//Intervals/intervalButtonTag").InnerText
            frm.intervalCheck.Checked = CBool(reportElem.SelectSingleNode("//Intervals/intervalCheck").InnerText)
            frm.intervalLevel.Value = CDec(reportElem.SelectSingleNode("//Intervals/intervalLevel").InnerText)

            childNodes = reportElem.SelectNodes("//Intervals/intervalNodeValue")
            intervalSource = New ArrayList
            For Each childNode In childNodes
                ' Entries have the form value\Type. A time period i is relabelled from period i -
                ' 1's maximum duration to period i's, the same range popIntervals shows, so period
                ' 1 starts at 0. An interval i becomes 0-<its duration> Sec. Entries whose lookup
                ' gives 0, as CInt(Nothing) does for an id missing from this project, are dropped.
                i = CInt(childNode.InnerText.Split("\".ToCharArray).GetValue(0))
                timeOrInt = CBool(childNode.InnerText.Split("\".ToCharArray).GetValue(1))

                If timeOrInt Then
                    cmd.Connection = dbUtil.dbConn
                    cmd.CommandText = "select max(duration) from tblintervalinfo where timeperiod=" & (i - 1).ToString & " group by timeperiod"
                    j = CInt(cmd.ExecuteScalar)
                    cmd.CommandText = "select max(duration) from tblintervalinfo where timeperiod=" & i.ToString & " group by timeperiod"
                    k = CInt(cmd.ExecuteScalar)
                    If k > 0 Then
                        intervalSource.Add(New MiscClasses.IntervalInfo(j.ToString & "-" & k.ToString & " Sec", i, timeOrInt))
                    End If

                Else

                    cmd.Connection = dbUtil.dbConn
                    cmd.CommandText = "select duration from tblintervalinfo where intervalid=" & i.ToString
                    k = CInt(cmd.ExecuteScalar)
                    If k > 0 Then
                        intervalSource.Add(New MiscClasses.IntervalInfo("0-" & k.ToString & " Sec", i, timeOrInt))
                    End If
                End If
            Next
            ' The rebuilt list is bound with IntervalDes as display text and Value as value,
            ' matching the binding popIntervals uses for frmList.
            frm.intervalBox.DataSource = intervalSource
            frm.intervalBox.DisplayMember = "IntervalDes"
            frm.intervalBox.ValueMember = "Value"
        End If


        ''open linkBox
        If Not reportElem.SelectSingleNode("//LinkOrSections") Is Nothing Then
            frm.linkButton.Text = reportElem.SelectSingleNode("//LinkOrSections/linkButtonText").InnerText
            frm.linkButton.Tag = reportElem.SelectSingleNode("//LinkOrSections/linkButtonTag").InnerText
            frm.linkCheck.Checked = CBool(reportElem.SelectSingleNode("//LinkOrSections/linkCheck").InnerText)
            frm.linkLevel.Value = CDec(reportElem.SelectSingleNode("//LinkOrSections/linkLevel").InnerText)

            childNodes = reportElem.SelectNodes("//LinkOrSections/linkNodeValue")
            For Each childNode In childNodes
                frm.linkBox.Items.Add(childNode.InnerText)
            Next
        End If


        ''open laneBox
        If Not reportElem.SelectSingleNode("//LaneOrMovements") Is Nothing Then
            frm.laneButton.Text = reportElem.SelectSingleNode("//LaneOrMovements/laneButtonText").InnerText
            frm.laneButton.Tag = reportElem.SelectSingleNode("//LaneOrMovements/laneButtonTag").InnerText
            frm.laneCheck.Checked = CBool(reportElem.SelectSingleNode("//LaneOrMovements/laneCheck").InnerText)
            frm.laneLevel.Value = CDec(reportElem.SelectSingleNode("//LaneOrMovements/laneLevel").InnerText)

            childNodes = reportElem.SelectNodes("//LaneOrMovements/laneNodeValue")
            For Each childNode In childNodes
                frm.laneBox.Items.Add(childNode.InnerText)
            Next

        End If

    End Sub
    ''' <summary>
    ''' Reads each non-blank line of the file named by inpFName as an input path and opens the
    ''' matching .out file. Each result file is scanned until a start-time line is found or the
    ''' first time period line is reached. The ByRef values are written only on a match, so a later
    ''' file overwrites an earlier one, and with no match the caller's values stay as they were.
    ''' </summary>
    Public Sub getActualSimStartTime(ByRef hour As Integer, ByRef min As Integer)
        Dim inpFile, curLine, resFileName As String

        FileOpen(1, inpFName, OpenMode.Input)
        Do While Not EOF(1)
            inpFile = LineInput(1)
            inpFile = Trim(inpFile)
            If inpFile = "" Then Continue Do
            resFileName = Microsoft.VisualBasic.Left(inpFile, Len(inpFile) - 4)
            resFileName = resFileName & ".out"
            FileOpen(100, resFileName, OpenMode.Input)
            Do While Not EOF(100)
                curLine = LineInput(100)
                ' A line qualifies when columns 87-88 read " 2" or "02". The hour is then read
                ' from columns 61-62 and the minute from columns 63-64.
                If Mid(curLine, 87, 2) = " 2" Or Mid(curLine, 87, 2) = "02" Then
                    hour = CInt(Trim(Mid(curLine, 61, 2)))
                    min = CInt(Trim(Mid(curLine, 63, 2)))
                    Exit Do
                ElseIf InStr(curLine, "TIME PERIOD") <> 0 Then
                    Exit Do
                End If
            Loop
            FileClose(100)
        Loop
        FileClose(1)
    End Sub
    ''' <summary>
    ''' Adds duration seconds, in whole minutes, to hour and min and carries minutes into hours. For
    ''' example, 7:50 plus 1800 gives min 50 + 30 = 80, then hour 7 + 1 = 8 and min 20. Leftover
    ''' seconds are dropped by Int, and the hour is not wrapped at 24.
    ''' </summary>
    Public Sub getDurationTime(ByVal duration As Integer, ByRef hour As Integer, ByRef min As Integer)
        min = CInt(min + Int(duration / 60))
        hour = CInt(hour + Int(min / 60))
        min = min Mod 60
    End Sub
End Module
