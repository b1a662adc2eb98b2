Option Strict Off
Option Explicit On 
Imports VB = Microsoft.VisualBasic
Partial Public Class frmCorOutMain
	Inherits System.Windows.Forms.Form

''' <summary>
''' Shows frmMain modally first, so NewFlag, dbPath and dbName are settled before anything is built.
''' For a new project, the tables are filled and the temporary DAO database is closed before openDB.
''' After that the tree, link lists, statistics items and menu are built in the same order mnuOpen
''' and mnuNew use.
''' </summary>
Private Sub frmCorOutMain_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
    Dim openDlg As New frmMain

    openDlg.ShowDialog()

    ''fill the databases tables if the project is new.
    If NewFlag = True Then
        ''fillTbls in modMain will take care of this function.
        fillTbls()
        ''close the temp. database.
        closeDAODB()
    End If
    ''open the database.
    openDB()

    ''make the treeview.
    makeTree()

    ''collect links for combo-boxes. 
    collectLinks()

    ''system dependent statistics.
    statItems()

    ''modify the main menu.
    updateMainMenu()
End Sub

''' <summary>
''' Opens an existing project. It runs clearAll and closeDB before openDB so the old project's tree,
''' lists and connection are gone first, then rebuilds every view from the newly chosen file.
''' </summary>
Private Sub mnuOpen_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuOpen.Click
    OpenFileDialog1.Title = "COROUT: Open a previous database"
    ' FileName is reset so that an empty name after the dialog means Cancel, because the
    ' ShowDialog result is not checked here; a name left over from an earlier use of this shared
    ' dialog would otherwise pass the check.
    OpenFileDialog1.FileName = ""
    OpenFileDialog1.Filter = "Previous project DB(.mdb)|*.mdb"

    ''show the dialog, strip out the filename.
    OpenFileDialog1.ShowDialog()
    ''if no file name (cancel pressed in common dialog window).
    If OpenFileDialog1.FileName = "" Then Exit Sub

    ''do the usual cleaning first.
    clearAll()

    ''extract the dbPath and dbName from the filename.
    dbPath = System.IO.Path.GetDirectoryName(OpenFileDialog1.FileName) & "\"
    ' dbPath keeps a trailing backslash, so dbPath & dbName is the full path again. For example,
    ' D:\work\net1.mdb gives dbPath "D:\work\" and dbName "net1.mdb".
    dbName = System.IO.Path.GetFileName(OpenFileDialog1.FileName)

    ''update the recent proj.
    updateRecentPrj(dbPath & dbName)

    ''display the name of the project in the caption of the frmCorOutMain.
    DefInstance.Text = "COROUT: Project-" & dbPath & dbName

    ''close the current open database if any.
    closeDB()

    ''open the database
    openDB()

    ''make the treeview.
    makeTree()

    ''collect links for combo-boxes. 
    collectLinks()

    ''system dependent statistics.
    statItems()

    ''modify the main menu.
    updateMainMenu()
End Sub

''' <summary>
''' Closes the connection before clearAll empties the views, leaving no project loaded until New or
''' Open is used.
''' </summary>
Private Sub mnuClose_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuClose.Click
    ''close the database.
    closeDB()
    ''clear the everything.
    clearAll()
End Sub

''' <summary>
''' Runs when the main window closes, so an open project database is released on exit through the
''' window.
''' </summary>
Private Sub frmCorOutMain_Closing(ByVal eventSender As System.Object, ByVal eventArgs As System.ComponentModel.CancelEventArgs) Handles Me.Closing
    ''close the database if it is open.
    closeDB()
End Sub


