Imports System.IO
Imports System.Data.OleDb
Imports DAO
Imports System.Drawing.Printing
Partial Public Class frmCorOutMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The stats toolbar re-renders the grid for the selected node, using the same tag split as the
    ''' CI and run combo handlers.
    ''' </summary>
    Private Sub statsBar_ButtonClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolBarButtonClickEventArgs) Handles statsBar.ButtonClick
        If coroutTree.SelectedNode Is Nothing Then Exit Sub
        If coroutTree.SelectedNode.Tag = "" Then Exit Sub
        Dim strObj As String
        Dim strTbl As String
        ' For the Tag "tblNetLink:Delay", InStr returns 11, so Left takes 10 characters
        ' ("tblNetLink") and Right takes 16 - 11 = 5 characters ("Delay").
        strTbl = Microsoft.VisualBasic.Left(coroutTree.SelectedNode.Tag, InStr(coroutTree.SelectedNode.Tag, ":") - 1)
        strObj = Microsoft.VisualBasic.Right(coroutTree.SelectedNode.Tag, Len(coroutTree.SelectedNode.Tag) - InStr(coroutTree.SelectedNode.Tag, ":"))
        gridData(strTbl, strObj)
    End Sub
    
    ''' <summary>
    ''' Changing the CI selection rebuilds the grid through gridData, exactly as the toolbar does.
    ''' </summary>
    Private Sub cmbCI_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbCI.SelectedIndexChanged
        If coroutTree.SelectedNode Is Nothing Then Exit Sub
        If coroutTree.SelectedNode.Tag = "" Then Exit Sub
        Dim strObj As String
        Dim strTbl As String
        strTbl = Microsoft.VisualBasic.Left(coroutTree.SelectedNode.Tag, InStr(coroutTree.SelectedNode.Tag, ":") - 1)
        strObj = Microsoft.VisualBasic.Right(coroutTree.SelectedNode.Tag, Len(coroutTree.SelectedNode.Tag) - InStr(coroutTree.SelectedNode.Tag, ":"))
        gridData(strTbl, strObj)
    End Sub

    Private Sub mnuCopyCol_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuCopyCol.Click
        Dim strContext As String, intCol As Integer, i As Integer
        strContext = ContextMenu1.MenuItems(0).Text
        ' The text is "copy column N", and "copy column " is 12 characters long. For "copy column
        ' 3", Mid(s, 12, 2) gives " 3", Trim removes the space, and the result converts to 3.
        intCol = Trim(Mid(strContext, 12, Len(strContext) - 11))
        Dim dataObj As New DataObject
        Dim strTrans As String = ""
        Dim dtTrans As DataTable
        ' The number of rows comes from the bound table, while each value is read through the
        ' grid's Item(row, col); every value is followed by CR LF.
        dtTrans = statsGrid.DataSource
        For i = 0 To dtTrans.Rows.Count - 1
            strTrans = strTrans & statsGrid.Item(i, intCol) & vbCrLf
        Next i
        ' The second argument True lets the clipboard offer the text in compatible formats as
        ' well.
        dataObj.SetData(DataFormats.Text, True, strTrans)
        Clipboard.SetDataObject(dataObj)

    End Sub


    Private Sub mnuViewData_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuViewData.Click
        Dim strContext As String, intCol As Integer, intRow As Integer
        ' The Text has the form "View Data at cell (row,col)", so the row starts at character 20.
        ' For "View Data at cell (15,3)", the comma's zero-based index is 21, giving Mid(20, 2) =
        ' "15"; the column is Mid(23, 24 - 21 - 2 = 1) = "3", which leaves out the closing
        ' parenthesis.
        strContext = mnuViewData.Text '(15,3)
        intRow = Trim(Mid(strContext, 20, strContext.IndexOf(",") - 19))
        intCol = Trim(Mid(strContext, (strContext.IndexOf(",") + 2), (strContext.Length - strContext.IndexOf(",") - 2)))
        Dim strFldName As String, strTblName As String
        Dim dbOLECmd As OleDbCommand
        Dim strSQLStmt As String
        Dim dbOLEread As OleDbDataReader
        ' When no tagged node is selected, the table name stays Nothing, no Case matches, and no
        ' query runs.
        If Not coroutTree.SelectedNode Is Nothing AndAlso coroutTree.SelectedNode.Tag <> "" Then
            strTblName = Microsoft.VisualBasic.Left(coroutTree.SelectedNode.Tag, InStr(coroutTree.SelectedNode.Tag, ":") - 1)
            strFldName = Microsoft.VisualBasic.Right(coroutTree.SelectedNode.Tag, Len(coroutTree.SelectedNode.Tag) - InStr(coroutTree.SelectedNode.Tag, ":"))
        End If
        ' The viewer is cleared before any query, so the previous values never mix with the new
        ' ones.
        frmViewData.DefInstance.RichTextBox1.Clear()
        ' In each table, the leading grid columns hold keys and the data columns follow, one per
        ' interval. The interval id is the column index minus the number of key columns plus one.
        ' Clicks on a key column run no query.
        Select Case strTblName
            Case "tblNetPerson", "tblNetLink", "tblFreLink"
                If intCol >= 2 Then
                    ' For link tables, columns 0 and 1 are the two node keys, so column 2 maps to
                    ' intervalid 1. The condition runid <= the selected run returns one value for
                    ' every run up to that number.
                    strSQLStmt = "select " & strFldName & " from " & strTblName & " where " & " fromnode=" & statsGrid.Item(intRow, 0) & " and tonode=" & statsGrid.Item(intRow, 1) & " and intervalid=" & (intCol - 1).ToString & " and runid<=" & cmbRun.SelectedItem
                    dbOLECmd = New OleDbCommand(strSQLStmt, dbUtil.dbConn)
                    dbOLEread = dbOLECmd.ExecuteReader()
                    frmViewData.DefInstance.Show()
                End If
            Case "tblNetMovement1", "tblNetMovement2", "tblNetMovement3", "tblNetMovement4"
                If intCol >= 3 Then
                    ' Movement tables have three key columns, with the movement code in column 2
                    ' quoted as text, so column 3 maps to intervalid 1.
                    strSQLStmt = "select " & strFldName & " from " & strTblName & " where " & " fromnode=" & statsGrid.Item(intRow, 0) & " and tonode=" & statsGrid.Item(intRow, 1) & " and intervalid=" & (intCol - 2).ToString & " and runid<=" & cmbRun.SelectedItem & " and movement='" & statsGrid.Item(intRow, 2) & "'"
                    dbOLECmd = New OleDbCommand(strSQLStmt, dbUtil.dbConn)
                    dbOLEread = dbOLECmd.ExecuteReader()
                    frmViewData.DefInstance.Show()
                End If
            Case "tblNetLane"
                If intCol >= 4 Then
                    ' For this lane table, the lane number comes from column 2, and data begins at
                    ' column 4, which maps to intervalid 1; column 3 takes part in no filter.
                    strSQLStmt = "select " & strFldName & " from " & strTblName & " where " & " fromnode=" & statsGrid.Item(intRow, 0) & " and tonode=" & statsGrid.Item(intRow, 1) & " and intervalid=" & (intCol - 3).ToString & " and runid<=" & cmbRun.SelectedItem & " and lane=" & statsGrid.Item(intRow, 2)
                    dbOLECmd = New OleDbCommand(strSQLStmt, dbUtil.dbConn)
                    dbOLEread = dbOLECmd.ExecuteReader()
                    frmViewData.DefInstance.Show()
                End If
            Case "tblFreLane"
                If intCol >= 3 Then
                    ' This lane table has three key columns, so column 3 maps to intervalid 1,
                    ' with the lane taken from column 2.
                    strSQLStmt = "select " & strFldName & " from " & strTblName & " where " & " fromnode=" & statsGrid.Item(intRow, 0) & " and tonode=" & statsGrid.Item(intRow, 1) & " and intervalid=" & (intCol - 2).ToString & " and runid<=" & cmbRun.SelectedItem & " and lane=" & statsGrid.Item(intRow, 2)
                    dbOLECmd = New OleDbCommand(strSQLStmt, dbUtil.dbConn)
                    dbOLEread = dbOLECmd.ExecuteReader()
                    frmViewData.DefInstance.Show()
                End If
            Case "tblNetSection"
                'for now working for 1 phase only.....the structure of tblNetsection is same for both
                If intCol >= 1 Then
                    ' Sections are keyed by the section number in column 0 alone, so column 1 maps
                    ' to intervalid 1.
                    strSQLStmt = "select " & strFldName & " from " & strTblName & " where " & " sectionNo=" & statsGrid.Item(intRow, 0) & " and intervalid=" & (intCol).ToString & " and runid<=" & cmbRun.SelectedItem
                    dbOLECmd = New OleDbCommand(strSQLStmt, dbUtil.dbConn)
                    dbOLEread = dbOLECmd.ExecuteReader()
                    frmViewData.DefInstance.Show()
                End If
            Case "tblNetsimNetwork", "tblFresimNetwork", "tblNetwork"
                If intCol >= 0 Then
                    ' Network-wide tables have no key columns: column 0 maps to intervalid 1, and
                    ' the grid row plays no part in the query.
                    strSQLStmt = "select " & strFldName & " from " & strTblName & " where intervalid=" & (intCol + 1).ToString & " and runid<=" & cmbRun.SelectedItem
                    dbOLECmd = New OleDbCommand(strSQLStmt, dbUtil.dbConn)
                    dbOLEread = dbOLECmd.ExecuteReader()
                    frmViewData.DefInstance.Show()
                End If
        End Select

        ' The reader is set only when a Case matched a data column; otherwise the viewer stays
        ' cleared and is not shown.
        If Not dbOLEread Is Nothing Then
            While dbOLEread.Read()
                ' Each fetched value goes on its own line, indented by two spaces.
                frmViewData.DefInstance.RichTextBox1.AppendText(Space(2) & dbOLEread.Item(0) & vbCrLf)
            End While
            dbOLECmd.Dispose()
            dbOLEread.Close()
        End If

    End Sub

    ''' <summary>
    ''' Mouse down records the hit cell in both menu texts before the context menu opens, so the
    ''' click handlers can read the coordinates from those texts.
    ''' </summary>
    Private Sub statsGrid_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles statsGrid.MouseDown
        Dim hti As System.Windows.Forms.DataGrid.HitTestInfo

        hti = statsGrid.HitTest(e.X, e.Y)
        ' Hits outside the cells, such as on headers, give a negative row or column, which
        ' disables both menu items.
        If hti.Column >= 0 And hti.Row >= 0 Then
            ContextMenu1.MenuItems(0).Enabled = True
            ContextMenu1.MenuItems(0).Text = "copy column " & hti.Column.ToString
            mnuViewData.Enabled = True
            mnuViewData.Text = "View Data at cell (" & hti.Row.ToString & "," & hti.Column.ToString & ")"
        Else
            ContextMenu1.MenuItems(0).Enabled = False
            mnuViewData.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Picking another run re-queries the grid, so the displayed statistics always follow the
    ''' combo.
    ''' </summary>
    Private Sub cmbRun_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbRun.SelectedIndexChanged
        If coroutTree.SelectedNode Is Nothing Then Exit Sub
        If coroutTree.SelectedNode.Tag = "" Then Exit Sub
        Dim strObj As String
        Dim strTbl As String
        strTbl = Microsoft.VisualBasic.Left(coroutTree.SelectedNode.Tag, InStr(coroutTree.SelectedNode.Tag, ":") - 1)
        strObj = Microsoft.VisualBasic.Right(coroutTree.SelectedNode.Tag, Len(coroutTree.SelectedNode.Tag) - InStr(coroutTree.SelectedNode.Tag, ":"))
        gridData(strTbl, strObj)

    End Sub

    ''' <summary>
    ''' Opening a project runs a fixed sequence: clear the form, set dbPath and dbName from the
    ''' entry's text, record the path in the recent list, retitle the window, reconnect, then
    ''' rebuild the tree, link lists, statistics items and main menu.
    ''' </summary>
    Private Sub mnuPrj1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuPrj1.Click
        'clear this project if it is open before opening another one
        clearAll()
        ' dbPath keeps a trailing backslash, so dbPath & dbName rebuilds the full path. For
        ' example, "C:\Prj\a.mdb" gives dbPath "C:\Prj\" and dbName "a.mdb".
        dbPath = System.IO.Path.GetDirectoryName(mnuPrj1.Text) & "\"
        dbName = System.IO.Path.GetFileName(mnuPrj1.Text)
        updateRecentPrj(dbPath & dbName)
        DefInstance.Text = "COROUT: Project-" & dbPath & dbName
        closeDB()
        openDB()
        makeTree()
        collectLinks()

        statItems()

        updateMainMenu()

    End Sub

    ''' <summary>
    ''' Same sequence as mnuPrj1_Click, driven by the second recent entry's path.
    ''' </summary>
    Private Sub mnuPrj2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuPrj2.Click
        'clear this project if it is open before opening another one
        clearAll()
        dbPath = System.IO.Path.GetDirectoryName(mnuPrj2.Text) & "\"
        dbName = System.IO.Path.GetFileName(mnuPrj2.Text)
        updateRecentPrj(dbPath & dbName)
        DefInstance.Text = "COROUT: Project-" & dbPath & dbName
        closeDB()
        openDB()
        makeTree()
        collectLinks()

        statItems()
        updateMainMenu()

    End Sub

    ''' <summary>
    ''' Same sequence as mnuPrj1_Click, driven by the third recent entry's path.
    ''' </summary>
    Private Sub mnuPrj3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuPrj3.Click
        'clear this project if it is open before opening another one
        clearAll()
        dbPath = System.IO.Path.GetDirectoryName(mnuPrj3.Text) & "\"
        dbName = System.IO.Path.GetFileName(mnuPrj3.Text)
        updateRecentPrj(dbPath & dbName)
        DefInstance.Text = "COROUT: Project-" & dbPath & dbName
        closeDB()
        openDB()
        makeTree()
        collectLinks()

        statItems()
        updateMainMenu()

    End Sub

    ''' <summary>
    ''' Same sequence as mnuPrj1_Click, driven by the fourth recent entry's path.
    ''' </summary>
    Private Sub mnuPrj4_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuPrj4.Click
        'clear this project if it is open before opening another one
        clearAll()
        dbPath = System.IO.Path.GetDirectoryName(mnuPrj4.Text) & "\"
        dbName = System.IO.Path.GetFileName(mnuPrj4.Text)
        updateRecentPrj(dbPath & dbName)
        DefInstance.Text = "COROUT: Project-" & dbPath & dbName
        closeDB()
        openDB()
        makeTree()
        collectLinks()

        statItems()
        updateMainMenu()

    End Sub

    ''' <summary>
    ''' Same sequence as mnuPrj1_Click, driven by the fifth recent entry's path.
    ''' </summary>
    Private Sub mnuPrj5_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuPrj5.Click
        'clear this project if it is open before opening another one
        clearAll()
        dbPath = System.IO.Path.GetDirectoryName(mnuPrj5.Text) & "\"
        dbName = System.IO.Path.GetFileName(mnuPrj5.Text)
        updateRecentPrj(dbPath & dbName)
        DefInstance.Text = "COROUT: Project-" & dbPath & dbName
        closeDB()
        openDB()
        makeTree()
        collectLinks()

        statItems()
        updateMainMenu()

    End Sub

    ''' <summary>
    ''' True sorts by the number in the first 8-character field.
    ''' </summary>
    Private Sub btnNetFNode_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNetFNode.Click
        sortList(netSimLinksAvailable, True)
    End Sub
    ''' <summary>
    ''' Reorders a link list box by one of its two numeric fields. Each item is parsed into two
    ''' parallel integer arrays, which are sorted by one key while the other array is carried along,
    ''' and then the items are rewritten in the same fixed widths.
    ''' </summary>
    Private Sub sortList(ByVal lbx As ListBox, ByVal sortby As Boolean)
        'convert array of strings to array of longs to be able to sort
        Dim tNodeNum() As Integer
        Dim fNodeNum() As Integer
        Dim i As Short
        For i = 0 To lbx.Items.Count - 1
            ReDim Preserve tNodeNum(i)
            ReDim Preserve fNodeNum(i)
            ' The first 8 characters and the next 10 are trimmed and converted to integers,
            ' matching the layout that the format string below writes.
            tNodeNum(i) = Trim(Mid(lbx.Items(i), 1, 8))
            fNodeNum(i) = Trim(Mid(lbx.Items(i), 9, 10))
        Next i
        ' An empty list never allocates the arrays, so the method returns and leaves the box
        ' untouched.
        If tNodeNum Is Nothing Then Exit Sub
        If sortby Then
            ' Array.Sort(keys, items) reorders the second array in step with the first, keeping
            ' each pair together.
            Array.Sort(tNodeNum, fNodeNum)
        Else
            Array.Sort(fNodeNum, tNodeNum)
        End If

        lbx.Items.Clear()

        ' The format right-aligns the numbers in widths of 8 and 10, which reproduces the layout
        ' read above, so the list can be sorted again.
        For i = 0 To tNodeNum.Length - 1
            lbx.Items.Add(String.Format("{0,8:G}{1,10:G}", tNodeNum(i), fNodeNum(i)))
        Next
    End Sub

    Private Sub btnNetTNode_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNetTNode.Click
        sortList(netSimLinksAvailable, False)
    End Sub

    Private Sub btnFreFNode_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFreFNode.Click
        sortList(freSimLinksAvailable, True)
    End Sub
    Private Sub btnFreTNode_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFreTNode.Click
        sortList(freSimLinksAvailable, False)
    End Sub

    ''' <summary>
    ''' CBool turns an unset Tag into False, so the first click sets Tag to True and shows "Row";
    ''' Xor True then flips the value on every later click.
    ''' </summary>
    Private Sub dpButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dpButton.Click
        dpButton.Tag = CBool(dpButton.Tag) Xor True

        If dpButton.Tag Then
            dpButton.Text = "Row"
        Else
            dpButton.Text = "Column"
        End If
    End Sub
    ''' <summary>
    ''' Same toggle as dpButton, stored in statButton.Tag.
    ''' </summary>
    Private Sub statButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles statButton.Click
        statButton.Tag = CBool(statButton.Tag) Xor True

        If statButton.Tag Then
            statButton.Text = "Row"
        Else
            statButton.Text = "Column"
        End If
    End Sub

    ''' <summary>
    ''' Same toggle as dpButton, stored in intervalButton.Tag.
    ''' </summary>
    Private Sub intervalButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles intervalButton.Click
        intervalButton.Tag = CBool(intervalButton.Tag) Xor True

        If intervalButton.Tag Then
            intervalButton.Text = "Row"
        Else
            intervalButton.Text = "Column"
        End If
    End Sub
    ''' <summary>
    ''' Same toggle as dpButton, stored in linkButton.Tag.
    ''' </summary>
    Private Sub linkButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles linkButton.Click
        linkButton.Tag = CBool(linkButton.Tag) Xor True

        If linkButton.Tag Then
            linkButton.Text = "Row"
        Else
            linkButton.Text = "Column"
        End If
    End Sub

    ''' <summary>
    ''' Double-clicking a tagged node on tab 2 adds it as a datapoint. The first datapoint also
    ''' fills the link, lane and interval boxes; later ones must share its project and phase.
    ''' </summary>
    Private Sub coroutTree_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles coroutTree.DoubleClick
        If coroutTree.SelectedNode Is Nothing Then Exit Sub
        If coroutTree.SelectedNode.Tag = "" Then Exit Sub
        If tsdataview.SelectedIndex <> 2 Then Exit Sub

        Dim fPath As String = coroutTree.SelectedNode.FullPath
        Dim strFPath() As String = fPath.Split("\")
        ' FullPath uses the default "\" separator. For "Root\PrjA\Phase1\Delay", elements 1 and 2
        ' join to "PrjA\Phase1".
        Dim strPrjPhas As String = String.Join("\", strFPath, 1, 2)

        If dpBox.Items.Count = 0 Then
            Dim itm As ListViewItem
            itm = dpBox.Items.Add(coroutTree.SelectedNode.Text)
            itm.Tag = coroutTree.SelectedNode.Tag
            itm.SubItems.Add(strPrjPhas)
            fillLinkBox(itm.Tag)
            fillLaneBox(itm.Tag)
            fillIntervalBox()
            mnuTemplateSave.Enabled = True
        Else
            'semi hack solution - without defining what can be compared with what just compare project phase of the two nodes
            Dim itm As ListViewItem
            ' A node is accepted only if its project\phase matches the first datapoint and no
            ' existing item has the same text.
            If strPrjPhas = dpBox.Items(0).SubItems(1).Text AndAlso Not findItem(coroutTree.SelectedNode.Text) Then
                itm = dpBox.Items.Add(coroutTree.SelectedNode.Text)
                itm.Tag = coroutTree.SelectedNode.Tag
                itm.SubItems.Add(strPrjPhas)
            Else
                MsgBox("Datapoint you are trying to select is not comparable with the already selected ones" & vbCrLf & "Or, it is already selected!")
            End If
        End If
    End Sub

    ''' <summary>
    ''' A linear search that compares the display text only, so two nodes with the same text count
    ''' as duplicates.
    ''' </summary>
    Private Function findItem(ByVal itmText As String) As Boolean
        Dim i As Byte
        findItem = False
        For i = 0 To dpBox.Items.Count - 1
            If dpBox.Items.Item(i).Text = itmText Then
                findItem = True
                Exit For
            End If
        Next
    End Function

    Private Sub dpBox_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles dpBox.KeyDown
        If e.KeyCode = Windows.Forms.Keys.Delete Then
            'if there are any elements selected then delete them, as the menu's Remove does....
            mnuDpRemove_Click(sender, e)
        End If
    End Sub

    Private Sub dpBox_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles dpBox.Resize
        ' The two columns each take half the list's width.
        dpBox.Columns(0).Width = dpBox.Width / 2
        dpBox.Columns(1).Width = dpBox.Width / 2
    End Sub


    Private Sub laneButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles laneButton.Click
        laneButton.Tag = CBool(laneButton.Tag) Xor True

        If laneButton.Tag Then
            laneButton.Text = "Row"
        Else
            laneButton.Text = "Column"
        End If

    End Sub

    Private Sub dpBox_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles dpBox.MouseDown

        ' With items selected, the menu's remove entry is enabled; with items but no selection, it
        ' is disabled; with an empty list, no context menu is shown at all.
        If dpBox.SelectedItems.Count > 0 Then
            ContextMenu2.MenuItems(0).Enabled = True
            dpBox.ContextMenu = ContextMenu2

        ElseIf dpBox.Items.Count > 0 Then
            ContextMenu2.MenuItems(0).Enabled = False
            dpBox.ContextMenu = ContextMenu2

        Else
            dpBox.ContextMenu = Nothing
        End If
    End Sub

    Private Sub mnuDpRemove_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuDpRemove.Click
        ' Removes the selected datapoints; once the list is empty, the lane box is cleared and
        ' template saving is turned off.
        While dpBox.SelectedIndices.Count <> 0
            dpBox.Items.RemoveAt(dpBox.SelectedIndices(0))
        End While

        If dpBox.Items.Count = 0 Then
            laneBox.Items.Clear()
            mnuTemplateSave.Enabled = False
        End If
    End Sub

    Private Sub mnuDpRmvAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuDpRmvAll.Click
        ' Clears every datapoint and resets the lane box and template saving, as when the last
        ' item is removed.
        dpBox.Items.Clear()
        laneBox.Items.Clear()
        mnuTemplateSave.Enabled = False
    End Sub
End Class
