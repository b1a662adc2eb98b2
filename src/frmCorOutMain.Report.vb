Imports System.Data.OleDb
Imports System.Resources

Partial Public Class frmCorOutMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds the report grid for the current selections. The first data point's tag picks one
    ''' of several layouts. For each layout, rows are read for every data point in dpBox, merged
    ''' into tblNetOneDSAll, then written into mDataSheet with one block of columns per interval
    ''' holding one column per statistic. Grid row 1 carries interval labels, row 2 statistic
    ''' names and key headers, and data starts at row 3. Every early exit happens before the
    ''' grid is cleared, so a rejected request leaves the previous report and the export menu
    ''' untouched.
    ''' </summary>
    Private Sub showBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles showBtn.Click
        Dim iDP As Integer
        Dim splTagStr() As String
        Dim sTblName As String

        Dim sCase As String
        Dim sDPInfo As String

        Dim tblNetOneDSAll As DataSet
        Dim tblNetOneDS As DataSet

        Dim mAdapter As OleDbDataAdapter

        Dim sTag As String

        Dim iInt As Integer
        Dim iStat As Integer
        Dim iNetLink As Integer
        Dim iCol As Integer
        Dim iPer As Integer
        Dim intCol As Integer
        Dim intRow As Integer
        Dim sLabel As String
        Dim sStr As String
        Dim sSplit As String
        Dim bDP As Boolean

        ' The wait cursor is set before any database work; only the normal end of the method
        ' sets it back to default.
        Cursor.Current = Cursors.WaitCursor

        ' Every layout needs all three lists: statistics fix how many grid columns each
        ' interval spans, intervals fix the number of blocks for network layouts, and dpBox
        ' supplies both the queries and, for network layouts, the grid rows.
        If dpBox.Items.Count = 0 Or statBox.Items.Count = 0 Or intervalBox.Items.Count = 0 Then
            MsgBox("Please make sure you have selected datapoints, stats, intervals!", MsgBoxStyle.Information + MsgBoxStyle.OkOnly)
            Exit Sub
        End If

        'Assume that first datapoint and all other datapoints will have same table names!
        sTag = dpBox.Items(0).Tag

        ' Tags have the form table:part; splTagStr(0) is the table name that selects the
        ' layout and splTagStr(1) is the first argument to Misc.makeQStr, which the
        ' specific-data cases also test as a column name of the specific table. splTagStr is
        ' reused later for split cell values, so these tag parts stay valid only until then.
        splTagStr = sTag.Split(":")

        ' tblNetOneDSAll accumulates every data point's rows; tblNetOneDS is a scratch set
        ' filled for each later data point, merged in and then cleared so it can be refilled.
        tblNetOneDSAll = New DataSet
        tblNetOneDS = New DataSet

        ' Each Case builds its own grid shape: link layouts put a formatted node pair in grid
        ' column 1, movement and lane layouts add a second key column, sections key on a
        ' section number, and network layouts give one grid row per data point instead of one
        ' per result row.
        sTblName = splTagStr(0)
        Select Case sTblName
            ' These two tables share one layout: columns 0 and 1 are fromnode and tonode,
            ' column 2 the data point, and columns 3 onward one per interval, named by an
            ' interval number and holding that interval's statistics as one comma-separated
            ' string.
            Case "tblNetPerson", "tblFreLink"
                If linkBox.Items.Count = 0 Then
                    MsgBox("Please select links!", MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation)
                    Exit Sub
                End If

                ' The first data point is filled straight into tblNetOneDSAll, so the table
                ' (named Table by Fill's default) and its columns come from that query; the
                ' same adapter is then reused for the remaining data points by swapping its
                ' command text.
                mAdapter = New OleDbDataAdapter(Misc.makeQStr(splTagStr(1), dpBox.Items(0).Text, splTagStr(0), False), dbUtil.dbConn)
                mAdapter.Fill(tblNetOneDSAll)

                ' Later data points start at index 1 because index 0 was read just above; each
                ' one's own tag is split so its table name and part feed its query.
                For iDP = 1 To dpBox.Items.Count - 1
                    sTag = dpBox.Items(iDP).Tag
                    splTagStr = sTag.Split(":")

                    mAdapter.SelectCommand.CommandText = Misc.makeQStr(splTagStr(1), dpBox.Items(iDP).Text, splTagStr(0), False)
                    mAdapter.SelectCommand.Connection = dbUtil.dbConn
                    mAdapter.Fill(tblNetOneDS)
                    ' Merge matches tables by name, so each later data point's rows join the
                    ' single result table; with no primary key defined they are appended
                    ' rather than matched, so every data point contributes its own rows. Clear
                    ' then empties the scratch set so the next Fill does not re-merge leftover
                    ' rows.
                    tblNetOneDSAll.Merge(tblNetOneDS)
                    tblNetOneDS.Clear()
                Next

                ' Sorting the view by node pair places the rows of one link from different
                ' data points next to each other, which lets MergeCol(1) join their link
                ' cells; the display loop reads DefaultView, not Rows, to get this order.
                tblNetOneDSAll.Tables(0).DefaultView.Sort = "fromnode,tonode"

                mDataSheet.Clear()
                ' Rows 0 to 2 precede the data: this routine writes interval labels in row 1
                ' and statistic names in row 2, so the row count is the number of result rows
                ' plus three.
                mDataSheet.Rows = tblNetOneDSAll.Tables(0).Rows.Count + 3
                ' Grid column 1 holds the link, column 2 the data point, then a block of
                ' statBox.Items.Count columns per interval column (table columns from index
                ' 3). Example: 5 table columns and 3 statistics give 3 + 2*3 + 2 = 11 grid
                ' columns; intervals fill 3-5 and 6-8, and 9-10 are not written here.
                mDataSheet.Cols = 3 + (tblNetOneDSAll.Tables(0).Columns.Count - 3) * statBox.Items.Count + 2

                ' The grid is written through its current cell: Row and Col select the cell
                ' and CellAlignment and Text then apply to it, so every write sets the
                ' position first.
                mDataSheet.Row = 2
                mDataSheet.Col = 1
                mDataSheet.CellAlignment = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
                mDataSheet.Text = "Links"

                mDataSheet.Col = 2
                mDataSheet.CellAlignment = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
                mDataSheet.Text = "Data Point"

                'Setup Data Point Title Header
                mDataSheet.MergeCells = MSFlexGridLib.MergeCellsSettings.flexMergeFree
                ' With flexMergeFree, adjacent cells in a flagged row or column that hold the
                ' same text display as one, so repeating an interval label over its statistic
                ' columns shows a single spanning header, and consecutive rows of one link
                ' share one link cell.
                mDataSheet.MergeRow(1) = True
                mDataSheet.MergeCol(1) = True

                ' Table column iInt maps to the block starting at grid column 3 + s*(iInt-3),
                ' s being the number of statistics; with 3 statistics, table column 4 starts
                ' at grid column 6. Its name is an interval number turned into a label by
                ' getIntervalName with False.
                For iInt = 3 To tblNetOneDSAll.Tables(0).Columns.Count - 1
                    mDataSheet.Col = 3 + statBox.Items.Count * (iInt - 3)
                    sLabel = Misc.getIntervalName(Convert.ToInt32(tblNetOneDSAll.Tables(0).Columns(iInt).ColumnName), False)

                    ' The same label is written into every statistic column of the block so
                    ' merged row 1 shows one header; row 2 gets the statistic names in statBox
                    ' order, the order in which the split values below are placed.
                    For iStat = 0 To statBox.Items.Count - 1
                        mDataSheet.Row = 1
                        mDataSheet.CellAlignment = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
                        mDataSheet.Text = sLabel

                        mDataSheet.Row = 2
                        mDataSheet.CellAlignment = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
                        mDataSheet.Text = CStr(statBox.Items(iStat))
                        mDataSheet.Col = mDataSheet.Col + 1
                    Next
                Next

                ' Each node is right-aligned in a four-character field: fromnode 12 and tonode
                ' 7 give "(  12,    7)", so link labels keep the same width for nodes of up to
                ' four digits.
                sStr = "({0,4:G}, {1,4:G})"
                For iNetLink = 0 To tblNetOneDSAll.Tables(0).Rows.Count - 1
                    mDataSheet.Row = iNetLink + 3
                    mDataSheet.Col = 1
                    mDataSheet.CellAlignment = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
                    ' Reading DefaultView makes grid row iNetLink+3 follow the node sort
                    ' rather than the order in which rows were merged.
                    mDataSheet.Text = String.Format(sStr, tblNetOneDSAll.Tables(0).DefaultView(iNetLink)(0), tblNetOneDSAll.Tables(0).DefaultView(iNetLink)(1))

                    mDataSheet.Col = 2
                    mDataSheet.CellAlignment = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
                    mDataSheet.Text = CStr(tblNetOneDSAll.Tables(0).DefaultView(iNetLink)(2))

                    For iCol = 3 To tblNetOneDSAll.Tables(0).Columns.Count - 1
                        ' Each interval cell is one comma-separated string whose part iStat
                        ' goes under statistic iStat, so it must hold at least as many parts
                        ' as there are selected statistics. CStr is applied without a DBNull
                        ' check in this layout, so every interval cell must hold a value.
                        sSplit = CStr(tblNetOneDSAll.Tables(0).DefaultView(iNetLink)(iCol))
                        splTagStr = sSplit.Split(",")
                        mDataSheet.Col = 3 + statBox.Items.Count * (iCol - 3)
                        For iStat = 0 To statBox.Items.Count - 1
                            mDataSheet.CellAlignment = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
                            mDataSheet.Text = splTagStr(iStat)
                            mDataSheet.Col = mDataSheet.Col + 1
                        Next
                    Next
                Next

            ' tblNetLink rows may come from the regular table, a specific table, or both, as
            ' chosen by the code Misc.getCase returns for tblnetSpecificLink; each branch
            ' leaves its result in tblNetOneDSAll for the shared grid code after the inner
            ' Select.
            Case "tblNetLink"
                If linkBox.Items.Count = 0 Then
                    MsgBox("Please select links!", MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation)
                    Exit Sub
                End If

                ' Only the codes listed below lead to a report; any other value ends the
                ' method with a message.
                sCase = Misc.getCase("tblnetSpecificLink")
                Select Case sCase
                    ' Code 12 stops with a request for cumulative intervals before any query
                    ' runs.
                    Case "12"
                        MsgBox("Please select cumulative intervals", MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation)
                        Exit Sub
                    ' These codes read only tblNetLink, with the flag False, for every data
                    ' point. splTagStr still holds the first data point's tag parts from the
                    ' split above, so its second part feeds the first query.
                    Case "11", "13", "21", "31"
                        sTblName = "tblNetLink"
                        bDP = False
                        mAdapter = New OleDbDataAdapter(Misc.makeQStr(splTagStr(1), dpBox.Items(0).Text, sTblName, bDP), dbUtil.dbConn)
                        mAdapter.Fill(tblNetOneDSAll)
                        For iDP = 1 To dpBox.Items.Count - 1
                            sDPInfo = dpBox.Items(iDP).Tag
                            splTagStr = sDPInfo.Split(":")
                            mAdapter.SelectCommand.CommandText = Misc.makeQStr(splTagStr(1), dpBox.Items(iDP).Text, sTblName, bDP)
                            mAdapter.SelectCommand.Connection = dbUtil.dbConn
                            mAdapter.Fill(tblNetOneDS)
                            tblNetOneDSAll.Merge(tblNetOneDS)
                            tblNetOneDS.Clear()
                        Next
                        tblNetOneDSAll.Tables(0).DefaultView.Sort = "fromnode,tonode"
                    ' Code 22 reads only tblnetSpecificLink, passing True; bDP stays True so
                    ' the header code later labels the numeric interval columns with
                    ' getIntervalName(..., True).
                    Case "22"
                        sTblName = "tblnetSpecificLink"
                        bDP = True
                        mAdapter = New OleDbDataAdapter(Misc.makeQStr(splTagStr(1), dpBox.Items(0).Text, sTblName, bDP), dbUtil.dbConn)
                        mAdapter.Fill(tblNetOneDSAll)
                        For iDP = 1 To dpBox.Items.Count - 1
                            sDPInfo = dpBox.Items(iDP).Tag
                            splTagStr = sDPInfo.Split(":")
                            mAdapter.SelectCommand.CommandText = Misc.makeQStr(splTagStr(1), dpBox.Items(iDP).Text, sTblName, bDP)
                            mAdapter.SelectCommand.Connection = dbUtil.dbConn
                            mAdapter.Fill(tblNetOneDS)
                            tblNetOneDSAll.Merge(tblNetOneDS)
                            tblNetOneDS.Clear()
                        Next
                        tblNetOneDSAll.Tables(0).DefaultView.Sort = "fromnode,tonode"
                    ' Code 23 combines both sources: every data point from tblNetLink into
                    ' tblNetOneDSAll, then every data point from tblnetSpecificLink into
                    ' tbl1numbers, joined column by column through the keyed merge below.
                    Case "23"
                        sTblName = "tblNetLink"
                        bDP = False
                        mAdapter = New OleDbDataAdapter(Misc.makeQStr(splTagStr(1), dpBox.Items(0).Text, sTblName, bDP), dbUtil.dbConn)
                        mAdapter.Fill(tblNetOneDSAll)
                        For iDP = 1 To dpBox.Items.Count - 1
                            sDPInfo = dpBox.Items(iDP).Tag
                            splTagStr = sDPInfo.Split(":")
                            mAdapter.SelectCommand.CommandText = Misc.makeQStr(splTagStr(1), dpBox.Items(iDP).Text, sTblName, bDP)
                            mAdapter.SelectCommand.Connection = dbUtil.dbConn
                            mAdapter.Fill(tblNetOneDS)
                            tblNetOneDSAll.Merge(tblNetOneDS)
                            tblNetOneDS.Clear()
                        Next

                        ' tbl1numbers collects the specific rows for all data points;
                        ' tbl1names is its scratch set, filled, merged and cleared for each
                        ' later data point.
                        Dim tbl1numbers As New DataSet
                        Dim tbl1names As New DataSet

                        ' The adapter is retargeted to the specific table, and the first data
                        ' point's tag is split again because splTagStr now holds the last data
                        ' point's parts.
                        sTblName = "tblnetSpecificLink"
                        bDP = True
                        sDPInfo = dpBox.Items(0).Tag
                        splTagStr = sDPInfo.Split(":")
                        mAdapter.SelectCommand.CommandText = Misc.makeQStr(splTagStr(1), dpBox.Items(0).Text, sTblName, bDP)
                        mAdapter.SelectCommand.Connection = dbUtil.dbConn
                        ' tbl1numbers takes its schema from this first specific query; later
                        ' data points are appended through tbl1names in the same way as the
                        ' regular-table loop.
                        mAdapter.Fill(tbl1numbers)
                        For iDP = 1 To dpBox.Items.Count - 1
                            sDPInfo = dpBox.Items(iDP).Tag
                            splTagStr = sDPInfo.Split(":")
                            mAdapter.SelectCommand.CommandText = Misc.makeQStr(splTagStr(1), dpBox.Items(iDP).Text, sTblName, bDP)
                            mAdapter.SelectCommand.Connection = dbUtil.dbConn
                            mAdapter.Fill(tbl1names)
                            tbl1numbers.Merge(tbl1names)
                            tbl1names.Clear()
                        Next

                        ' Interval columns are renamed from numbers to labels before the
                        ' merge: regular ones through getIntervalName with False, specific
                        ' ones with True. Afterwards the names are no longer numbers, which is
                        ' why the header code reads ColumnName directly for codes 23 and 33
                        ' instead of converting it.
                        For intCol = 3 To tblNetOneDSAll.Tables(0).Columns.Count - 1
                            tblNetOneDSAll.Tables(0).Columns(intCol).ColumnName = Misc.getIntervalName(Convert.ToInt32(tblNetOneDSAll.Tables(0).Columns(intCol).ColumnName), False)
                        Next
                        For intCol = 3 To tbl1numbers.Tables(0).Columns.Count - 1
                            tbl1numbers.Tables(0).Columns(intCol).ColumnName = Misc.getIntervalName(Convert.ToInt32(tbl1numbers.Tables(0).Columns(intCol).ColumnName), True)
                        Next

                        ' Keying on fromnode, tonode and data point (columns 0-2) lets Merge
                        ' find the existing row for each specific row: matched rows take its
                        ' values and unmatched rows are added. A renamed column the regular
                        ' table lacks is appended by MissingSchemaAction.Add; a name present
                        ' in both is overwritten in matched rows.
                        tblNetOneDSAll.Tables(0).PrimaryKey = New DataColumn() {tblNetOneDSAll.Tables(0).Columns(0), tblNetOneDSAll.Tables(0).Columns(1), tblNetOneDSAll.Tables(0).Columns(2)}
                        ' With preserveChanges False the incoming values replace current ones
                        ' in matched rows. Cells that one side had no row for stay DBNull and
                        ' appear as N/A in the grid.
                        tblNetOneDSAll.Merge(tbl1numbers, False, MissingSchemaAction.Add)
                        tblNetOneDSAll.Tables(0).DefaultView.Sort = "fromnode,tonode"

                    ' Code 32 reads only tblnetSpecificLink, and only for data points whose
                    ' tag part is one of that table's columns; the message tells the user the
                    ' others are left out.
                    Case "32"
                        sTblName = "tblnetSpecificLink"
                        bDP = True
                        MsgBox("Some of the selected data points do not have Specific Data.", MsgBoxStyle.OkOnly + MsgBoxStyle.Information)

                        ' tbl receives only the column layout of the specific table and is
                        ' used just for the existCol lookups.
                        Dim tbl As New DataTable
                        mAdapter = New OleDbDataAdapter("Select * from " & sTblName, dbUtil.dbConn)
                        ' FillSchema loads the columns without any rows, so existCol can test
                        ' each data point's tag part against the table's column names.
                        mAdapter.FillSchema(tbl, SchemaType.Mapped)
                        Dim tblAdapter As New OleDbDataAdapter
                        ' This loop finds the first qualifying data point, fills it straight
                        ' into tblNetOneDSAll to create the result table, and exits with iDP
                        ' at that index; the next loop resumes at iDP + 1 and adds later
                        ' qualifying points through the scratch set.
                        For iDP = 0 To dpBox.Items.Count - 1
                            'Merge rows from DPs
                            sDPInfo = dpBox.Items(iDP).Tag
                            splTagStr = sDPInfo.Split(":")

                            If Misc.existCol(tbl, splTagStr(1)) Then
                                ' A new command is created because tblAdapter was built
                                ' without one; the following loop then changes only its text
                                ' and connection.
                                tblAdapter.SelectCommand = New OleDbCommand(Misc.makeQStr(splTagStr(1), dpBox.Items(iDP).Text, sTblName, bDP), dbUtil.dbConn)
                                tblAdapter.Fill(tblNetOneDSAll)
                                Exit For

                            End If
                        Next

                        ' If no data point qualified, iDP equals the item count after the loop
                        ' above, so this loop does not run.
                        For i As Integer = iDP + 1 To dpBox.Items.Count - 1
                            sDPInfo = dpBox.Items(i).Tag
                            splTagStr = sDPInfo.Split(":")

                            If Misc.existCol(tbl, splTagStr(1)) Then
                                tblAdapter.SelectCommand.CommandText = Misc.makeQStr(splTagStr(1), dpBox.Items(i).Text, sTblName, bDP)
                                tblAdapter.SelectCommand.Connection = dbUtil.dbConn
                                tblAdapter.Fill(tblNetOneDS)
                                tblNetOneDSAll.Merge(tblNetOneDS)
                                tblNetOneDS.Clear()
                            End If
                        Next
                        tblNetOneDSAll.Tables(0).DefaultView.Sort = "fromnode,tonode"

                    ' Code 33 reads tblNetLink for every data point, adds tblnetSpecificLink
                    ' rows for those whose tag part is one of its columns, and joins both sets
                    ' by key as code 23 does.
                    Case "33"
                        'Get data from movements & unique data from specific links & merge all the data.
                        sTblName = "tblNetLink"
                        bDP = False
                        mAdapter = New OleDbDataAdapter(Misc.makeQStr(splTagStr(1), dpBox.Items(0).Text, sTblName, bDP), dbUtil.dbConn)
                        mAdapter.Fill(tblNetOneDSAll)
                        'Get data from rest of the DPs
                        For iDP = 1 To dpBox.Items.Count - 1
                            sDPInfo = dpBox.Items(iDP).Tag
                            splTagStr = sDPInfo.Split(":")
                            mAdapter.SelectCommand.CommandText = Misc.makeQStr(splTagStr(1), dpBox.Items(iDP).Text, sTblName, bDP)
                            mAdapter.SelectCommand.Connection = dbUtil.dbConn
                            mAdapter.Fill(tblNetOneDS)
                            tblNetOneDSAll.Merge(tblNetOneDS)
                            tblNetOneDS.Clear()
                        Next

                        'Get the unique data points only from specific links
                        sTblName = "tblnetSpecificLink"
                        bDP = True
                        Dim tbl As New DataTable
                        ' tblAdapter supplies only the specific table's schema; the actual
                        ' specific queries reuse mAdapter by changing its command text.
                        Dim tblAdapter As New OleDbDataAdapter("Select * from " & sTblName, dbUtil.dbConn)
                        tblAdapter.FillSchema(tbl, SchemaType.Mapped)

                        Dim tblMov As New DataSet
                        Dim tblSpec As New DataSet
                        For iDP = 0 To dpBox.Items.Count - 1
                            'Merge rows from DPs
                            sDPInfo = dpBox.Items(iDP).Tag
                            splTagStr = sDPInfo.Split(":")

                            ' Data points without a matching column are skipped here, so they
                            ' contribute only regular rows and show N/A in the specific
                            ' columns after the keyed merge.
                            If Misc.existCol(tbl, splTagStr(1)) Then
                                mAdapter.SelectCommand.CommandText = Misc.makeQStr(splTagStr(1), dpBox.Items(iDP).Text, sTblName, bDP)
                                mAdapter.SelectCommand.Connection = dbUtil.dbConn
                                ' tblMov is empty until this fill, so the first qualifying
                                ' data point sets its schema and exits; later qualifying
                                ' points go through tblSpec.
                                mAdapter.Fill(tblMov)
                                Exit For
                            End If
                        Next

                        'Get data from rest of the DPs
                        For i As Integer = iDP + 1 To dpBox.Items.Count - 1
                            ' The loop starts just after the data point that was read above,
                            ' because For evaluates iDP + 1 once on entry.
                            sDPInfo = dpBox.Items(i).Tag
                            splTagStr = sDPInfo.Split(":")

                            If Misc.existCol(tbl, splTagStr(1)) Then
                                mAdapter.SelectCommand.CommandText = Misc.makeQStr(splTagStr(1), dpBox.Items(i).Text, sTblName, bDP)
                                mAdapter.SelectCommand.Connection = dbUtil.dbConn
                                mAdapter.Fill(tblSpec)
                                tblMov.Merge(tblSpec)
                                tblSpec.Clear()
                            End If
                        Next

                        'Rename Movement & Links 
                        For intCol = 3 To tblNetOneDSAll.Tables(0).Columns.Count - 1
                            tblNetOneDSAll.Tables(0).Columns(intCol).ColumnName = Misc.getIntervalName(Convert.ToInt32(tblNetOneDSAll.Tables(0).Columns(intCol).ColumnName), False)
                        Next
                        For intCol = 3 To tblMov.Tables(0).Columns.Count - 1
                            tblMov.Tables(0).Columns(intCol).ColumnName = Misc.getIntervalName(Convert.ToInt32(tblMov.Tables(0).Columns(intCol).ColumnName), True)
                        Next

                        'Merge The Rows from movements & specific links
                        tblNetOneDSAll.Tables(0).PrimaryKey = New DataColumn() {tblNetOneDSAll.Tables(0).Columns(0), tblNetOneDSAll.Tables(0).Columns(1), tblNetOneDSAll.Tables(0).Columns(2)}
                        ' Specific rows with no regular counterpart are added with DBNull in
                        ' the regular interval columns, and regular rows without specific data
                        ' get DBNull in the added columns.
                        tblNetOneDSAll.Merge(tblMov, False, MissingSchemaAction.Add)
                        tblNetOneDSAll.Tables(0).DefaultView.Sort = "fromnode,tonode"

                    ' Any other code from getCase ends the report with a message before the
                    ' grid is touched.
                    Case Else
                        MsgBox("Could not generate this type of report at this moment." & vbCrLf & "Please change selections and generate report.", MsgBoxStyle.OkOnly + MsgBoxStyle.Information)
                        Exit Sub
                End Select

                mDataSheet.Clear()
                mDataSheet.Rows = tblNetOneDSAll.Tables(0).Rows.Count + 3
                ' Same shape as the tblNetPerson layout, but the interval column count now
                ' includes any columns appended by a keyed merge.
                mDataSheet.Cols = 3 + (tblNetOneDSAll.Tables(0).Columns.Count - 3) * statBox.Items.Count + 2

                mDataSheet.Row = 2
                mDataSheet.Col = 1
                mDataSheet.CellAlignment = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
                mDataSheet.Text = "Links"

                mDataSheet.Col = 2
                mDataSheet.CellAlignment = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
                mDataSheet.Text = "Data Point"

                'Setup Data Point Title Header
                mDataSheet.MergeCells = MSFlexGridLib.MergeCellsSettings.flexMergeFree
                mDataSheet.MergeRow(1) = True
                mDataSheet.MergeCol(1) = True

                For iInt = 3 To tblNetOneDSAll.Tables(0).Columns.Count - 1
                    mDataSheet.Col = 3 + statBox.Items.Count * (iInt - 3)
                    ' For codes 23 and 33 the interval columns already carry labels, so their
                    ' names are used as they are; the other codes still have numeric names,
                    ' converted with the bDP flag of the branch that filled them.
                    If sCase = "23" Or sCase = "33" Then
                        sLabel = tblNetOneDSAll.Tables(0).Columns(iInt).ColumnName
                    Else
                        sLabel = Misc.getIntervalName(Convert.ToInt32(tblNetOneDSAll.Tables(0).Columns(iInt).ColumnName), bDP)
                    End If

                    For iStat = 0 To statBox.Items.Count - 1
                        mDataSheet.Row = 1
                        mDataSheet.CellAlignment = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
                        mDataSheet.Text = sLabel

                        mDataSheet.Row = 2
                        mDataSheet.CellAlignment = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
                        mDataSheet.Text = CStr(statBox.Items(iStat))
                        mDataSheet.Col = mDataSheet.Col + 1
                    Next
                Next

                sStr = "({0,4:G}, {1,4:G})"
                For iNetLink = 0 To tblNetOneDSAll.Tables(0).Rows.Count - 1
                    mDataSheet.Row = iNetLink + 3
                    mDataSheet.Col = 1
                    mDataSheet.CellAlignment = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
                    mDataSheet.Text = String.Format(sStr, tblNetOneDSAll.Tables(0).DefaultView(iNetLink)(0), tblNetOneDSAll.Tables(0).DefaultView(iNetLink)(1))

                    mDataSheet.Col = 2
                    mDataSheet.CellAlignment = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
                    mDataSheet.Text = CStr(tblNetOneDSAll.Tables(0).DefaultView(iNetLink)(2))

                    For iCol = 3 To tblNetOneDSAll.Tables(0).Columns.Count - 1
                        mDataSheet.Col = 3 + statBox.Items.Count * (iCol - 3)
                        ' A keyed merge leaves DBNull where one source had no row; the whole
                        ' statistic block is then filled with N/A so the following blocks stay
                        ' aligned.
                        If IsDBNull(tblNetOneDSAll.Tables(0).DefaultView(iNetLink)(iCol)) Then
                            For x As Byte = 0 To statBox.Items.Count - 1
                                mDataSheet.CellAlignment = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
                                mDataSheet.Text = "N/A"
                                mDataSheet.Col = mDataSheet.Col + 1
                            Next
                        Else
                            ' Otherwise the comma-separated string is spread over the block,
                            ' one part per statistic, as in the other layouts.
                            splTagStr = CStr(tblNetOneDSAll.Tables(0).DefaultView(iNetLink)(iCol)).Split(",")
                            For x As Byte = 0 To statBox.Items.Count - 1
                                mDataSheet.CellAlignment = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
                                mDataSheet.Text = splTagStr(x)
                                mDataSheet.Col = mDataSheet.Col + 1
                            Next
                        End If
                    Next
                Next

            ' The four movement tables share a layout with one more key column: columns 0-2
            ' are fromnode, tonode and movement, column 3 the data point, and intervals start
            ' at column 4. The selection is checked through laneBox.
            Case "tblNetMovement1", "tblNetMovement2", "tblNetMovement3", "tblNetMovement4"
                If laneBox.Items.Count = 0 Then
                    MsgBox("Please select movements!", MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation)
                    Exit Sub
                End If
                mAdapter = New OleDbDataAdapter(Misc.makeQStr(splTagStr(1), dpBox.Items(0).Text, splTagStr(0), False), dbUtil.dbConn)
                mAdapter.Fill(tblNetOneDSAll)

                For iDP = 1 To dpBox.Items.Count - 1
                    sTag = dpBox.Items(iDP).Tag
                    splTagStr = sTag.Split(":")
                    mAdapter.SelectCommand.CommandText = Misc.makeQStr(splTagStr(1), dpBox.Items(iDP).Text, splTagStr(0), False)
                    mAdapter.SelectCommand.Connection = dbUtil.dbConn
                    mAdapter.Fill(tblNetOneDS)
                    tblNetOneDSAll.Merge(tblNetOneDS)
                    tblNetOneDS.Clear()
                Next

                ' Adding movement to the sort keeps each link's rows together and orders them
                ' by movement, so MergeCol(1) and MergeCol(2) can join repeated link and
                ' movement cells.
                tblNetOneDSAll.Tables(0).DefaultView.Sort = "fromnode,tonode,movement"

                mDataSheet.Clear()
                mDataSheet.Rows = tblNetOneDSAll.Tables(0).Rows.Count + 3
                ' With the extra key column the interval blocks start at grid column 4.
                ' Example: 6 table columns and 2 statistics give 4 + 2*2 + 2 = 10 grid
                ' columns, with intervals in 4-5 and 6-7.
                mDataSheet.Cols = 4 + (tblNetOneDSAll.Tables(0).Columns.Count - 4) * statBox.Items.Count + 2

                mDataSheet.Row = 2
                mDataSheet.Col = 1
                mDataSheet.CellAlignment = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
                mDataSheet.Text = "Links"

                mDataSheet.Col = 2
                mDataSheet.CellAlignment = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
                mDataSheet.Text = "Movement"

                mDataSheet.Col = 3
                mDataSheet.CellAlignment = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
                mDataSheet.Text = "Data Point"

                'Setup Data Point Title Header
                mDataSheet.MergeCells = MSFlexGridLib.MergeCellsSettings.flexMergeFree
                mDataSheet.MergeRow(1) = True
                mDataSheet.MergeCol(1) = True
                mDataSheet.MergeCol(2) = True

                ' Table column iInt starts at grid column 4 + s*(iInt-4); with 2 statistics,
                ' table column 5 starts at grid column 6.
                For iInt = 4 To tblNetOneDSAll.Tables(0).Columns.Count - 1
                    mDataSheet.Col = 4 + statBox.Items.Count * (iInt - 4)
                    sLabel = Misc.getIntervalName(Convert.ToInt32(tblNetOneDSAll.Tables(0).Columns(iInt).ColumnName), False)

                    For iStat = 0 To statBox.Items.Count - 1
                        mDataSheet.Row = 1
                        mDataSheet.CellAlignment = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
                        mDataSheet.Text = sLabel

                        mDataSheet.Row = 2
                        mDataSheet.CellAlignment = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
                        mDataSheet.Text = CStr(statBox.Items(iStat))
                        mDataSheet.Col = mDataSheet.Col + 1
                    Next
                Next

                sStr = "({0,4:G}, {1,4:G})"
                For iNetLink = 0 To tblNetOneDSAll.Tables(0).Rows.Count - 1
                    mDataSheet.Row = iNetLink + 3
                    mDataSheet.Col = 1
                    mDataSheet.CellAlignment = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
                    mDataSheet.Text = String.Format(sStr, tblNetOneDSAll.Tables(0).DefaultView(iNetLink)(0), tblNetOneDSAll.Tables(0).DefaultView(iNetLink)(1))

                    mDataSheet.Col = 2
                    mDataSheet.CellAlignment = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
                    ' Grid column 2 shows table column 2 under the Movement header and grid
                    ' column 3 shows table column 3 under Data Point.
                    mDataSheet.Text = CStr(tblNetOneDSAll.Tables(0).DefaultView(iNetLink)(2))

                    mDataSheet.Col = 3
                    mDataSheet.CellAlignment = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
                    mDataSheet.Text = CStr(tblNetOneDSAll.Tables(0).DefaultView(iNetLink)(3))

                    ' Interval cells are split without a DBNull check, so each must hold a
                    ' string with a part for every selected statistic.
                    For iCol = 4 To tblNetOneDSAll.Tables(0).Columns.Count - 1
                        sSplit = CStr(tblNetOneDSAll.Tables(0).DefaultView(iNetLink)(iCol))
                        splTagStr = sSplit.Split(",")
                        mDataSheet.Col = 4 + statBox.Items.Count * (iCol - 4)
                        For iStat = 0 To statBox.Items.Count - 1
                            mDataSheet.CellAlignment = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
                            mDataSheet.Text = CStr(splTagStr(iStat))
                            mDataSheet.Col = mDataSheet.Col + 1
                        Next
                    Next
                Next
            ' Sections are keyed by a section number in column 0 with the data point in column
            ' 1, so interval columns start at table column 2 while their blocks still start at
            ' grid column 3. The selection is checked through linkBox.
            Case "tblNetSection"
                If linkBox.Items.Count = 0 Then
                    MsgBox("Please select sections!", MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation)
                    Exit Sub
                End If

                Dim mNetSecTblAdp As New OleDbDataAdapter(Misc.makeQStr(splTagStr(1), dpBox.Items(0).Text, splTagStr(0), False), dbUtil.dbConn)
                mNetSecTblAdp.Fill(tblNetOneDSAll)

                For iDP = 1 To dpBox.Items.Count - 1
                    sDPInfo = dpBox.Items(iDP).Tag
                    splTagStr = sDPInfo.Split(":")

                    mNetSecTblAdp.SelectCommand.CommandText = Misc.makeQStr(splTagStr(1), dpBox.Items(iDP).Text, splTagStr(0), False)
                    mNetSecTblAdp.SelectCommand.Connection = dbUtil.dbConn
                    mNetSecTblAdp.Fill(tblNetOneDS)
                    tblNetOneDSAll.Merge(tblNetOneDS)
                    tblNetOneDS.Clear()
                Next

                ' Ordering by section number groups the data points of one section so
                ' MergeCol(1) joins the repeated section number.
                tblNetOneDSAll.Tables(0).DefaultView.Sort = "sectionNo"

                mDataSheet.Clear()
                mDataSheet.Rows = tblNetOneDSAll.Tables(0).Rows.Count + 3
                ' Example: 4 table columns (2 intervals) and 2 statistics give 2 + 2*2 + 2 = 8
                ' grid columns; blocks occupy 3-4 and 5-6 and column 7 is not written.
                mDataSheet.Cols = 2 + (tblNetOneDSAll.Tables(0).Columns.Count - 2) * statBox.Items.Count + 2

                mDataSheet.Row = 2
                mDataSheet.Col = 1
                mDataSheet.CellAlignment = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
                mDataSheet.Text = "Section No"

                mDataSheet.Col = 2
                mDataSheet.CellAlignment = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
                mDataSheet.Text = "Data Point"

                'Setup Data Point Title Header
                mDataSheet.MergeCells = MSFlexGridLib.MergeCellsSettings.flexMergeFree
                mDataSheet.MergeRow(1) = True
                mDataSheet.MergeCol(1) = True

                For iInt = 2 To tblNetOneDSAll.Tables(0).Columns.Count - 1
                    ' Keys take one table column fewer than the grid columns they fill, so
                    ' table column iInt maps to grid column 3 + s*(iInt-2): table column 2
                    ' goes to grid column 3.
                    mDataSheet.Col = 3 + statBox.Items.Count * (iInt - 2)
                    sLabel = Misc.getIntervalName(Convert.ToInt32(tblNetOneDSAll.Tables(0).Columns(iInt).ColumnName), False)

                    For iStat = 0 To statBox.Items.Count - 1
                        mDataSheet.Row = 1
                        mDataSheet.CellAlignment = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
                        mDataSheet.Text = sLabel

                        mDataSheet.Row = 2
                        mDataSheet.CellAlignment = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
                        mDataSheet.Text = CStr(statBox.Items(iStat))
                        mDataSheet.Col = mDataSheet.Col + 1
                    Next
                Next

                For iNetLink = 0 To tblNetOneDSAll.Tables(0).Rows.Count - 1
                    mDataSheet.Row = iNetLink + 3
                    mDataSheet.Col = 1
                    mDataSheet.CellAlignment = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
                    ' The section number is shown as plain text, without the node-pair
                    ' formatting used by link layouts.
                    mDataSheet.Text = CStr(tblNetOneDSAll.Tables(0).DefaultView(iNetLink)(0))

                    mDataSheet.Col = 2
                    mDataSheet.CellAlignment = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
                    mDataSheet.Text = CStr(tblNetOneDSAll.Tables(0).DefaultView(iNetLink)(1))

                    For iCol = 2 To tblNetOneDSAll.Tables(0).Columns.Count - 1
                        sSplit = CStr(tblNetOneDSAll.Tables(0).DefaultView(iNetLink)(iCol))
                        splTagStr = sSplit.Split(",")
                        mDataSheet.Col = 3 + statBox.Items.Count * (iCol - 2)
                        For iStat = 0 To statBox.Items.Count - 1
                            mDataSheet.CellAlignment = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
                            mDataSheet.Text = splTagStr(iStat)
                            mDataSheet.Col = mDataSheet.Col + 1
                        Next
                    Next
                Next

            ' tblNetLane follows the tblNetLink scheme with four key columns (two nodes, the
            ' column shown under Lane, and the data point), requires both a link and a
            ' movement selection, and takes its case code from getCase for tblNetSpecificLane.
            Case "tblNetLane"
                If linkBox.Items.Count = 0 Then
                    MsgBox("Please select links!", MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation)
                    Exit Sub
                End If
                If laneBox.Items.Count = 0 Then
                    MsgBox("Please select movements!", MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation)
                    Exit Sub
                End If
                ' As in the link report, the returned code chooses which tables are read and
                ' how they are combined.
                sCase = Misc.getCase("tblNetSpecificLane")
                Select Case sCase
                    Case "12"
                        MsgBox("Please select cumulative intervals", MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation)
                        Exit Sub
                    ' These codes read only tblNetLane with the flag False, starting from the
                    ' first data point's tag parts still held in splTagStr.
                    Case "11", "13", "21", "31"
                        sTblName = "tblNetLane"
                        bDP = False
                        mAdapter = New OleDbDataAdapter(Misc.makeQStr(splTagStr(1), dpBox.Items(0).Text, sTblName, bDP), dbUtil.dbConn)
                        mAdapter.Fill(tblNetOneDSAll)
                        For iDP = 1 To dpBox.Items.Count - 1
                            sDPInfo = dpBox.Items(iDP).Tag
                            splTagStr = sDPInfo.Split(":")
                            mAdapter.SelectCommand.CommandText = Misc.makeQStr(splTagStr(1), dpBox.Items(iDP).Text, sTblName, bDP)
                            mAdapter.SelectCommand.Connection = dbUtil.dbConn
                            mAdapter.Fill(tblNetOneDS)
                            tblNetOneDSAll.Merge(tblNetOneDS)
                            tblNetOneDS.Clear()
                        Next
                        tblNetOneDSAll.Tables(0).DefaultView.Sort = "fromnode,tonode"
                    ' Code 22 reads only tblNetSpecificLane, keeping True in bDP for the
                    ' header labels.
                    Case "22"
                        sTblName = "tblNetSpecificLane"
                        bDP = True
                        mAdapter = New OleDbDataAdapter(Misc.makeQStr(splTagStr(1), dpBox.Items(0).Text, sTblName, bDP), dbUtil.dbConn)
                        mAdapter.Fill(tblNetOneDSAll)
                        For iDP = 1 To dpBox.Items.Count - 1
                            sDPInfo = dpBox.Items(iDP).Tag
                            splTagStr = sDPInfo.Split(":")
                            mAdapter.SelectCommand.CommandText = Misc.makeQStr(splTagStr(1), dpBox.Items(iDP).Text, sTblName, bDP)
                            mAdapter.SelectCommand.Connection = dbUtil.dbConn
                            mAdapter.Fill(tblNetOneDS)
                            tblNetOneDSAll.Merge(tblNetOneDS)
                            tblNetOneDS.Clear()
                        Next
                        tblNetOneDSAll.Tables(0).DefaultView.Sort = "fromnode,tonode"
                    ' Code 23 reads tblNetLane and tblNetSpecificLane for every data point,
                    ' relabels both sets of interval columns and joins them by key.
                    Case "23"
                        sTblName = "tblNetLane"
                        bDP = False
                        mAdapter = New OleDbDataAdapter(Misc.makeQStr(splTagStr(1), dpBox.Items(0).Text, sTblName, bDP), dbUtil.dbConn)
                        mAdapter.Fill(tblNetOneDSAll)
                        For iDP = 1 To dpBox.Items.Count - 1
                            sDPInfo = dpBox.Items(iDP).Tag
                            splTagStr = sDPInfo.Split(":")
                            mAdapter.SelectCommand.CommandText = Misc.makeQStr(splTagStr(1), dpBox.Items(iDP).Text, sTblName, bDP)
                            mAdapter.SelectCommand.Connection = dbUtil.dbConn
                            mAdapter.Fill(tblNetOneDS)
                            tblNetOneDSAll.Merge(tblNetOneDS)
                            tblNetOneDS.Clear()
                        Next

                        Dim tbl1numbers As New DataSet
                        Dim tbl1names As New DataSet

                        sTblName = "tblNetSpecificLane"
                        bDP = True
                        sDPInfo = dpBox.Items(0).Tag
                        splTagStr = sDPInfo.Split(":")
                        mAdapter.SelectCommand.CommandText = Misc.makeQStr(splTagStr(1), dpBox.Items(0).Text, sTblName, bDP)
                        mAdapter.SelectCommand.Connection = dbUtil.dbConn
                        mAdapter.Fill(tbl1numbers)
                        For iDP = 1 To dpBox.Items.Count - 1
                            sDPInfo = dpBox.Items(iDP).Tag
                            splTagStr = sDPInfo.Split(":")
                            mAdapter.SelectCommand.CommandText = Misc.makeQStr(splTagStr(1), dpBox.Items(iDP).Text, sTblName, bDP)
                            mAdapter.SelectCommand.Connection = dbUtil.dbConn
                            mAdapter.Fill(tbl1names)
                            tbl1numbers.Merge(tbl1names)
                            tbl1names.Clear()
                        Next

                        ' Interval columns in the lane tables begin at index 4, after the four
                        ' key columns.
                        For intCol = 4 To tblNetOneDSAll.Tables(0).Columns.Count - 1
                            tblNetOneDSAll.Tables(0).Columns(intCol).ColumnName = Misc.getIntervalName(Convert.ToInt32(tblNetOneDSAll.Tables(0).Columns(intCol).ColumnName), False)
                        Next
                        For intCol = 4 To tbl1numbers.Tables(0).Columns.Count - 1
                            tbl1numbers.Tables(0).Columns(intCol).ColumnName = Misc.getIntervalName(Convert.ToInt32(tbl1numbers.Tables(0).Columns(intCol).ColumnName), True)
                        Next

                        ' The key includes the lane column and the data point besides the two
                        ' nodes, so rows of different lanes or data points stay separate when
                        ' the specific rows are merged in.
                        tblNetOneDSAll.Tables(0).PrimaryKey = New DataColumn() {tblNetOneDSAll.Tables(0).Columns(0), tblNetOneDSAll.Tables(0).Columns(1), tblNetOneDSAll.Tables(0).Columns(2), tblNetOneDSAll.Tables(0).Columns(3)}
                        tblNetOneDSAll.Merge(tbl1numbers, False, MissingSchemaAction.Add)
                        tblNetOneDSAll.Tables(0).DefaultView.Sort = "fromnode,tonode"

                    ' Code 32 keeps only the data points whose tag part is a column of
                    ' tblNetSpecificLane.
                    Case "32"
                        sTblName = "tblNetSpecificLane"
                        bDP = True

                        Dim tbl As New DataTable
                        mAdapter = New OleDbDataAdapter("Select * from " & sTblName, dbUtil.dbConn)
                        ' Only the schema is loaded, for the column-name tests below.
                        mAdapter.FillSchema(tbl, SchemaType.Mapped)
                        Dim tblAdapter As New OleDbDataAdapter
                        For iDP = 0 To dpBox.Items.Count - 1
                            'Merge rows from DPs
                            sDPInfo = dpBox.Items(iDP).Tag
                            splTagStr = sDPInfo.Split(":")

                            If Misc.existCol(tbl, splTagStr(1)) Then
                                tblAdapter.SelectCommand = New OleDbCommand(Misc.makeQStr(splTagStr(1), dpBox.Items(iDP).Text, sTblName, bDP), dbUtil.dbConn)
                                tblAdapter.Fill(tblNetOneDSAll)
                                Exit For

                            End If
                        Next

                        ' For evaluates its start value once, so reusing iDP as the counter
                        ' still resumes just after the data point found above.
                        For iDP = iDP + 1 To dpBox.Items.Count - 1
                            sDPInfo = dpBox.Items(iDP).Tag
                            splTagStr = sDPInfo.Split(":")

                            If Misc.existCol(tbl, splTagStr(1)) Then
                                tblAdapter.SelectCommand.CommandText = Misc.makeQStr(splTagStr(1), dpBox.Items(iDP).Text, sTblName, bDP)
                                tblAdapter.SelectCommand.Connection = dbUtil.dbConn
                                tblAdapter.Fill(tblNetOneDS)
                                tblNetOneDSAll.Merge(tblNetOneDS)
                                tblNetOneDS.Clear()
                            End If
                        Next
                        tblNetOneDSAll.Tables(0).DefaultView.Sort = "fromnode,tonode"

                    ' Code 33 mirrors the link version with lane tables: tblNetMov collects
                    ' specific rows for qualifying data points and is joined on the four key
                    ' columns after relabelling.
                    Case "33"
                        'Get data from movements & unique data from specific links & merge all the data.
                        sTblName = "tblNetLane"
                        bDP = False
                        mAdapter = New OleDbDataAdapter(Misc.makeQStr(splTagStr(1), dpBox.Items(0).Text, sTblName, bDP), dbUtil.dbConn)
                        mAdapter.Fill(tblNetOneDSAll)
                        'Get data from rest of the DPs
                        For iDP = 1 To dpBox.Items.Count - 1
                            sDPInfo = dpBox.Items(iDP).Tag
                            splTagStr = sDPInfo.Split(":")
                            mAdapter.SelectCommand.CommandText = Misc.makeQStr(splTagStr(1), dpBox.Items(iDP).Text, sTblName, bDP)
                            mAdapter.SelectCommand.Connection = dbUtil.dbConn
                            mAdapter.Fill(tblNetOneDS)
                            tblNetOneDSAll.Merge(tblNetOneDS)
                            tblNetOneDS.Clear()
                        Next

                        'Get the unique data points only from specific links
                        sTblName = "tblNetSpecificLane"
                        bDP = True
                        Dim tbl As New DataTable
                        Dim tblAdapter As New OleDbDataAdapter("Select * from " & sTblName, dbUtil.dbConn)
                        tblAdapter.FillSchema(tbl, SchemaType.Mapped)

                        Dim tblNetMov As New DataSet
                        Dim tblNetSpecMov As New DataSet
                        ' mAdapter, still holding the tblNetLane query, is retargeted to the
                        ' specific table by changing its text; tblAdapter was used only for
                        ' FillSchema.
                        For iDP = 0 To dpBox.Items.Count - 1
                            sDPInfo = dpBox.Items(iDP).Tag
                            splTagStr = sDPInfo.Split(":")

                            If Misc.existCol(tbl, splTagStr(1)) Then
                                mAdapter.SelectCommand.CommandText = Misc.makeQStr(splTagStr(1), dpBox.Items(iDP).Text, sTblName, bDP)
                                mAdapter.SelectCommand.Connection = dbUtil.dbConn
                                mAdapter.Fill(tblNetMov)
                                Exit For
                            End If
                        Next

                        For iDP = iDP + 1 To dpBox.Items.Count - 1
                            sDPInfo = dpBox.Items(iDP).Tag
                            splTagStr = sDPInfo.Split(":")

                            If Misc.existCol(tbl, splTagStr(1)) Then
                                mAdapter.SelectCommand.CommandText = Misc.makeQStr(splTagStr(1), dpBox.Items(iDP).Text, sTblName, bDP)
                                mAdapter.SelectCommand.Connection = dbUtil.dbConn
                                mAdapter.Fill(tblNetSpecMov)
                                tblNetMov.Merge(tblNetSpecMov)
                                tblNetSpecMov.Clear()
                            End If
                        Next

                        'Rename Movement & Links 
                        For intCol = 4 To tblNetOneDSAll.Tables(0).Columns.Count - 1
                            tblNetOneDSAll.Tables(0).Columns(intCol).ColumnName = Misc.getIntervalName(Convert.ToInt32(tblNetOneDSAll.Tables(0).Columns(intCol).ColumnName), False)
                        Next
                        For intCol = 4 To tblNetMov.Tables(0).Columns.Count - 1
                            tblNetMov.Tables(0).Columns(intCol).ColumnName = Misc.getIntervalName(Convert.ToInt32(tblNetMov.Tables(0).Columns(intCol).ColumnName), True)
                        Next

                        'Merge The Rows from movements & specific links
                        tblNetOneDSAll.Tables(0).PrimaryKey = New DataColumn() {tblNetOneDSAll.Tables(0).Columns(0), tblNetOneDSAll.Tables(0).Columns(1), tblNetOneDSAll.Tables(0).Columns(2), tblNetOneDSAll.Tables(0).Columns(3)}
                        ' Lane rows found only in the specific data are added with DBNull in
                        ' the regular interval columns, which the grid shows as N/A.
                        tblNetOneDSAll.Merge(tblNetMov, False, MissingSchemaAction.Add)
                        tblNetOneDSAll.Tables(0).DefaultView.Sort = "fromnode,tonode"

                    Case Else
                        MsgBox("Could not generate this type of report at this moment." & vbCrLf & "Please change selections and generate report.", MsgBoxStyle.OkOnly + MsgBoxStyle.Information)
                        Exit Sub
                End Select

                mDataSheet.Clear()
                mDataSheet.Rows = tblNetOneDSAll.Tables(0).Rows.Count + 3
                ' The interval count includes columns appended by a keyed merge; blocks start
                ' at grid column 4 as in the movement layout.
                mDataSheet.Cols = 4 + (tblNetOneDSAll.Tables(0).Columns.Count - 4) * statBox.Items.Count + 2

                mDataSheet.Row = 2
                mDataSheet.Col = 1
                mDataSheet.CellAlignment = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
                mDataSheet.Text = "Links"

                mDataSheet.Col = 2
                mDataSheet.CellAlignment = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
                mDataSheet.Text = "Lane"

                mDataSheet.Col = 3
                mDataSheet.CellAlignment = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
                mDataSheet.Text = "Data Point"

                'Setup Data Point Title Header
                mDataSheet.MergeCells = MSFlexGridLib.MergeCellsSettings.flexMergeFree
                mDataSheet.MergeRow(1) = True
                mDataSheet.MergeCol(1) = True
                mDataSheet.MergeCol(2) = True

                For iInt = 4 To tblNetOneDSAll.Tables(0).Columns.Count - 1
                    mDataSheet.Col = 4 + statBox.Items.Count * (iInt - 4)
                    ' Codes 23 and 33 already hold labels as column names; the others still
                    ' need conversion with their bDP.
                    If sCase = "23" Or sCase = "33" Then
                        sLabel = tblNetOneDSAll.Tables(0).Columns(iInt).ColumnName
                    Else
                        sLabel = Misc.getIntervalName(Convert.ToInt32(tblNetOneDSAll.Tables(0).Columns(iInt).ColumnName), bDP)
                    End If

                    For iStat = 0 To statBox.Items.Count - 1
                        mDataSheet.Row = 1
                        mDataSheet.CellAlignment = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
                        mDataSheet.Text = sLabel

                        mDataSheet.Row = 2
                        mDataSheet.CellAlignment = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
                        mDataSheet.Text = CStr(statBox.Items(iStat))
                        mDataSheet.Col = mDataSheet.Col + 1
                    Next
                Next

                sStr = "({0,4:G}, {1,4:G})"
                For iNetLink = 0 To tblNetOneDSAll.Tables(0).Rows.Count - 1
                    mDataSheet.Row = iNetLink + 3
                    mDataSheet.Col = 1
                    mDataSheet.CellAlignment = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
                    mDataSheet.Text = String.Format(sStr, tblNetOneDSAll.Tables(0).DefaultView(iNetLink)(0), tblNetOneDSAll.Tables(0).DefaultView(iNetLink)(1))

                    mDataSheet.Col = 2
                    mDataSheet.CellAlignment = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
                    mDataSheet.Text = CStr(tblNetOneDSAll.Tables(0).DefaultView(iNetLink)(2))

                    mDataSheet.Col = 3
                    mDataSheet.CellAlignment = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
                    mDataSheet.Text = CStr(tblNetOneDSAll.Tables(0).DefaultView(iNetLink)(3))

                    For iCol = 4 To tblNetOneDSAll.Tables(0).Columns.Count - 1
                        mDataSheet.Col = 4 + statBox.Items.Count * (iCol - 4)
                        ' Blocks for DBNull cells left by a keyed merge are filled with N/A so
                        ' the next block starts in the right column.
                        If IsDBNull(tblNetOneDSAll.Tables(0).DefaultView(iNetLink)(iCol)) Then
                            For iStat = 0 To statBox.Items.Count - 1
                                mDataSheet.CellAlignment = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
                                mDataSheet.Text = "N/A"
                                mDataSheet.Col = mDataSheet.Col + 1
                            Next
                        Else
                            splTagStr = CStr(tblNetOneDSAll.Tables(0).DefaultView(iNetLink)(iCol)).Split(",")
                            For iStat = 0 To statBox.Items.Count - 1
                                mDataSheet.CellAlignment = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
                                mDataSheet.Text = CStr(splTagStr(iStat))
                                mDataSheet.Col = mDataSheet.Col + 1
                            Next
                        End If
                    Next
                Next

            ' tblFreLane uses the lane grid shape but reads a single table: no case code and
            ' no specific-data merge, and its key column 2 holds two comma-separated numbers
            ' turned into a lane name for display.
            Case "tblFreLane"
                If linkBox.Items.Count = 0 Then
                    MsgBox("Please select links!", MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation)
                    Exit Sub
                End If
                If laneBox.Items.Count = 0 Then
                    MsgBox("Please select lanes!", MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation)
                    Exit Sub
                End If

                mAdapter = New OleDbDataAdapter(Misc.makeQStr(splTagStr(1), dpBox.Items(0).Text, splTagStr(0), False), dbUtil.dbConn)
                mAdapter.Fill(tblNetOneDSAll)
                'Fill other DPs
                For iDP = 1 To dpBox.Items.Count - 1
                    sTag = dpBox.Items(iDP).Tag
                    splTagStr = sTag.Split(":")

                    mAdapter.SelectCommand.CommandText = Misc.makeQStr(splTagStr(1), dpBox.Items(iDP).Text, splTagStr(0), False)
                    mAdapter.SelectCommand.Connection = dbUtil.dbConn
                    mAdapter.Fill(tblNetOneDS)
                    tblNetOneDSAll.Merge(tblNetOneDS)
                    tblNetOneDS.Clear()
                Next

                tblNetOneDSAll.Tables(0).DefaultView.Sort = "fromnode,tonode"

                'Set Data Point Titles
                mDataSheet.Clear()
                mDataSheet.Rows = tblNetOneDSAll.Tables(0).Rows.Count + 3
                ' Example: 6 table columns and 3 statistics give 4 + 2*3 + 2 = 12 grid
                ' columns, with interval blocks at 4-6 and 7-9.
                mDataSheet.Cols = 4 + (tblNetOneDSAll.Tables(0).Columns.Count - 4) * statBox.Items.Count + 2

                'Setup labels
                mDataSheet.Row = 2
                mDataSheet.Col = 1
                mDataSheet.CellAlignment = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
                mDataSheet.Text = "Links"

                mDataSheet.Col = 2
                mDataSheet.CellAlignment = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
                mDataSheet.Text = "Lane"

                mDataSheet.Col = 3
                mDataSheet.CellAlignment = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
                mDataSheet.Text = "Data Point"

                'Setup Data Point Title Header
                mDataSheet.MergeCells = MSFlexGridLib.MergeCellsSettings.flexMergeFree
                mDataSheet.MergeRow(1) = True
                mDataSheet.MergeCol(1) = True
                mDataSheet.MergeCol(2) = True

                For iInt = 4 To tblNetOneDSAll.Tables(0).Columns.Count - 1
                    mDataSheet.Col = 4 + statBox.Items.Count * (iInt - 4)
                    sLabel = Misc.getIntervalName(Convert.ToInt32(tblNetOneDSAll.Tables(0).Columns(iInt).ColumnName), False)

                    For iStat = 0 To statBox.Items.Count - 1
                        mDataSheet.Row = 1
                        mDataSheet.CellAlignment = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
                        mDataSheet.Text = sLabel

                        mDataSheet.Row = 2
                        mDataSheet.CellAlignment = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
                        mDataSheet.Text = CStr(statBox.Items(iStat))
                        mDataSheet.Col = mDataSheet.Col + 1
                    Next
                Next

                sStr = "({0,4:G}, {1,4:G})"
                For iNetLink = 0 To tblNetOneDSAll.Tables(0).Rows.Count - 1
                    mDataSheet.Row = iNetLink + 3
                    mDataSheet.Col = 1
                    mDataSheet.CellAlignment = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
                    mDataSheet.Text = String.Format(sStr, tblNetOneDSAll.Tables(0).DefaultView(iNetLink)(0), tblNetOneDSAll.Tables(0).DefaultView(iNetLink)(1))

                    mDataSheet.Col = 2
                    mDataSheet.CellAlignment = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
                    'Lane is converted from seq# to lane name
                    sSplit = CStr(tblNetOneDSAll.Tables(0).DefaultView(iNetLink)(2))
                    ' Column 2 must hold at least two comma-separated parts: the first is
                    ' parsed as Int32 and the second as Byte, so a non-numeric part or a
                    ' second part outside 0-255 throws before getLane is called.
                    splTagStr = sSplit.Split(",")
                    mDataSheet.Text = Misc.getLane(Convert.ToInt32(splTagStr(0)), Convert.ToByte(splTagStr(1)))

                    mDataSheet.Col = 3
                    mDataSheet.CellAlignment = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
                    mDataSheet.Text = CStr(tblNetOneDSAll.Tables(0).DefaultView(iNetLink)(3))

                    'From Col #4 to rest of the columns
                    For iCol = 4 To tblNetOneDSAll.Tables(0).Columns.Count - 1
                        ' Each interval cell must be a non-null comma-separated string with a
                        ' part for every selected statistic.
                        sSplit = CStr(tblNetOneDSAll.Tables(0).DefaultView(iNetLink)(iCol))
                        splTagStr = sSplit.Split(",")
                        mDataSheet.Col = 4 + statBox.Items.Count * (iCol - 4)
                        For iStat = 0 To statBox.Items.Count - 1
                            mDataSheet.CellAlignment = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
                            mDataSheet.Text = splTagStr(iStat)
                            mDataSheet.Col = mDataSheet.Col + 1
                        Next
                    Next

                Next
            ' Network tables have one row per interval per data point: column 0 an interval
            ' number, column 1 the comma-separated statistics, column 2 the data point. The
            ' grid gets one row per data point and one statistic block per selected interval,
            ' so positions in the merged table matter here.
            Case "tblFresimNetwork", "tblNetwork"
                mAdapter = New OleDbDataAdapter(Misc.makeQStr(splTagStr(1), dpBox.Items(0).Text, splTagStr(0), False), dbUtil.dbConn)
                mAdapter.Fill(tblNetOneDSAll)
                'Fill other DPs
                For iDP = 1 To dpBox.Items.Count - 1
                    sDPInfo = dpBox.Items(iDP).Tag
                    splTagStr = sDPInfo.Split(":")

                    mAdapter.SelectCommand.CommandText = Misc.makeQStr(splTagStr(1), dpBox.Items(iDP).Text, splTagStr(0), False)
                    mAdapter.SelectCommand.Connection = dbUtil.dbConn
                    mAdapter.Fill(tblNetOneDS)
                    tblNetOneDSAll.Merge(tblNetOneDS)
                    tblNetOneDS.Clear()
                Next

                'Setup the MSFlexGrid DataSheet
                mDataSheet.Clear()
                ' Rows are the data points plus three header rows; columns are the data-point
                ' column 1, a block per selected interval, and two more. Example: 3 intervals
                ' and 2 statistics give 1 + 3*2 + 2 = 9 columns, with blocks at 2-3, 4-5 and
                ' 6-7.
                mDataSheet.Rows = dpBox.Items.Count + 3
                mDataSheet.Cols = 1 + intervalBox.Items.Count * statBox.Items.Count + 2

                'Data Point label
                mDataSheet.Row = 2
                mDataSheet.Col = 1
                mDataSheet.CellAlignment = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
                mDataSheet.Text = "Data Point"


                'Setup Data Point Title Header
                mDataSheet.MergeCells = MSFlexGridLib.MergeCellsSettings.flexMergeFree
                ' Only row 1 is set to merge, so the interval headers span their blocks.
                mDataSheet.MergeRow(1) = True

                ' Labels come from the first intervalBox.Items.Count rows of the merged table,
                ' which are the first data point's rows in query order; that data point must
                ' return one row per selected interval, in the order the columns should
                ' follow.
                For iPer = 0 To intervalBox.Items.Count - 1

                    mDataSheet.Col = 2 + statBox.Items.Count * iPer
                    sLabel = Misc.getIntervalName(CInt(tblNetOneDSAll.Tables(0).Rows(iPer).Item(0)), False)

                    For iStat = 0 To statBox.Items.Count - 1
                        mDataSheet.Row = 1
                        mDataSheet.CellAlignment = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
                        mDataSheet.Text = sLabel

                        mDataSheet.Row = 2
                        mDataSheet.CellAlignment = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
                        mDataSheet.Text = CStr(statBox.Items(iStat))
                        mDataSheet.Col = mDataSheet.Col + 1
                    Next
                Next

                For iDP = 0 To dpBox.Items.Count - 1
                    mDataSheet.Row = iDP + 3
                    mDataSheet.Col = 1
                    mDataSheet.CellAlignment = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
                    ' Data point iDP's rows are taken to start at row intervalCount*iDP
                    ' because Merge appended each data point's rows in turn, so every data
                    ' point must return exactly intervalBox.Items.Count rows. Example: with 3
                    ' intervals, data point 2 reads rows 6, 7 and 8.
                    mDataSheet.Text = CStr(tblNetOneDSAll.Tables(0).Rows(intervalBox.Items.Count * iDP).Item(2))

                    ' iPer walks that data point's rows and iPer - intervalCount*iDP gives the
                    ' interval's position; with 3 intervals and 2 statistics, row 7 for data
                    ' point 2 is position 1 and starts at grid column 4.
                    For iPer = intervalBox.Items.Count * iDP To intervalBox.Items.Count * iDP + intervalBox.Items.Count - 1 ' start a column
                        ' DefaultView has no sort in this branch, so its order matches the
                        ' table row order used by the other lookups.
                        splTagStr = CStr(tblNetOneDSAll.Tables(0).DefaultView(iPer)(1)).Split(",")
                        mDataSheet.Col = 2 + statBox.Items.Count * (iPer - intervalBox.Items.Count * iDP)

                        For iStat = 0 To statBox.Items.Count - 1
                            mDataSheet.CellAlignment = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
                            mDataSheet.Text = CStr(splTagStr(iStat))
                            mDataSheet.Col = mDataSheet.Col + 1
                        Next
                    Next

                Next

            ' tblNetsimNetwork takes its case code for tblNetSpecificNetwork. Each branch
            ' rewrites column 0 of every row from an interval number to getIntervalName's
            ' text, and the display below finds rows by data point and interval description
            ' instead of by position.
            Case "tblNetsimNetwork"
                sCase = Misc.getCase("tblNetSpecificNetwork")
                Select Case sCase
                    Case "12"
                        MsgBox("Please select cumulative intervals", MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation)
                        Exit Sub
                    ' These codes read only tblNetsimNetwork and relabel with bDP False.
                    Case "11", "13", "21", "31"
                        sTblName = "tblNetsimNetwork"
                        bDP = False
                        mAdapter = New OleDbDataAdapter(Misc.makeQStr(splTagStr(1), dpBox.Items(0).Text, sTblName, bDP), dbUtil.dbConn)
                        mAdapter.Fill(tblNetOneDSAll)

                        'Fill other DPs
                        For iDP = 1 To dpBox.Items.Count - 1
                            sDPInfo = dpBox.Items(iDP).Tag
                            splTagStr = sDPInfo.Split(":")

                            mAdapter.SelectCommand.CommandText = Misc.makeQStr(splTagStr(1), dpBox.Items(iDP).Text, sTblName, bDP)
                            mAdapter.SelectCommand.Connection = dbUtil.dbConn
                            mAdapter.Fill(tblNetOneDS)
                            tblNetOneDSAll.Merge(tblNetOneDS)
                            tblNetOneDS.Clear()
                        Next
                        ' Column 0 is overwritten in place, so it must accept the label text;
                        ' after this loop the rows no longer carry interval numbers.
                        For intRow = 0 To tblNetOneDSAll.Tables(0).Rows.Count - 1
                            tblNetOneDSAll.Tables(0).Rows(intRow)(0) = Misc.getIntervalName(CInt(tblNetOneDSAll.Tables(0).Rows(intRow)(0)), bDP)
                        Next
                    ' Code 22 reads only tblNetSpecificNetwork and relabels with True.
                    Case "22"
                        sTblName = "tblNetSpecificNetwork"
                        bDP = True
                        mAdapter = New OleDbDataAdapter(Misc.makeQStr(splTagStr(1), dpBox.Items(0).Text, sTblName, bDP), dbUtil.dbConn)
                        mAdapter.Fill(tblNetOneDSAll)

                        'Fill other DPs
                        For iDP = 1 To dpBox.Items.Count - 1
                            sDPInfo = dpBox.Items(iDP).Tag
                            splTagStr = sDPInfo.Split(":")

                            mAdapter.SelectCommand.CommandText = Misc.makeQStr(splTagStr(1), dpBox.Items(iDP).Text, sTblName, bDP)
                            mAdapter.SelectCommand.Connection = dbUtil.dbConn
                            mAdapter.Fill(tblNetOneDS)
                            tblNetOneDSAll.Merge(tblNetOneDS)
                            tblNetOneDS.Clear()
                        Next
                        For intRow = 0 To tblNetOneDSAll.Tables(0).Rows.Count - 1
                            tblNetOneDSAll.Tables(0).Rows(intRow)(0) = Misc.getIntervalName(CInt(tblNetOneDSAll.Tables(0).Rows(intRow)(0)), bDP)
                        Next
                    ' Code 23 reads both tables for every data point, relabels each set's
                    ' interval column with its own flag, then merges the specific rows in.
                    Case "23"
                        sTblName = "tblNetsimNetwork"
                        bDP = False
                        mAdapter = New OleDbDataAdapter(Misc.makeQStr(splTagStr(1), dpBox.Items(0).Text, sTblName, bDP), dbUtil.dbConn)
                        mAdapter.Fill(tblNetOneDSAll)

                        'Fill other DPs
                        For iDP = 1 To dpBox.Items.Count - 1
                            sDPInfo = dpBox.Items(iDP).Tag
                            splTagStr = sDPInfo.Split(":")

                            mAdapter.SelectCommand.CommandText = Misc.makeQStr(splTagStr(1), dpBox.Items(iDP).Text, sTblName, bDP)
                            mAdapter.SelectCommand.Connection = dbUtil.dbConn
                            mAdapter.Fill(tblNetOneDS)
                            tblNetOneDSAll.Merge(tblNetOneDS)
                            tblNetOneDS.Clear()
                        Next

                        Dim tbl1Nums As New DataSet
                        Dim tbl1Names As New DataSet

                        sTblName = "tblNetSpecificNetwork"
                        bDP = True
                        sDPInfo = dpBox.Items(0).Tag
                        splTagStr = sDPInfo.Split(":")
                        mAdapter.SelectCommand.CommandText = Misc.makeQStr(splTagStr(1), dpBox.Items(0).Text, sTblName, bDP)
                        mAdapter.SelectCommand.Connection = dbUtil.dbConn
                        mAdapter.Fill(tbl1Nums)
                        For iDP = 1 To dpBox.Items.Count - 1
                            sDPInfo = dpBox.Items(iDP).Tag
                            splTagStr = sDPInfo.Split(":")
                            mAdapter.SelectCommand.CommandText = Misc.makeQStr(splTagStr(1), dpBox.Items(iDP).Text, sTblName, bDP)
                            mAdapter.SelectCommand.Connection = dbUtil.dbConn
                            mAdapter.Fill(tbl1Names)
                            tbl1Nums.Merge(tbl1Names)
                            tbl1Names.Clear()
                        Next
                        For intRow = 0 To tblNetOneDSAll.Tables(0).Rows.Count - 1
                            tblNetOneDSAll.Tables(0).Rows(intRow)(0) = Misc.getIntervalName(CInt(tblNetOneDSAll.Tables(0).Rows(intRow)(0)), False)
                        Next
                        For intRow = 0 To tbl1Nums.Tables(0).Rows.Count - 1
                            tbl1Nums.Tables(0).Rows(intRow)(0) = Misc.getIntervalName(CInt(tbl1Nums.Tables(0).Rows(intRow)(0)), True)
                        Next
                        ' No primary key is set on the network table, so Merge appends the
                        ' specific rows as extra rows rather than joining them to existing
                        ' ones; each is still found by its data point and relabelled interval.
                        tblNetOneDSAll.Merge(tbl1Nums)

                    ' Code 32 reads only tblNetSpecificNetwork for data points whose tag part
                    ' is one of its columns; the others get no rows and therefore show N/A in
                    ' every block.
                    Case "32"
                        sTblName = "tblNetSpecificNetwork"
                        bDP = True
                        Dim tbl As New DataTable
                        mAdapter = New OleDbDataAdapter("Select * from " & sTblName, dbUtil.dbConn)
                        mAdapter.FillSchema(tbl, SchemaType.Mapped)
                        Dim tblAdapter As New OleDbDataAdapter
                        For iDP = 0 To dpBox.Items.Count - 1
                            'Merge rows from DPs
                            sDPInfo = dpBox.Items(iDP).Tag
                            splTagStr = sDPInfo.Split(":")

                            If Misc.existCol(tbl, splTagStr(1)) Then
                                tblAdapter.SelectCommand = New OleDbCommand(Misc.makeQStr(splTagStr(1), dpBox.Items(iDP).Text, sTblName, bDP), dbUtil.dbConn)
                                tblAdapter.Fill(tblNetOneDSAll)
                                Exit For

                            End If
                        Next

                        For iDP = iDP + 1 To dpBox.Items.Count - 1
                            sDPInfo = dpBox.Items(iDP).Tag
                            splTagStr = sDPInfo.Split(":")

                            If Misc.existCol(tbl, splTagStr(1)) Then
                                tblAdapter.SelectCommand.CommandText = Misc.makeQStr(splTagStr(1), dpBox.Items(iDP).Text, sTblName, bDP)
                                tblAdapter.SelectCommand.Connection = dbUtil.dbConn
                                tblAdapter.Fill(tblNetOneDS)
                                tblNetOneDSAll.Merge(tblNetOneDS)
                                tblNetOneDS.Clear()
                            End If
                        Next
                        ' Relabelling uses True, the bDP of this branch.
                        For intRow = 0 To tblNetOneDSAll.Tables(0).Rows.Count - 1
                            tblNetOneDSAll.Tables(0).Rows(intRow)(0) = Misc.getIntervalName(CInt(tblNetOneDSAll.Tables(0).Rows(intRow)(0)), bDP)
                        Next

                    ' Code 33 takes regular rows for all data points plus specific rows for
                    ' qualifying ones, relabels them with False and True respectively, and
                    ' appends them by Merge.
                    Case "33"
                        Dim tbl As DataTable
                        sTblName = "tblNetsimNetwork"
                        bDP = False
                        mAdapter = New OleDbDataAdapter(Misc.makeQStr(splTagStr(1), dpBox.Items(0).Text, sTblName, bDP), dbUtil.dbConn)
                        mAdapter.Fill(tblNetOneDSAll)

                        'Fill other DPs
                        For iDP = 1 To dpBox.Items.Count - 1
                            sDPInfo = dpBox.Items(iDP).Tag
                            splTagStr = sDPInfo.Split(":")

                            mAdapter.SelectCommand.CommandText = Misc.makeQStr(splTagStr(1), dpBox.Items(iDP).Text, sTblName, bDP)
                            mAdapter.SelectCommand.Connection = dbUtil.dbConn
                            mAdapter.Fill(tblNetOneDS)
                            tblNetOneDSAll.Merge(tblNetOneDS)
                            tblNetOneDS.Clear()
                        Next

                        'Get the unique data points only from specific links
                        sTblName = "tblNetSpecificNetwork"
                        bDP = True
                        tbl = New DataTable

                        'Get data from movements & unique data from specific links & merge all the data.
                        Dim tblAdapter As New OleDbDataAdapter("Select * from " & sTblName, dbUtil.dbConn)
                        tblAdapter.FillSchema(tbl, SchemaType.Mapped)


                        Dim tblNetMov As New DataSet
                        Dim tblNetSpecMov As New DataSet
                        For iDP = 0 To dpBox.Items.Count - 1
                            sDPInfo = dpBox.Items(iDP).Tag
                            splTagStr = sDPInfo.Split(":")

                            If Misc.existCol(tbl, splTagStr(1)) Then
                                mAdapter.SelectCommand.CommandText = Misc.makeQStr(splTagStr(1), dpBox.Items(iDP).Text, sTblName, bDP)
                                mAdapter.SelectCommand.Connection = dbUtil.dbConn
                                mAdapter.Fill(tblNetMov)
                                Exit For
                            End If
                        Next

                        For iDP = iDP + 1 To dpBox.Items.Count - 1
                            sDPInfo = dpBox.Items(iDP).Tag
                            splTagStr = sDPInfo.Split(":")

                            If Misc.existCol(tbl, splTagStr(1)) Then
                                mAdapter.SelectCommand.CommandText = Misc.makeQStr(splTagStr(1), dpBox.Items(iDP).Text, sTblName, bDP)
                                mAdapter.SelectCommand.Connection = dbUtil.dbConn
                                mAdapter.Fill(tblNetSpecMov)
                                tblNetMov.Merge(tblNetSpecMov)
                                tblNetSpecMov.Clear()
                            End If
                        Next

                        'Change Intervals to Interval Names for first the intervals in actual
                        'movements table & then for specific movement table
                        For intRow = 0 To tblNetOneDSAll.Tables(0).Rows.Count - 1
                            tblNetOneDSAll.Tables(0).Rows(intRow)(0) = Misc.getIntervalName(CInt(tblNetOneDSAll.Tables(0).Rows(intRow)(0)), False)
                        Next
                        For intRow = 0 To tblNetMov.Tables(0).Rows.Count - 1
                            tblNetMov.Tables(0).Rows(intRow)(0) = Misc.getIntervalName(CInt(tblNetMov.Tables(0).Rows(intRow)(0)), True)
                        Next
                        ' As in code 23, Merge appends rows because no key is defined.
                        tblNetOneDSAll.Merge(tblNetMov)

                    Case Else
                        MsgBox("Could not generate this type of report at this moment." & vbCrLf & "Please change selections and generate report.", MsgBoxStyle.OkOnly + MsgBoxStyle.Information)
                        Exit Sub
                End Select


                mDataSheet.Clear()
                mDataSheet.Rows = dpBox.Items.Count + 3
                ' Same shape as the other network layout: one grid row per data point and
                ' blocks from grid column 2.
                mDataSheet.Cols = 1 + intervalBox.Items.Count * statBox.Items.Count + 2

                'Data Point label
                mDataSheet.Row = 2
                mDataSheet.Col = 1
                mDataSheet.CellAlignment = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
                mDataSheet.Text = "Data Point"


                'Setup Data Point Title Header
                mDataSheet.MergeCells = MSFlexGridLib.MergeCellsSettings.flexMergeFree
                mDataSheet.MergeRow(1) = True

                For iPer = 0 To intervalBox.Items.Count - 1

                    mDataSheet.Col = 2 + statBox.Items.Count * iPer
                    ' Header labels come from the selected IntervalInfo objects rather than
                    ' from table rows, so columns follow intervalBox order whatever the merged
                    ' row order.
                    sLabel = CType(intervalBox.Items.Item(iPer), MiscClasses.IntervalInfo).IntervalDes

                    For iStat = 0 To statBox.Items.Count - 1
                        mDataSheet.Row = 1
                        mDataSheet.CellAlignment = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
                        mDataSheet.Text = sLabel

                        mDataSheet.Row = 2
                        mDataSheet.CellAlignment = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
                        mDataSheet.Text = CStr(statBox.Items(iStat))
                        mDataSheet.Col = mDataSheet.Col + 1
                    Next
                Next

                For iDP = 0 To dpBox.Items.Count - 1
                    mDataSheet.Row = iDP + 3
                    mDataSheet.Col = 1
                    mDataSheet.CellAlignment = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
                    ' The row label comes from dpBox, so a data point with no result rows
                    ' still gets a grid row.
                    mDataSheet.Text = dpBox.Items(iDP).Text

                    For iPer = 0 To intervalBox.Items.Count - 1
                        ' The filter picks rows whose [Data Point] equals the item text and
                        ' whose interval equals the IntervalDes text, both compared as quoted
                        ' strings with any apostrophe doubled. Example: data point A and description B give [Data
                        ' Point]='A' and interval='B'.
                        sDPInfo = "[Data Point]='" & Replace(dpBox.Items(iDP).Text, "'", "''") & "' and interval='" & Replace(CType(intervalBox.Items(iPer), MiscClasses.IntervalInfo).IntervalDes, "'", "''") & "'"

                        Dim rowDetails() As DataRow = tblNetOneDSAll.Tables(0).Select(sDPInfo)
                        ' Each matching row writes from the start of the interval's block, so
                        ' if several rows match, the last one's values are the ones left in
                        ' the grid.
                        If rowDetails.GetLength(0) > 0 Then
                            For q As Integer = 0 To rowDetails.GetUpperBound(0)
                                mDataSheet.Col = 2 + statBox.Items.Count * iPer
                                ' Column 1 holds the comma-separated statistics, one part per
                                ' selected statistic as in the other layouts.
                                Dim freDetails() As String = CStr(rowDetails(q)(1)).Split(",")
                                ' The loop bound is converted with CByte, so the statistic
                                ' count minus one must fit in 0-255.
                                For iStat = 0 To CByte(statBox.Items.Count - 1)
                                    mDataSheet.CellAlignment = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
                                    mDataSheet.Text = freDetails(iStat)
                                    mDataSheet.Col = mDataSheet.Col + 1
                                Next
                            Next
                        Else
                            ' When no row matches, as for data points skipped in code 32, the
                            ' block is filled with N/A so later blocks stay aligned.
                            mDataSheet.Col = 2 + statBox.Items.Count * iPer
                            For iStat = 0 To CByte(statBox.Items.Count - 1)
                                mDataSheet.CellAlignment = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
                                mDataSheet.Text = "N/A"
                                mDataSheet.Col = mDataSheet.Col + 1
                            Next
                        End If
                    Next

                Next
            ' Any other table name draws nothing but still falls through to enable export and
            ' refresh the grid.
            Case Else
        End Select
        ' Export is enabled only when a path reaches this point; early exits leave the menu as
        ' it was.
        mnuExport.Enabled = True
        ' Refresh repaints the grid once all cell writes are done.
        mDataSheet.Refresh()

        'Set the cursor back to default.
        Cursor.Current = Cursors.Default
    End Sub

End Class
