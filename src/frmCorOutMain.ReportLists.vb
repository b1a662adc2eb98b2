Imports System
Imports System.Math
Imports System.IO
Partial Public Class frmCorOutMain
    Inherits System.Windows.Forms.Form


    Private Sub coroutTree_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles coroutTree.MouseDown
        If (e.Button = MouseButtons.Right) Then
            ' A right-click does not change the TreeView selection, so this checks the node that
            ' was already selected; a node with no Tag also counts as empty here, because VB
            ' compares Nothing equal to "", so Details stays disabled for it.
            If (coroutTree.SelectedNode Is Nothing OrElse coroutTree.SelectedNode.Tag = "") Then
                mnuDetails.Enabled = False
            Else
                mnuDetails.Enabled = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Copies the name/unit and definition text shown on this form into the shared frmViewDetails
    ''' instance, then shows it modelessly, so the main window stays usable while the details are
    ''' open.
    ''' </summary>
    Private Sub mnuDetails_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuDetails.Click

        frmViewDetails.DefInstance.lblNameUnit.Text = lblNameUnit.Text
        frmViewDetails.DefInstance.lblDef.Text = lblDefn.Text
        frmViewDetails.DefInstance.Show()

    End Sub

    Private Sub statBox_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles statBox.MouseDown
        Dim i As Integer  'index of item clicked
        Dim oldListBox As ListBox 'old listbox

        If e.Button = MouseButtons.Right Then
            ' The Add item's text works as a mode flag: Add, Remove and Remove All all pick the
            ' list they act on by this exact text, so they affect whichever list was last
            ' right-clicked.
            mnuItemAdd.Text = "Add Statistic"
            If statBox.SelectedItems.Count > 0 Then
                mnuItemRemove.Enabled = True
            Else : mnuItemRemove.Enabled = False
            End If
            If statBox.Items.Count > 0 Then
                mnuItemRmvAll.Enabled = True
            Else : mnuItemRmvAll.Enabled = False
            End If
            ' Add is enabled only when dpBox holds at least one data item, which lets the Add
            ' handler read dpBox.Items(0) without a bounds check.
            If dpBox.Items.Count > 0 Then
                mnuItemAdd.Enabled = True
            Else
                mnuItemAdd.Enabled = False
            End If
        End If

        'if there are items in the listbox, allow user to drag and drop
        If e.Button = MouseButtons.Left Then
            oldListBox = CType(sender, ListBox)

            ' MouseEventArgs coordinates are already client-relative, so no conversion is needed;
            ' IndexFromPoint returns -1 below the last item and then no drag starts.
            i = oldListBox.IndexFromPoint(New Point(e.X, e.Y))
            If i >= 0 Then
                oldItem = CType(oldListBox.Items(i), String)
                ' The source box turns AllowDrop on only while its own drag is running; the
                ' DragDrop and DragLeave handlers switch it off again.
                oldListBox.AllowDrop = True
                ' DoDragDrop blocks until the item is dropped or the drag is cancelled, and the
                ' DragDrop handler reads oldItem to find the entry to move.
                oldListBox.DoDragDrop(oldItem, DragDropEffects.Move)
            End If

        End If

    End Sub

    Private Sub intervalBox_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles intervalBox.MouseDown
        Dim i As Integer  'index of item clicked
        Dim oldListBox As ListBox 'old listbox

        If e.Button = MouseButtons.Right Then
            ' "Add Interval" selects the interval branch in the Add, Remove and Remove All
            ' handlers.
            mnuItemAdd.Text = "Add Interval"
            If intervalBox.SelectedItems.Count > 0 Then
                mnuItemRemove.Enabled = True
            Else : mnuItemRemove.Enabled = False
            End If
            If intervalBox.Items.Count > 0 Then
                mnuItemRmvAll.Enabled = True
            Else : mnuItemRmvAll.Enabled = False
            End If
            If dpBox.Items.Count > 0 Then
                mnuItemAdd.Enabled = True
            Else
                mnuItemAdd.Enabled = False
            End If
        End If

        'if there are items in the listbox, allow user to drag and drop
        If e.Button = MouseButtons.Left Then
            oldListBox = CType(sender, ListBox)

            i = oldListBox.IndexFromPoint(New Point(e.X, e.Y))
            If i >= 0 Then
                ' Interval entries are IntervalInfo objects rather than strings, so the object
                ' itself is the drag payload; the stat, lane and link boxes accept only string
                ' data and so refuse it.
                oldIntervalItem = CType(oldListBox.Items(i), MiscClasses.IntervalInfo)
                oldListBox.AllowDrop = True
                oldListBox.DoDragDrop(oldIntervalItem, DragDropEffects.Move)
            End If
        End If

    End Sub

    Private Sub laneBox_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles laneBox.MouseDown
        Dim i As Integer  'index of item clicked
        Dim oldListBox As ListBox 'old listbox

        If e.Button = MouseButtons.Right Then
            ' The group box caption, trimmed, becomes the mode text, e.g. a caption of "Lane "
            ' gives "Add Lane"; it has to match "Add Lane" or "Add Movement" in the handlers, or
            ' no branch runs.
            mnuItemAdd.Text = "Add " & Trim(laneGroupBox.Text)
            If laneBox.SelectedItems.Count > 0 Then
                mnuItemRemove.Enabled = True
            Else : mnuItemRemove.Enabled = False
            End If
            If laneBox.Items.Count > 0 Then
                mnuItemRmvAll.Enabled = True
            Else : mnuItemRmvAll.Enabled = False
            End If
            If dpBox.Items.Count > 0 Then
                mnuItemAdd.Enabled = True
            Else
                mnuItemAdd.Enabled = False
            End If
        End If

        'if there are items in the listbox, allow user to drag and drop
        If e.Button = MouseButtons.Left Then
            oldListBox = CType(sender, ListBox)

            i = oldListBox.IndexFromPoint(New Point(e.X, e.Y))
            If i >= 0 Then
                oldItem = CType(oldListBox.Items(i), String)
                oldListBox.AllowDrop = True
                oldListBox.DoDragDrop(oldItem, DragDropEffects.Move)
            End If

        End If

    End Sub

    Private Sub mnuItemAdd_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuItemAdd.Click
        Select Case mnuItemAdd.Text
            Case "Add Statistic"
                frmList.DefInstance.Text = "Select Statistics"
                frmList.DefInstance.ListBox1.Items.Clear()
                ' The statistics offered are a fixed list; what happens to the user's picks after
                ' the modal dialog closes is left to frmList.
                frmList.DefInstance.ListBox1.Items.AddRange(New String() {"Max", "Avg", "Stdev", "Min", "Sum", "CIUB", "CILB"})
                frmList.DefInstance.ShowDialog()

            Case "Add Interval"
                frmList.DefInstance.Text = "Select Intervals"
                ' Unlike the fixed lists, popIntervals fills the dialog's list before it is shown.
                popIntervals()
                frmList.DefInstance.ShowDialog()

            Case "Add Lane"
                Dim tableName() As String

                frmList.DefInstance.Text = "Select Lane"
                frmList.DefInstance.ListBox1.Items.Clear()
                ' The Tag of the first data item is split on ':' and its first part chooses the
                ' lane set, e.g. a Tag of "tblNetLane:x" offers Left, Right and Through, and any
                ' other table offers the seven-entry set.
                tableName = CType(dpBox.Items(0).Tag, String).Split(":"c)
                If (tableName(0) = "tblNetLane") Then
                    frmList.DefInstance.ListBox1.Items.AddRange(New String() {"Left", "Right", "Through"})
                Else
                    frmList.DefInstance.ListBox1.Items.AddRange(New String() {"Through", "Left Accl", "Left Decl", "Left Full", _
                                                         "Right Accl", "Right Decl", "Right Full"})
                End If

                frmList.DefInstance.ShowDialog()

            Case "Add Movement"
                frmList.DefInstance.Text = "Select Movement"
                frmList.DefInstance.ListBox1.Items.Clear()
                frmList.DefInstance.ListBox1.Items.AddRange(New String() {"Left", "Right", "Through"})
                frmList.DefInstance.ShowDialog()

            Case "Add Links"
                Dim tableName() As String

                frmList.DefInstance.Text = "Select Links"
                frmList.DefInstance.ListBox1.Items.Clear()
                ' The second column of the first data item is split on '\' and its first segment
                ' chooses the query; if it is neither network name, the dialog opens with an empty
                ' list.
                tableName = dpBox.Items(0).SubItems(1).Text.Split("\"c)

                If (tableName(0) = "NETSIM Network") Then
                    ' Both node columns are read with GetInt32, so the query must return integer
                    ' columns; both branches filter on node numbers below 8000 and differ only in
                    ' the type test.
                    Dim ocmd As New OleDb.OleDbCommand("select fromnode, tonode from tblLinkinfo where type=2 and fromnode<8000 and tonode<8000", dbUtil.dbConn)
                    Dim oReader As OleDb.OleDbDataReader = ocmd.ExecuteReader()

                    While oReader.Read()
                        ' The format right-aligns each node number in four characters, e.g. nodes 12
                        ' and 345 produce "(  12, 345)".
                        frmList.DefInstance.ListBox1.Items.Add(String.Format("({0,4:G},{1,4:G})", oReader.GetInt32(0), oReader.GetInt32(1)))
                    End While

                    ' The reader is closed and the command disposed before the dialog opens, so
                    ' nothing is left holding the shared dbUtil connection.
                    ocmd.Dispose()
                    oReader.Close()

                ElseIf (tableName(0) = "FRESIM Network") Then

                    Dim ocmd As New OleDb.OleDbCommand("select fromnode, tonode from tblLinkinfo where type<>2 and fromnode<8000 and tonode<8000", dbUtil.dbConn)
                    Dim oReader As OleDb.OleDbDataReader = ocmd.ExecuteReader()

                    While oReader.Read()
                        frmList.DefInstance.ListBox1.Items.Add(String.Format("({0,4:G},{1,4:G})", oReader.GetInt32(0), oReader.GetInt32(1)))
                    End While

                    ocmd.Dispose()
                    oReader.Close()

                End If

                frmList.DefInstance.ShowDialog()

            Case "Add Sections"
                Dim varText As Short

                frmList.DefInstance.Text = "Select Sections"
                frmList.DefInstance.ListBox1.Items.Clear()

                Dim ocmd As New OleDb.OleDbCommand
                ocmd.Connection = dbUtil.dbConn
                ' Grouping by sectionno lists each section number once, however many rows it has.
                ocmd.CommandText = "select sectionno from tblnetsection group by sectionno"
                Dim oReader As OleDb.OleDbDataReader = ocmd.ExecuteReader()

                While oReader.Read()
                    ' The column is read with GetInt16, so section numbers are expected to fit a
                    ' Short.
                    varText = oReader.GetInt16(0)
                    frmList.DefInstance.ListBox1.Items.Add(varText.ToString)
                End While
                oReader.Close()
                ocmd.Dispose()

                frmList.DefInstance.ShowDialog()

        End Select
    End Sub

    Private Sub mnuItemRemove_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuItemRemove.Click

        Dim stemp As ArrayList

        ' Works on the list last right-clicked, because the mode text was set in that list's
        ' MouseDown.
        Select Case mnuItemAdd.Text
            Case "Add Statistic"
                statBox.Items.Remove(statBox.SelectedItem)

            Case "Add Interval"
                ' A ListBox bound through DataSource cannot have its Items edited directly, so a
                ' shallow clone is edited and rebound; assigning a new list reference makes the
                ' box refresh, and the clone holds the same IntervalInfo objects, so Remove finds
                ' the selected one.
                stemp = CType(intervalBox.DataSource, ArrayList).Clone
                stemp.Remove(intervalBox.SelectedItem)
                intervalBox.DataSource = stemp

            Case "Add Lane", "Add Movement"
                laneBox.Items.Remove(laneBox.SelectedItem)

            Case "Add Links", "Add Sections"
                linkBox.Items.Remove(linkBox.SelectedItem)
        End Select

    End Sub

    Private Sub mnuItemRmvAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuItemRmvAll.Click

        Dim stemp As ArrayList

        ' Dispatches on the same mode text as Remove; the interval list is emptied through a
        ' cloned, rebound ArrayList, like a single removal.
        Select Case mnuItemAdd.Text
            Case "Add Statistic"
                statBox.Items.Clear()
            Case "Add Interval"
                stemp = CType(intervalBox.DataSource, ArrayList).Clone
                stemp.Clear()
                intervalBox.DataSource = stemp
            Case "Add Lane", "Add Movement"
                laneBox.Items.Clear()
            Case "Add Links", "Add Sections"
                linkBox.Items.Clear()
        End Select

    End Sub

    Private Sub statBox_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles statBox.KeyDown
        If e.KeyCode = Keys.Delete Then
            If statBox.SelectedItems.Count > 0 Then
                statBox.Items.Remove(statBox.SelectedItem)
            End If
        End If
    End Sub

    ''' <summary>
    ''' The Delete key repeats the menu's single-item removal, including the clone-and-rebind step
    ''' the bound interval list needs.
    ''' </summary>
    Private Sub intervalBox_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles intervalBox.KeyDown
        Dim stemp As ArrayList

        If e.KeyCode = Keys.Delete Then
            If intervalBox.SelectedItems.Count > 0 Then
                stemp = CType(intervalBox.DataSource, ArrayList).Clone
                stemp.Remove(intervalBox.SelectedItem)
                intervalBox.DataSource = stemp
            End If
        End If
    End Sub

    Private Sub laneBox_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles laneBox.KeyDown
        If e.KeyCode = Keys.Delete Then
            If laneBox.SelectedItems.Count > 0 Then
                laneBox.Items.Remove(laneBox.SelectedItem)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Shared by the stat, lane and link boxes, this accepts only string payloads, so interval
    ''' objects and data-list items dragged over these boxes are refused.
    ''' </summary>
    Private Sub statBox_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles statBox.DragEnter, laneBox.DragEnter, linkBox.DragEnter
        If e.Data.GetDataPresent(DataFormats.StringFormat) = True Then
            e.Effect = DragDropEffects.Move
        Else
            e.Effect = DragDropEffects.None
        End If
    End Sub

    ''' <summary>
    ''' The drop index is taken before the old entry is removed, e.g. with A,B,C dragging A onto C
    ''' gives i=2, removal leaves B,C and insertion gives B,C,A, while dragging C onto A gives i=0
    ''' and C,A,B.
    ''' </summary>
    Private Sub statBox_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles statBox.DragDrop, laneBox.DragDrop, linkBox.DragDrop

        Dim i As Integer  'index of item clicked under cursor position
        Dim newListBox As ListBox 'new listbox

        newListBox = CType(sender, ListBox)
        ' Determine the new data item index. 
        i = newListBox.IndexFromPoint(newListBox.PointToClient(New Point(e.X, e.Y)))


        ' Remove the item and reinsert the data item. 
        newListBox.Items.Remove(oldItem)
        ' DragEventArgs uses screen coordinates, which is why the point was converted with
        ' PointToClient; NoMatches means the drop fell below the last item, so the item is appended.
        If i = ListBox.NoMatches Then
            newListBox.Items.Add(e.Data.GetData(DataFormats.StringFormat))
        Else
            newListBox.Items.Insert(i, e.Data.GetData(DataFormats.StringFormat))
        End If

        ' Reselecting the moved string keeps it highlighted; with duplicate strings the first
        ' match is selected.
        newListBox.SelectedItem = e.Data.GetData(DataFormats.StringFormat)

        ' Switching AllowDrop off again means the box accepts drops only during a drag started
        ' from itself.
        newListBox.AllowDrop = False

    End Sub

    ''' <summary>
    ''' When the drag leaves the box it stops accepting drops, so the item cannot be dropped back in
    ''' after leaving.
    ''' </summary>
    Private Sub statBox_DragLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles statBox.DragLeave, laneBox.DragLeave, linkBox.DragLeave

        Dim newListBox As ListBox 'new listbox
        newListBox = CType(sender, ListBox)
        newListBox.AllowDrop = False

    End Sub

    ''' <summary>
    ''' Mode text here becomes "Add " plus the trimmed link group caption, which has to read "Links"
    ''' or "Sections" for the Add, Remove and Remove All branches to match.
    ''' </summary>
    Private Sub linkBox_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles linkBox.MouseDown
        Dim i As Integer  'index of item clicked
        Dim oldListBox As ListBox 'old listbox

        If e.Button = MouseButtons.Right Then
            mnuItemAdd.Text = "Add " & Trim(linkGroupBox.Text)
            If linkBox.SelectedItems.Count > 0 Then
                mnuItemRemove.Enabled = True
            Else : mnuItemRemove.Enabled = False
            End If
            If linkBox.Items.Count > 0 Then
                mnuItemRmvAll.Enabled = True
            Else : mnuItemRmvAll.Enabled = False
            End If
            If dpBox.Items.Count > 0 Then
                mnuItemAdd.Enabled = True
            Else
                mnuItemAdd.Enabled = False
            End If
        End If

        'if there are items in the listbox, allow user to drag and drop
        If e.Button = MouseButtons.Left Then
            oldListBox = CType(sender, ListBox)

            i = oldListBox.IndexFromPoint(New Point(e.X, e.Y))
            If i >= 0 Then
                oldItem = CType(oldListBox.Items(i), String)
                oldListBox.AllowDrop = True
                oldListBox.DoDragDrop(oldItem, DragDropEffects.Move)
            End If

        End If
    End Sub

    ''' <summary>
    ''' Raised when the user starts dragging a data item; the item is kept in oldLvItem so the drop
    ''' handler knows which entry to move.
    ''' </summary>
    Private Sub dpBox_ItemDrag(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemDragEventArgs) Handles dpBox.ItemDrag
        Dim newListBox As ListView

        newListBox = CType(sender, ListView)
        oldLvItem = CType(e.Item, ListViewItem)
        newListBox.AllowDrop = True
        newListBox.DoDragDrop(oldLvItem, DragDropEffects.Move)

    End Sub

    ''' <summary>
    ''' Moves the dragged item to the position of the item under the cursor, e.g. with A,B,C
    ''' dragging A onto C: index 2, removal leaves B,C, insertion gives B,C,A.
    ''' </summary>
    Private Sub dpBox_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles dpBox.DragDrop

        Dim newListBox As ListView 'new listbox
        Dim newLvItem As ListViewItem 'item located where being dropped on
        Dim newLvIndex As Integer 'index of item located where being dropped on

        newListBox = CType(sender, ListView)

        ' GetItemAt needs client coordinates, so the screen point from the event is converted, and
        ' it returns Nothing over empty space.
        newLvItem = newListBox.GetItemAt(newListBox.PointToClient(New Point(e.X, e.Y)).X, newListBox.PointToClient(New Point(e.X, e.Y)).Y)

        newLvIndex = newListBox.Items.IndexOf(newLvItem)

        ' Remove the item and reinsert the data item. 
        newListBox.Items.Remove(oldLvItem)

        ' Dropping on empty space appends the item to the end.
        If newLvItem Is Nothing Then
            newListBox.Items.Add(oldLvItem)
        Else
            newListBox.Items.Insert(newLvIndex, oldLvItem)
        End If

        newListBox.AllowDrop = False

    End Sub

    Private Sub dpBox_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles dpBox.DragEnter
        ' Any payload is accepted as a move, but only while AllowDrop is on, which happens during
        ' a drag that started in dpBox.
        e.Effect = DragDropEffects.Move
    End Sub

    Private Sub dpBox_DragLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles dpBox.DragLeave
        Dim newListBox As ListView    'new listbox
        newListBox = CType(sender, ListView)
        newListBox.AllowDrop = False

    End Sub

    ''' <summary>
    ''' Delete removes the selected link or section entry.
    ''' </summary>
    Private Sub linkBox_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles linkBox.KeyDown

        If e.KeyCode = Keys.Delete Then
            If linkBox.Items.Count > 0 Then
                linkBox.Items.Remove(linkBox.SelectedItem)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Accepts any payload, but only while the interval box's own drag has AllowDrop on.
    ''' </summary>
    Private Sub intervalBox_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles intervalBox.DragEnter
        e.Effect = DragDropEffects.Move
    End Sub

    Private Sub intervalBox_DragLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles intervalBox.DragLeave
        intervalBox.AllowDrop = False
    End Sub

    ''' <summary>
    ''' Reorders intervals the same way the string lists are reordered, but on a cloned ArrayList
    ''' that is rebound, because the box is data-bound.
    ''' </summary>
    Private Sub intervalBox_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles intervalBox.DragDrop
        Dim i As Integer  'index of item clicked
        Dim newListBox As ListBox 'new listbox
        Dim stemp As ArrayList

        newListBox = CType(sender, ListBox)

        ' The clone is taken before the drop index is read; the index refers to the current order,
        ' e.g. with I1,I2,I3 dragging I1 onto I3 gives i=2 and the order I2,I3,I1.
        stemp = CType(newListBox.DataSource, ArrayList).Clone

        ' Determine the new data item index. 
        i = newListBox.IndexFromPoint(newListBox.PointToClient(New Point(e.X, e.Y)))

        ' Remove the item and reinsert the data item. 
        stemp.Remove(oldIntervalItem)
        If i = ListBox.NoMatches Then
            stemp.Add(oldIntervalItem)
        Else
            stemp.Insert(i, oldIntervalItem)
        End If

        newListBox.DataSource = stemp
        ' After rebinding, the moved interval is selected again so it stays highlighted.
        newListBox.SelectedItem = oldIntervalItem

        newListBox.AllowDrop = False
    End Sub

    ''' <summary>
    ''' Keeps the Report menu's check marks and mDataSheet in step with the tab the user clicked, so
    ''' the export handlers use the grid on the visible tab.
    ''' </summary>
    Private Sub reportTab_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles reportTab.Click

        Select Case reportTab.SelectedIndex
            Case 0
                mnuReport1.Checked = True
                mnuReport2.Checked = False
                mnuReport3.Checked = False
                mDataSheet = rptSheet1
            Case 1
                mnuReport1.Checked = False
                mnuReport2.Checked = True
                mnuReport3.Checked = False
                mDataSheet = rptSheet2
            Case 2

                mnuReport1.Checked = False
                mnuReport2.Checked = False
                mnuReport3.Checked = True
                mDataSheet = rptSheet3

        End Select


    End Sub

    ''' <summary>
    ''' Setting SelectedIndex from code does not raise the tab's Click event, so each menu handler
    ''' sets the check marks and mDataSheet itself.
    ''' </summary>
    Private Sub mnuReport1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuReport1.Click
        mnuReport1.Checked = True
        mnuReport2.Checked = False
        mnuReport3.Checked = False
        reportTab.SelectedIndex = 0
        mDataSheet = rptSheet1
    End Sub

    Private Sub mnuReport2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuReport2.Click
        mnuReport1.Checked = False
        mnuReport2.Checked = True
        mnuReport3.Checked = False
        reportTab.SelectedIndex = 1
        mDataSheet = rptSheet2
    End Sub

    Private Sub mnuReport3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuReport3.Click
        mnuReport1.Checked = False
        mnuReport2.Checked = False
        mnuReport3.Checked = True
        reportTab.SelectedIndex = 2
        mDataSheet = rptSheet3
    End Sub

    ''' <summary>
    ''' Writes the report grid as text, one line per row with each cell followed by a tab, e.g.
    ''' cells 1 and 2 give "1&lt;tab&gt;2&lt;tab&gt;".
    ''' </summary>
    Private Sub mnuTabDelText_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuTabDelText.Click
        Dim ilin, icol As Integer
        Dim s, filename As String
        Dim fo As StreamWriter

        SaveFileDialog1.Title = "COROUT: Please select a name for the report"
        SaveFileDialog1.FileName = ""
        SaveFileDialog1.Filter = "text files (*.txt) | *.txt"

        If (SaveFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK) Then

            filename = SaveFileDialog1.FileName

            ' File.CreateText replaces any existing file with the same name.
            fo = File.CreateText(filename)

            ' Starting at FixedRows and FixedCols skips the grid's fixed header rows and columns.
            For ilin = dataSheet.FixedRows To dataSheet.Rows - 1
                ' FlexGrid's Text reads the current cell, so Row and Col are set before each read.
                dataSheet.Row = ilin

                For icol = dataSheet.FixedCols To dataSheet.Cols - 1
                    dataSheet.Col = icol
                    s = dataSheet.Text & vbTab
                    fo.Write(s)
                Next
                fo.WriteLine()
            Next

            fo.Close()

        End If


    End Sub

    ''' <summary>
    ''' Writes every cell in double quotes followed by a comma, so each line ends with a trailing
    ''' comma, e.g. cells 1 and 2 give "1","2",.
    ''' </summary>
    Private Sub mnuCSV_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuCSV.Click
        Dim ilin, icol As Integer
        Dim s, filename As String
        Dim fo As StreamWriter

        SaveFileDialog1.Title = "COROUT: Please select a name for the report"
        SaveFileDialog1.FileName = ""
        SaveFileDialog1.Filter = "Comma Seperated Value (*.csv) | *.csv"

        If (SaveFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK) Then

            filename = SaveFileDialog1.FileName

            fo = File.CreateText(filename)

            For ilin = dataSheet.FixedRows To dataSheet.Rows - 1
                dataSheet.Row = ilin

                For icol = dataSheet.FixedCols To dataSheet.Cols - 1
                    dataSheet.Col = icol
                    ' Chr(34) is the double quote; quotes inside the cell text are doubled.
                    s = Chr(34) & Replace(dataSheet.Text, Chr(34), Chr(34) & Chr(34)) & Chr(34) & ","
                    fo.Write(s)
                Next
                fo.WriteLine()
            Next

            fo.Close()

        End If

    End Sub

    ''' <summary>
    ''' Passes the chosen path and this form to saveReportTemplate; cancelling the dialog writes
    ''' nothing.
    ''' </summary>
    Private Sub mnuTemplateSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuTemplateSave.Click

        SaveFileDialog1.Title = "COROUT: Please select a name for the template"
        SaveFileDialog1.FileName = ""
        SaveFileDialog1.Filter = "Report Template (*.xml)|*.xml"

        If (SaveFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK) Then
            saveReportTemplate(SaveFileDialog1.FileName, Me)
        End If

    End Sub

    ''' <summary>
    ''' Passes the chosen file and this form to openReportTemplate; nothing changes if the dialog is
    ''' cancelled.
    ''' </summary>
    Private Sub mnuTemplateOpen_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuTemplateOpen.Click

        OpenFileDialog1.Title = "COROUT: Open template"
        OpenFileDialog1.FileName = ""
        OpenFileDialog1.Filter = "Report Template (*.xml)|*.xml"

        If (OpenFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK) Then
            openReportTemplate(OpenFileDialog1.FileName, Me)
        End If

    End Sub

    ''' <summary>
    ''' The help file is the one beside the executable.
    ''' </summary>
    Private Sub mnuHelpContent_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuHelpContent.Click
        Help.ShowHelp(Me, IO.Path.Combine(Application.StartupPath, "COROUTHelp.chm"))
    End Sub

End Class