''' <summary>
''' Builds a new project from a script in stages. The main info tables are written through the
''' temporary DAO database. The project database is then opened for the module dialog, closed again,
''' and the DAO database is reopened so fillTbls can write the chosen tables. Last, the project is
''' reopened for display.
''' </summary>
Private Sub mnuNew_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuNew.Click
    OpenFileDialog1.Title = "COROUT: Open a CORSIM script file"
    OpenFileDialog1.FileName = ""
    OpenFileDialog1.Filter = "CORSIM Script File(.inp)|*.inp"

    ''show the dialog, strip out the filename.
    OpenFileDialog1.ShowDialog()
    ''if no file name (cancel pressed in common dialog window).
    If OpenFileDialog1.FileName = "" Then Exit Sub
    ''Save file dialog to get the name of project to be saved under.
    SaveFileDialog1.Title = "COROUT: Please select a name for the project"
    ' Suggests the script's base name in the script's folder, so picking net1.inp proposes net1
    ' there, saved under the .mdb filter.
    SaveFileDialog1.FileName = System.IO.Path.GetFileNameWithoutExtension(OpenFileDialog1.FileName)
    SaveFileDialog1.Filter = "Project DB(.mdb)|*.mdb"
    SaveFileDialog1.InitialDirectory = System.IO.Path.GetDirectoryName(OpenFileDialog1.FileName)

    ''show the dialog, if cancel pressed then halt.
    If SaveFileDialog1.ShowDialog() <> System.Windows.Forms.DialogResult.OK Then Exit Sub
    ''do the usual cleaning first.
    clearAll()
    ''extract the dbPath and dbName from the SaveFileDialog filename.
    dbPath = System.IO.Path.GetDirectoryName(SaveFileDialog1.FileName) & "\"
    ' Split the same way as in mnuOpen, so dbPath ends with a backslash.
    dbName = System.IO.Path.GetFileName(SaveFileDialog1.FileName)

    ''set the INP file name from OpenFileDialog.
    FillCommonTbl.inpFName = OpenFileDialog1.FileName

    ''close the current open database if any.
    closeDB()
    ''create the temporary database.
    createDAODB()

    ''set cursor to hour glass.
    System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
    ''fill the main info tables (nodeInfo, linkInfo, runInfo and intervalInfo)
    FillCommonTbl.fillTblNodeInfo()
    ' The four main tables are filled in a fixed order while the temporary DAO database is open;
    ' closeDAODB follows before openDB is called.
    FillCommonTbl.fillTblLinkInfo()
    FillCommonTbl.fillTblRunInfo()
    FillCommonTbl.fillTblIntervalInfo()
    closeDAODB()

    ''open the database.
    openDB()

    ''call the module selection form
    Dim moduleSelection As New frmModuleSelection
    ' On Cancel the handler stops here. The main info tables are already written and the project
    ' database is open, but fillTbls, the tree, the link lists and the caption are not done.
    If moduleSelection.ShowDialog() = System.Windows.Forms.DialogResult.Cancel Then Exit Sub

    ''close the database.
    closeDB()
    ''open the temporary database.
    openDAODB()

    ''set cursor to default.
    System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
    ''fill the required tables.
    fillTbls()

    ''close the temporary database.
    closeDAODB()

    ''open the database.
    openDB()

    ''make the tree.
    makeTree()

    ''collect links for combo-boxes.
    collectLinks()

    ''make a statisticstable.
    statItems()

    ''update the recent project data structure.
    updateRecentPrj(dbPath & dbName)

    ''update the main menu.
    updateMainMenu()

    ''display project location & name in the window caption.
    DefInstance.Text = "COROUT: Project-" & dbPath & dbName
End Sub

