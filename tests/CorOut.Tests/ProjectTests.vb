Imports Mono.Data.Sqlite

''' <summary>Making a project from the sample runs, from the program's own start.</summary>
Public Class ProjectTests
    Public Shared ReadOnly Everything As String() = {"NetLane", "NetLink", "NetMovement", "NetPerson", "NetSection", "NetsimNet", "Network", "FreLane", "FreLink", "FresimNet"}

    ''' <summary>Reads a value from a project file, as a check apart from the program.</summary>
    Public Shared Function Scalar(ByVal mdb As String, ByVal sql As String) As Object
        Using conn As New SqliteConnection("Data Source=" & mdb)
            conn.Open()
            Return New SqliteCommand(sql, conn).ExecuteScalar()
        End Using
    End Function

    ''' <summary>Makes a project from the sample with the given modules through the welcome screen's New.</summary>
    Public Shared Function NewProject(ByVal check As Action(Of frmCorOutMain), ByVal ParamArray modules() As String) As String
        File.WriteAllText(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "RecentPrj.log"), "")
        Dim list As String = SampleList()
        Dim mdb As String = Path.ChangeExtension(list, ".mdb")
        Start(OnForm(Of frmMain)(Sub(f) Raise(f.llblNew, "OnClick", EventArgs.Empty)),
              Pick(list), Pick(mdb), Gui.Modules(modules), Press("OK"),
              OnForm(Of frmCorOutMain)(Sub(f)
                                           check(f)
                                           f.Close()
                                       End Sub))
        Return mdb
    End Function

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
                                           f.statsBar.Buttons(2).Pushed = True
                                           f.coroutTree.SelectedNode = Find(f.coroutTree.Nodes, "tblNetLink:VehTrips")
                                           Dim grid As DataTable = CType(f.statsGrid.DataSource, DataTable)
                                           Assert.Equal("0-1800 Sec", grid.Columns(3).ColumnName)
                                           Assert.Equal(" 373.33", grid.Rows(0)("0-1800 Sec"))
                                       End Sub, Everything)
        For Each table As String In {"tblNetLink", "tblNetSpecificLink", "tblNetLane", "tblNetSpecificLane", "tblNetPerson", "tblNetMovement1", "tblNetMovement4",
                                     "tblNetSection", "tblNetsimNetwork", "tblNetSpecificNetwork", "tblNetwork", "tblFreLink", "tblFreLane", "tblFresimNetwork"}
            Assert.True(CLng(Scalar(mdb, "select count(*) from " & table)) > 0, table)
        Next
        Assert.Equal(13L, Scalar(mdb, "select count(*) from tblSelected where selected"))
    End Sub
End Class
