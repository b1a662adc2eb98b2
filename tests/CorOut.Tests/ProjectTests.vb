' Builds projects by driving the program's own windows and then checks the result twice: inside
' the open main window through a check callback, and afterwards by querying the database file with
' SQLite through Scalar. NewProjectFrom holds the fixed order of windows that making a project
' goes through. Each test answers them with one module list and one check. Several tests first
' edit their private copy of run1.out to shape an edge case; the original sample data is only
' copied, never written. Find locates tree nodes by their "table:column" tag.
Imports Mono.Data.Sqlite

''' <summary>Making a project from the sample runs, from the program's own start.</summary>
Public Class ProjectTests
    ''' <summary>
    ''' The ten module names used when a test wants every module loaded; Modules ticks only the
    ''' names it is given.
    ''' </summary>
    Public Shared ReadOnly Everything As String() = {"NetLane", "NetLink", "NetMovement", "NetPerson", "NetSection", "NetsimNet", "Network", "FreLane", "FreLink", "FresimNet"}

    ''' <summary>Reads a value from a project file, as a check apart from the program.</summary>
    Public Shared Function Scalar(ByVal mdb As String, ByVal sql As String) As Object
        Using conn As New SqliteConnection("Data Source=" & mdb)
            conn.Open()
            ' ExecuteScalar returns the first column of the first row; SQLite hands back count(*)
            ' and other integers as Int64, which is why the tests compare against Long literals
            ' such as 0L and 13L.
            Return New SqliteCommand(sql, conn).ExecuteScalar()
        End Using
    End Function

    ''' <summary>Makes a project from the sample with the given modules through the welcome screen's New.</summary>
    Public Shared Function NewProject(ByVal check As Action(Of frmCorOutMain), ByVal ParamArray modules() As String) As String
        ' Each call to SampleList makes a new temporary folder, so every project is built in its
        ' own folder and no test sees another's files.
        Return NewProjectFrom(SampleList(), check, modules)
    End Function

    ''' <summary>Makes a project from the given list file, as NewProject does.</summary>
    Public Shared Function NewProjectFrom(ByVal list As String, ByVal check As Action(Of frmCorOutMain), ByVal ParamArray modules() As String) As String
        ' Empties RecentPrj.log beside the test binaries before each start, so every run begins
        ' with the same file content whatever earlier tests left there.
        File.WriteAllText(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "RecentPrj.log"), "")
        ' The database goes next to the list file, for example folder\study.inp gives
        ' folder\study.mdb; the path is returned so callers can query it after the windows close.
        Dim mdb As String = Path.ChangeExtension(list, ".mdb")
        ' The steps must match in this order: the welcome window's New link (a link label, hence
        ' Raise instead of PerformClick), the dialog for the list, the dialog for the database,
        ' the module window, an OK message box, then the main window. A window out of order is
        ' left unanswered and the run fails after 120 seconds. Gui.Modules is qualified because
        ' the parameter named modules hides the function of the same name.
        Start(OnForm(Of frmMain)(Sub(f) Raise(f.llblNew, "OnClick", EventArgs.Empty)),
              Pick(list), Pick(mdb), Gui.Modules(modules), Press("OK"),
              OnForm(Of frmCorOutMain)(Sub(f)
                                           ' The check runs on the window thread inside a posted
                                           ' step; a failed assertion is caught and routed to the
                                           ' run's error handler, which closes every window and
                                           ' makes Start throw.
                                           check(f)
                                           ' Closing the main window ends Application.Run, and
                                           ' with it Start.
                                           f.Close()
                                       End Sub))
        Return mdb
    End Function

    ''' <summary>
    ''' Depth-first, parent before its children; returns the first node whose Tag equals the given
    ''' text, or Nothing when no node has it, which the tree test relies on.
    ''' </summary>
    Public Shared Function Find(ByVal nodes As TreeNodeCollection, ByVal tag As String) As TreeNode
        For Each n As TreeNode In nodes
            If CStr(n.Tag) = tag Then Return n
            Dim inner As TreeNode = Find(n.Nodes, tag)
            If inner IsNot Nothing Then Return inner
        Next
        Return Nothing
    End Function

    <Fact>
    Public Sub NewProjectFillsEveryModuleAndShowsItsStatistics()
        Dim mdb As String = NewProject(Sub(f)
                                           Assert.Equal(4, f.netSimLinksSelected.Items.Count)
                                           Assert.Equal("( 101, 102)", f.netSimLinksSelected.Items(0))
                                           Assert.Equal(3, f.cmbRun.Items.Count)
                                           ' Average vehicle trips of link (101, 102) over the three runs.
                                           f.tsdataview.SelectedIndex = 1
                                           ' The view and the button are set before the node is
                                           ' selected, and the grid is read right after that
                                           ' selection.
                                           f.statsBar.Buttons(2).Pushed = True
                                           f.coroutTree.SelectedNode = Find(f.coroutTree.Nodes, "tblNetLink:VehTrips")
                                           Dim grid As DataTable = CType(f.statsGrid.DataSource, DataTable)
                                           Assert.Equal("0-1800 Sec", grid.Columns(3).ColumnName)
                                           Assert.Equal(" 373.33", grid.Rows(0)("0-1800 Sec"))
                                       End Sub, Everything)
        For Each table As String In {"tblNetLink", "tblNetSpecificLink", "tblNetLane", "tblNetSpecificLane", "tblNetPerson", "tblNetMovement1", "tblNetMovement4",
                                     "tblNetSection", "tblNetsimNetwork", "tblNetSpecificNetwork", "tblNetwork", "tblFreLink", "tblFreLane", "tblFresimNetwork"}
            ' The table name is the assertion message, so a failure names the empty table.
            Assert.True(CLng(Scalar(mdb, "select count(*) from " & table)) > 0, table)
        Next
        Assert.Equal(13L, Scalar(mdb, "select count(*) from tblSelected where selected"))
        ' The first link record's lane type, lane count and lot spaces, in the table's column order.
        Assert.Equal("2 1 0", Scalar(mdb, "select LaneType || ' ' || LaneNo || ' ' || LotsSpace from tblnetsimlaneinfo where FromNode=101 and ToNode=102"))
        ' Delay per mile is seconds per vehicle times trips over 60 × miles: 24.7 s × 185 / 60 / 46.25 mi = 1.647 min/mi for link (101, 102) in period 1.
        Assert.Equal(0L, Scalar(mdb, "select count(*) from (select VehMiles, VehTrips, ControlDelaySecPVeh, ControlDelayMinPMile, QueueDelaySecPVeh, QueueDelayMinPMile from tblNetLink union all select VehMiles, VehTrips, ControlDelaySecPVeh, ControlDelayMinPMile, QueueDelaySecPVeh, QueueDelayMinPMile from tblNetSpecificLink) " &
                                     " where VehTrips = 0 or abs(ControlDelayMinPMile * 60 * VehMiles - ControlDelaySecPVeh * VehTrips) > 0.1 or abs(QueueDelayMinPMile * 60 * VehMiles - QueueDelaySecPVeh * VehTrips) > 0.1"))
    End Sub

    <Fact>
    Public Sub MovementTablesDivideByTheTripsOfTheirOwnLink()
        Dim list As String = SampleList()
        Dim run1 As String = Path.Combine(Path.GetDirectoryName(list), "run1.out")
        Dim lines As New List(Of String)(File.ReadAllLines(run1))
        ' Period 1: Tables II to IV list (102, 101) before (102, 103), the other way round from Table I.
        For Each row As Integer In {92, 103, 114}
            Dim first As String = lines(row - 1)
            lines(row - 1) = lines(row + 1)
            lines(row + 1) = first
        Next
        ' Period 2 has no Tables III and IV: its section table follows Table II.
        lines.RemoveRange(252, 22)
        ' Writes only the copy in the temporary folder; the sample in Data is untouched.
        File.WriteAllLines(run1, lines)
        Dim mdb As String = NewProjectFrom(list, Sub(f)
                                                 End Sub, "NetMovement")
        ' Each time or delay row of tables 2 to 4 is joined by link, run, interval and movement to
        ' the trips row of table 1. Seconds per vehicle times trips must equal vehicle-minutes
        ' times 60 within 0.1. The rows were reordered above, so the join only holds if each value
        ' was divided by the trips of its own link.
        Assert.Equal(0L, Scalar(mdb, "select count(*) from tblNetMovement1 m join (" &
                                     "select FromNode, ToNode, RunId, IntervalId, Movement, MoveTimeVehMin as VehMin, MoveTimeSecPVeh as SecPVeh from tblNetMovement2 union all " &
                                     "select FromNode, ToNode, RunId, IntervalId, Movement, QueueTimeVehMin, QueueTimeSecPVeh from tblNetMovement3 union all " &
                                     "select FromNode, ToNode, RunId, IntervalId, Movement, ControlDelayVehMin, ControlDelaySecPVeh from tblNetMovement4) t " &
                                     "using (FromNode, ToNode, RunId, IntervalId, Movement) where abs(t.SecPVeh * m.VehTrips - t.VehMin * 60) > 0.1"))
        Assert.Equal(36L, Scalar(mdb, "select count(*) from tblNetMovement2 where RunId=1"))
        ' Table 4 must have 12 rows in intervals 1 and 3 and none in interval 2, whose Tables III
        ' and IV were removed above.
        Assert.Equal("1:12 3:12", Scalar(mdb, "select group_concat(IntervalId || ':' || n, ' ') from (select IntervalId, count(*) n from tblNetMovement4 where RunId=1 group by IntervalId order by IntervalId)"))
    End Sub

    <Fact>
    Public Sub ReportsWithoutAPeriodCardMakeAProjectWithoutIntervals()
        Dim list As String = SampleList()
        Dim run1 As String = Path.Combine(Path.GetDirectoryName(list), "run1.out")
        ' Mid counts from 1, so this drops every line with " 3" in columns 87 and 88; Mid returns
        ' an empty string for lines shorter than 87 characters, so those lines are kept.
        File.WriteAllLines(run1, Array.FindAll(File.ReadAllLines(run1), Function(line) Mid(line, 87, 2) <> " 3"))
        ' The list now names one run and has no trailing blank line.
        File.WriteAllLines(list, {Path.ChangeExtension(run1, ".dat")})
        Dim mdb As String = NewProjectFrom(list, Sub(f) Assert.Equal(4, f.netSimLinksSelected.Items.Count), "NetLink")
        Assert.Equal(0L, Scalar(mdb, "select count(*) from tblIntervalInfo"))
    End Sub
    <Fact>
    Public Sub TreeShowsTheLoadedModulesOnlyAndTheDetailsOfAPoint()
        NewProject(Sub(f)
                       Assert.NotNull(Find(f.coroutTree.Nodes, "tblNetPerson:PersonTrips"))
                       Assert.Null(Find(f.coroutTree.Nodes, "tblNetLink:VehTrips"))
                       ' Only one branch is under the first root node when NetPerson alone is
                       ' loaded.
                       Assert.Equal(1, f.coroutTree.Nodes(0).Nodes.Count)
                       f.coroutTree.SelectedNode = Find(f.coroutTree.Nodes, "tblNetPerson:PersonTrips")
                       Assert.Equal("Person Trips-person-trips", f.lblNameUnit.Text)
                       Assert.NotEqual("", f.lblDefn.Text)
                   End Sub, "NetPerson")
    End Sub

    <Fact>
    Public Sub LaneModuleReadsEachLaneOfTheQueueTable()
        Dim mdb As String = NewProject(Sub(f)
                                           ' The largest maximum queue of lane 1 of link (101, 102) in interval 1 was 7, in run 1.
                                           f.tsdataview.SelectedIndex = 1
                                           f.statsBar.Buttons(1).Pushed = True
                                           f.coroutTree.SelectedNode = Find(f.coroutTree.Nodes, "tblNetLane:MaxQueue")
                                           Dim grid As DataTable = CType(f.statsGrid.DataSource, DataTable)
                                           ' Assert.Equal compares each element with Equals, so
                                           ' the node columns must come back as Long and the lane
                                           ' as Byte; an Integer 101 would not equal 101L.
                                           Assert.Equal({101L, 102L, CByte(1), "T", " 7"}, {grid.Rows(0)(0), grid.Rows(0)(1), grid.Rows(0)(2), grid.Rows(0)(3), grid.Rows(0)("0-900 Sec")})
                                           Assert.True(grid.Columns.Contains("900-1800 Sec"))
                                       End Sub, "NetLane")
        ' Run 1, link (101, 102), period 1: two through lanes, then a left pocket.
        Assert.Equal("1 T 1.74 7|2 T 1.29 5|3 L 1.1 5", Scalar(mdb, "select group_concat(Lane || ' ' || Name || ' ' || round(AvgQueue, 2) || ' ' || cast(MaxQueue as int), '|') from " &
                                                                "(select * from tblNetLane where RunId=1 and IntervalId=1 and FromNode=101 and ToNode=102 order by Lane)"))
        ' Link (102, 103) has two through lanes and a right pocket; periods 2 and 3 have specific rows.
        Assert.Equal("TTR", Scalar(mdb, "select group_concat(Name, '') from (select Name from tblNetSpecificLane where RunId=3 and IntervalId=3 and FromNode=102 and ToNode=103 order by Lane)"))
    End Sub
    <Fact>
    Public Sub LinkSelectionFiltersTheGridAndSortsTheAvailableLinks()
        NewProject(Sub(f)
                       ' Switches to view 1, raises the button click to rebuild the grid (a
                       ' toolbar button has no PerformClick), switches back to view 0, then counts
                       ' the rows whose From Node is 205.
                       Dim rowsOf205 As Func(Of Integer) = Function()
                                                               f.tsdataview.SelectedIndex = 1
                                                               Raise(f.statsBar, "OnButtonClick", New ToolBarButtonClickEventArgs(f.statsBar.Buttons(2)))
                                                               f.tsdataview.SelectedIndex = 0
                                                               Return CType(f.statsGrid.DataSource, DataTable).Select("[From Node] = 205").Length
                                                           End Function
                       f.statsBar.Buttons(2).Pushed = True
                       f.coroutTree.SelectedNode = Find(f.coroutTree.Nodes, "tblFreLink:Volume")
                       Assert.Equal(1, rowsOf205())
                       f.freSimLinksSelected.SelectedItem = "( 205, 202)"
                       f.cmdRemoveFre.PerformClick()
                       Assert.Equal(0, rowsOf205())
                       ' Adding the first available link brings the node-205 rows back, so the
                       ' removed link must come first in the available list.
                       f.freSimLinksAvailable.SelectedIndex = 0
                       f.cmdAddFre.PerformClick()
                       Assert.Equal(1, rowsOf205())
                       f.cmdRmvAllNet.PerformClick()
                       f.btnNetTNode.PerformClick()
                       Dim toNodes As New List(Of String)
                       For Each link As String In f.netSimLinksAvailable.Items
                           toNodes.Add(Trim(Mid(link, 9, 10)))
                       Next
                       Assert.Equal({"101", "102", "102", "103"}, toNodes)
                   End Sub, "NetLink", "FreLink")
    End Sub

    ''' <summary>Shows the average vehicle trips of the NETSIM links and right-clicks the cell of link (101, 102) in interval 1.</summary>
    Private Shared Sub RightClickTripsCell(ByVal f As frmCorOutMain)
        f.tsdataview.SelectedIndex = 1
        f.statsBar.Buttons(2).Pushed = True
        f.coroutTree.SelectedNode = Find(f.coroutTree.Nodes, "tblNetLink:VehTrips")
        ' GetCellBounds takes row then column; the click lands 2 pixels inside the cell so that it
        ' does not hit its border.
        Dim cell As Drawing.Rectangle = f.statsGrid.GetCellBounds(0, 2)
        ' A right mouse-down raised on the grid is meant to let the grid pick the cell and open
        ' its menu, whose items the following tests click.
        Raise(f.statsGrid, "OnMouseDown", New MouseEventArgs(MouseButtons.Right, 1, cell.X + 2, cell.Y + 2, 0))
    End Sub

    <Fact>
    Public Sub CopyColumnPutsTheCellsOfAGridColumnOnTheClipboard()
        NewProject(Sub(f)
                       RightClickTripsCell(f)
                       f.mnuCopyCol.PerformClick()
                       ' The averages of the vehicle trips in interval 1, one link a line.
                       Assert.Equal(" 173.67" & vbCrLf & " 194" & vbCrLf & " 165.33" & vbCrLf & " 144.67" & vbCrLf, Clipboard.GetText())
                   End Sub, "NetLink")
    End Sub

    <Fact>
    Public Sub ViewDataListsTheRunValuesOfAGridCell()
        NewProject(Sub(f)
                       RightClickTripsCell(f)
                       f.mnuViewData.PerformClick()
                       ' The rich text may hold LF or CRLF line ends. Each LF is first turned into
                       ' CRLF, then the CR CRLF that an existing CRLF becomes is cut back, so "a"
                       ' CRLF "b" ends up as "a" CRLF "b" either way.
                       Assert.Equal("  185" & vbCrLf & "  176" & vbCrLf & "  160" & vbCrLf, frmViewData.DefInstance.RichTextBox1.Text.Replace(vbLf, vbCrLf).Replace(vbCr & vbCrLf, vbCrLf))
                       ' Closed inside the check, so the view window does not stay open when the
                       ' main window closes.
                       frmViewData.DefInstance.Close()
                   End Sub, "NetLink")
    End Sub
End Class