''' <summary>
''' End stops the whole application at once instead of closing this form in the normal way.
''' </summary>
Private Sub mnuExit_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuExit.Click
    End
End Sub

''' <summary>
''' Also handles tsdataview.Click, so changing tabs updates the report menu. Layout is only
''' recomputed when the client area is wider than 700 and taller than 500; smaller windows keep the
''' last layout.
''' </summary>
Private Sub frmCorOutMain_Resize(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Resize, tsdataview.Click
    If (Me.ClientRectangle.Width > 700) And (Me.ClientRectangle.Height > 500) Then

        ''correct center aligments for command buttons,combos and labels.
        cmdAddNet.Left = netSimLinksAvailable.Left + netSimLinksAvailable.Width + 10
        cmdRemoveNet.Left = cmdAddNet.Left
        cmdAddAllNet.Left = cmdAddNet.Left
        cmdRmvAllNet.Left = cmdAddNet.Left
        cmdAddFre.Left = cmdAddNet.Left
        cmdRemoveFre.Left = cmdAddNet.Left
        cmdAddAllFre.Left = cmdAddNet.Left
        cmdRmvAllFre.Left = cmdAddNet.Left

        ''correct list heights.
        netSimLinksAvailable.Height = (Me._tsdataview_TabPage0.Height - 100) / 2
        ' The freeway list starts 32 pixels below the network list, leaving room for its header
        ' buttons and label.
        freSimLinksAvailable.Top = netSimLinksAvailable.Top + netSimLinksAvailable.Height + 32
        freSimLinksAvailable.Height = netSimLinksAvailable.Height

        netSimLinksSelected.Height = netSimLinksAvailable.Height
        freSimLinksSelected.Top = freSimLinksAvailable.Top
        freSimLinksSelected.Height = netSimLinksSelected.Height

        ' The freeway header buttons sit 19 pixels above the freeway list, and Label5 moves with
        ' the list.
        btnFreFNode.Top = freSimLinksAvailable.Top - 19
        btnFreTNode.Top = btnFreFNode.Top
        Label5.Top = freSimLinksAvailable.Top + 40

        ' Centres a 96-pixel block of four stacked buttons on the list. With the list top at 40
        ' and height 200, the first button's top is 40 + (200 - 96) / 2 = 92, and each next button
        ' sits directly below the one before.
        cmdAddNet.Top = netSimLinksAvailable.Top + (netSimLinksAvailable.Height - 96) / 2
        cmdRemoveNet.Top = cmdAddNet.Top + cmdAddNet.Height
        cmdAddAllNet.Top = cmdRemoveNet.Top + cmdRemoveNet.Height
        cmdRmvAllNet.Top = cmdAddAllNet.Top + cmdAddAllNet.Height

        cmdAddFre.Top = freSimLinksAvailable.Top + (freSimLinksAvailable.Height - 96) / 2
        cmdRemoveFre.Top = cmdAddFre.Top + cmdAddFre.Height
        cmdAddAllFre.Top = cmdRemoveFre.Top + cmdRemoveFre.Height
        cmdRmvAllFre.Top = cmdAddAllFre.Top + cmdAddAllFre.Height

    End If

    ''report menu visibility.
    If tsdataview.SelectedIndex = 2 Then
        mnuReport.Visible = True

    Else
        mnuReport.Visible = False
    End If
End Sub

''' <summary>
''' Tree node tags hold two parts joined by a colon, and both parts are passed to showDetails and
''' gridData. With Option Strict Off, a Nothing tag compares equal to an empty string, so untagged
''' nodes also take the clearing branch.
''' </summary>
Private Sub coroutTree_AfterSelect(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.TreeViewEventArgs) Handles coroutTree.AfterSelect
    ''to avoid error when the user selects nodes other than command level.
    If eventArgs.Node.Tag <> "" Then
        ' Everything before the first colon. A non-empty tag is expected to contain a colon, since
        ' InStr returns 0 without one and the Mid length would be negative.
        Dim commandStr1 As String = Mid$(eventArgs.Node.Tag, 1, InStr(eventArgs.Node.Tag, ":") - 1)
        ' Everything after the first colon. For the tag "ab:cd", the length is 5 and the colon is
        ' at 3, so Right takes the last 2 characters, "cd".
        Dim commandStr2 As String = VB.Right(eventArgs.Node.Tag, Len(eventArgs.Node.Tag) - InStr(eventArgs.Node.Tag, ":"))

        ''set cursor to hour glass.
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

        ''show the details in the upper-left corner.
        showDetails(commandStr1, commandStr2)
        ''show the relevent data in grid IF data view is selected.
        If tsdataview.SelectedIndex = 1 Then gridData(commandStr1, commandStr2) Else DefInstance.statsGrid.DataSource = Nothing

        ''set cursor to default..
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
    Else
        ''clear the details and grid if a node other that a command is selected.
        DefInstance.statsGrid.DataSource = Nothing
        DefInstance.lblDefn.Text = ""
        DefInstance.lblNameUnit.Text = ""
    End If
End Sub

''' <summary>
''' Also runs on a double-click in the available list. Selected items are copied in their
''' reformatted form, and the unselected ones are gathered and put back in their original order.
''' </summary>
Private Sub cmdAddNet_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdAddNet.Click, netSimLinksAvailable.DoubleClick
    Dim newIndex As Integer = 0
    Dim oldIndex As Integer
    ' Starts with two slots, but ReDim Preserve resizes it to newIndex + 1 on each kept item, so
    ' AddRange gets exactly the kept items.
    Dim tempCollection(1) As Object
    ' An empty list exits early, so the buttons are left as they are.
    If DefInstance.netSimLinksAvailable.Items.Count <= 0 Then Exit Sub
    ' Example move: the available item "     101       102" is trimmed from characters 1-8 and
    ' 9-18 and becomes "( 101, 102)" in the selected list.
    For oldIndex = 0 To DefInstance.netSimLinksAvailable.Items.Count - 1
        ''copy only non selected to temp array.
        If DefInstance.netSimLinksAvailable.GetSelected(oldIndex) = True Then
            ''if the item is selected then transfer to the other listbox.
            DefInstance.netSimLinksSelected.Items.Add(String.Format("({0,4:G},{1,4:G})", VB.Trim(Mid$(netSimLinksAvailable.Items(oldIndex), 1, 8)), VB.Trim(Mid$(netSimLinksAvailable.Items(oldIndex), 9, 10))))
        Else
            ''if the item is not selected then put in the temp. collection.
            ReDim Preserve tempCollection(newIndex)
            tempCollection(newIndex) = DefInstance.netSimLinksAvailable.Items(oldIndex)
            newIndex = newIndex + 1
        End If
    Next
    ''display items which remained in tempcollection to the listbox
    If newIndex = 0 Then
        DefInstance.netSimLinksAvailable.Items.Clear()
        cmdAddNet.Enabled = False
        cmdAddAllNet.Enabled = False
    Else
        DefInstance.netSimLinksAvailable.Items.Clear()
        DefInstance.netSimLinksAvailable.Items.AddRange(tempCollection)
    End If
    ''enable "selected list" commands if there are any items in it.
    If DefInstance.netSimLinksSelected.Items.Count > 0 Then
        cmdRemoveNet.Enabled = True
        cmdRmvAllNet.Enabled = True
    End If
End Sub

''' <summary>
''' Reverses cmdAddNet. Characters 2-5 and 7-10 of "( 101, 102)" give 101 and 102, which are padded
''' back to fields of 8 and 10 characters. The round trip holds while each number fits in four
''' characters.
''' </summary>
Private Sub cmdRemoveNet_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdRemoveNet.Click, netSimLinksSelected.DoubleClick
    Dim newIndex As Integer = 0
    Dim oldIndex As Integer
    ' Grows with ReDim Preserve in the same way as in cmdAddNet, so only the unselected entries
    ' are put back.
    Dim tempCollection(1) As Object
    If DefInstance.netSimLinksSelected.Items.Count <= 0 Then Exit Sub
    For oldIndex = 0 To DefInstance.netSimLinksSelected.Items.Count - 1
        ''copy only non selected to temp array.
        If DefInstance.netSimLinksSelected.GetSelected(oldIndex) = True Then
            ''if the item is selected then transfer to the other listbox.
            DefInstance.netSimLinksAvailable.Items.Add(String.Format("{0,8:G}{1,10:G}", VB.Trim(Mid$(netSimLinksSelected.Items(oldIndex), 2, 4)), VB.Trim(Mid$(netSimLinksSelected.Items(oldIndex), 7, 4))))
        Else
            ''if the item is not selected then put in the temp. collection.
            ReDim Preserve tempCollection(newIndex)
            tempCollection(newIndex) = DefInstance.netSimLinksSelected.Items(oldIndex)
            newIndex = newIndex + 1
        End If
    Next
    ''display items which remained in tempcollection to the listbox
    If newIndex = 0 Then
        DefInstance.netSimLinksSelected.Items.Clear()
        cmdRemoveNet.Enabled = False
        cmdRmvAllNet.Enabled = False
    Else
        DefInstance.netSimLinksSelected.Items.Clear()
        DefInstance.netSimLinksSelected.Items.AddRange(tempCollection)
    End If
    ''enable "available list" commands if there are any items in it.
    If DefInstance.netSimLinksAvailable.Items.Count > 0 Then
        cmdAddNet.Enabled = True
        cmdAddAllNet.Enabled = True
    End If
End Sub

''' <summary>
''' Moves every available item in order without checking selection or count, then sets the buttons
''' for a full selected list and an empty available list.
''' </summary>
Private Sub cmdAddAllNet_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdAddAllNet.Click
    Dim oldIndex As Integer
    For oldIndex = 0 To DefInstance.netSimLinksAvailable.Items.Count - 1
        DefInstance.netSimLinksSelected.Items.Add(String.Format("({0,4:G},{1,4:G})", VB.Trim(Mid$(netSimLinksAvailable.Items(oldIndex), 1, 8)), VB.Trim(Mid$(netSimLinksAvailable.Items(oldIndex), 9, 10))))
    Next
    DefInstance.netSimLinksAvailable.Items.Clear()
    cmdRemoveNet.Enabled = True
    cmdRmvAllNet.Enabled = True
    cmdAddNet.Enabled = False
    cmdAddAllNet.Enabled = False
End Sub

''' <summary>
''' Moves every selected item back, converting "(a,b)" to the padded layout with the same character
''' positions as cmdRemoveNet.
''' </summary>
Private Sub cmdRmvAllNet_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdRmvAllNet.Click
    Dim oldIndex As Integer
    If DefInstance.netSimLinksSelected.Items.Count <= 0 Then Exit Sub
    For oldIndex = 0 To DefInstance.netSimLinksSelected.Items.Count - 1
        DefInstance.netSimLinksAvailable.Items.Add(String.Format("{0,8:G}{1,10:G}", VB.Trim(Mid$(netSimLinksSelected.Items(oldIndex), 2, 4)), VB.Trim(Mid$(netSimLinksSelected.Items(oldIndex), 7, 4))))
    Next
    DefInstance.netSimLinksSelected.Items.Clear()
    cmdRemoveNet.Enabled = False
    cmdRmvAllNet.Enabled = False
    cmdAddNet.Enabled = True
    cmdAddAllNet.Enabled = True
End Sub

''' <summary>
''' Mirrors cmdAddNet for the freeway lists, using the same character positions and formats. Any
''' change to the shared layouts must be made in all eight move handlers.
''' </summary>
Private Sub cmdAddFre_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdAddFre.Click, freSimLinksAvailable.DoubleClick
    Dim newIndex As Integer = 0
    Dim oldIndex As Integer
    Dim tempCollection(1) As Object
    If DefInstance.freSimLinksAvailable.Items.Count <= 0 Then Exit Sub

    For oldIndex = 0 To DefInstance.freSimLinksAvailable.Items.Count - 1
        ''copy only non selected to temp array.
        If DefInstance.freSimLinksAvailable.GetSelected(oldIndex) = True Then
            ''if the item is selected then transfer to the other listbox.
            DefInstance.freSimLinksSelected.Items.Add(String.Format("({0,4:G},{1,4:G})", VB.Trim(Mid$(freSimLinksAvailable.Items(oldIndex), 1, 8)), VB.Trim(Mid$(freSimLinksAvailable.Items(oldIndex), 9, 10))))
        Else
            ''if the item is not selected then put in the temp. collection.
            ReDim Preserve tempCollection(newIndex)
            tempCollection(newIndex) = DefInstance.freSimLinksAvailable.Items(oldIndex)
            newIndex = newIndex + 1
        End If
    Next
    ''display items which remained in tempcollection to the listbox
    If newIndex = 0 Then
        DefInstance.freSimLinksAvailable.Items.Clear()
        cmdAddFre.Enabled = False
        cmdAddAllFre.Enabled = False
    Else
        DefInstance.freSimLinksAvailable.Items.Clear()
        DefInstance.freSimLinksAvailable.Items.AddRange(tempCollection)

    End If
    ''enable "selected list" commands if there are any items in it.
    If DefInstance.freSimLinksSelected.Items.Count > 0 Then
        cmdRemoveFre.Enabled = True
        cmdRmvAllFre.Enabled = True
    End If
End Sub

''' <summary>
''' Mirrors cmdRemoveNet for freeway links. Double-clicking the freeway selected list also runs it.
''' </summary>
Private Sub cmdRemoveFre_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdRemoveFre.Click, freSimLinksSelected.DoubleClick
    Dim newIndex As Integer = 0
    Dim oldIndex As Integer
    Dim tempCollection(1) As Object
    If DefInstance.freSimLinksSelected.Items.Count <= 0 Then Exit Sub

    For oldIndex = 0 To DefInstance.freSimLinksSelected.Items.Count - 1
        ''copy only non selected to temp array.
        If DefInstance.freSimLinksSelected.GetSelected(oldIndex) = True Then
            ''if the item is selected then transfer to the other listbox.
            DefInstance.freSimLinksAvailable.Items.Add(String.Format("{0,8:G}{1,10:G}", VB.Trim(Mid$(freSimLinksSelected.Items(oldIndex), 2, 4)), VB.Trim(Mid$(freSimLinksSelected.Items(oldIndex), 7, 4))))
        Else
            ''if the item is not selected then put in the temp. collection.
            ReDim Preserve tempCollection(newIndex)
            tempCollection(newIndex) = DefInstance.freSimLinksSelected.Items(oldIndex)
            newIndex = newIndex + 1
        End If
    Next
    ''display items which remained in tempcollection to the listbox
    If newIndex = 0 Then
        DefInstance.freSimLinksSelected.Items.Clear()
        cmdRemoveFre.Enabled = False
        cmdRmvAllFre.Enabled = False
    Else
        DefInstance.freSimLinksSelected.Items.Clear()
        DefInstance.freSimLinksSelected.Items.AddRange(tempCollection)

    End If
    
    ''enable "available list" commands if there are any items in it.
    If DefInstance.freSimLinksAvailable.Items.Count > 0 Then
        cmdAddFre.Enabled = True
        cmdAddAllFre.Enabled = True
    End If
End Sub

''' <summary>
''' Mirrors cmdAddAllNet for the freeway lists.
''' </summary>
Private Sub cmdAddAllFre_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdAddAllFre.Click
    Dim oldIndex As Integer
    For oldIndex = 0 To DefInstance.freSimLinksAvailable.Items.Count - 1
        DefInstance.freSimLinksSelected.Items.Add(String.Format("({0,4:G},{1,4:G})", VB.Trim(Mid$(freSimLinksAvailable.Items(oldIndex), 1, 8)), VB.Trim(Mid$(freSimLinksAvailable.Items(oldIndex), 9, 10))))
    Next
    DefInstance.freSimLinksAvailable.Items.Clear()
    cmdRemoveFre.Enabled = True
    cmdRmvAllFre.Enabled = True
    cmdAddFre.Enabled = False
    cmdAddAllFre.Enabled = False
End Sub

''' <summary>
''' Mirrors cmdRmvAllNet for the freeway lists and exits early when nothing is selected.
''' </summary>
Private Sub cmdRmvAllFre_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdRmvAllFre.Click
    Dim oldIndex As Integer
    If DefInstance.freSimLinksSelected.Items.Count <= 0 Then Exit Sub
    For oldIndex = 0 To DefInstance.freSimLinksSelected.Items.Count - 1
        DefInstance.freSimLinksAvailable.Items.Add(String.Format("{0,8:G}{1,10:G}", VB.Trim(Mid$(freSimLinksSelected.Items(oldIndex), 2, 4)), VB.Trim(Mid$(freSimLinksSelected.Items(oldIndex), 7, 4))))
    Next
    DefInstance.freSimLinksSelected.Items.Clear()
    cmdRemoveFre.Enabled = False
    cmdRmvAllFre.Enabled = False
    cmdAddFre.Enabled = True
    cmdAddAllFre.Enabled = True
End Sub
End Class
