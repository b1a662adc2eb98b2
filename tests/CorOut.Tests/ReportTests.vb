''' <summary>Building, switching and exporting reports on a project made from the sample.</summary>
Public Class ReportTests
    ''' <summary>A step for the list window: double-clicks each item whose text is given, then closes it.</summary>
    Private Shared Function Choose(ByVal ParamArray texts() As String) As Gui.Step
        ' Each matching item is made the only selection before the double-click, so the list's
        ' handler sees that one item; closing afterwards returns control to the Add menu click.
        Return OnForm(Of frmList)(Sub(l)
                                      For i As Integer = 0 To l.ListBox1.Items.Count - 1
                                          If Array.IndexOf(texts, l.ListBox1.GetItemText(l.ListBox1.Items(i))) >= 0 Then
                                              l.ListBox1.ClearSelected()
                                              l.ListBox1.SelectedIndex = i
                                              Raise(l.ListBox1, "OnDoubleClick", EventArgs.Empty)
                                          End If
                                      Next
                                      l.Close()
                                  End Sub)
    End Function

    ''' <summary>Right-clicks a box of the Reports tab, then its Add item, and picks from the list.</summary>
    Private Shared Sub Add(ByVal f As frmCorOutMain, ByVal box As Control, ByVal ParamArray texts() As String)
        ' The right mouse-down at (2, 2) falls inside the box; the Add item clicked next opens the
        ' list window. That window is answered by this nested Act, because the outer run's steps
        ' are already used up by then.
        Raise(box, "OnMouseDown", New MouseEventArgs(MouseButtons.Right, 1, 2, 2, 0))
        Act(Sub() f.mnuItemAdd.PerformClick(), Choose(texts))
    End Sub

    ''' <summary>Average and deviation of the vehicle trips of every NETSIM link, over interval 1 and period 2.</summary>
    Private Shared Sub VehicleTripsReport(ByVal f As frmCorOutMain)
        ' View 2 shows the report controls; double-clicking the selected tree node adds it as a
        ' data point, which the template test later finds in dpBox.
        f.tsdataview.SelectedIndex = 2
        f.coroutTree.SelectedNode = ProjectTests.Find(f.coroutTree.Nodes, "tblNetLink:VehTrips")
        Raise(f.coroutTree, "OnDoubleClick", EventArgs.Empty)
        Add(f, f.statBox, "Avg", "Stdev")
        Add(f, f.intervalBox, "0-900sec", "900-1800sec")
        f.showBtn.PerformClick()
    End Sub

    ''' <summary>
    ''' The flex grid reads only its current cell, so Row and Col are set first; this moves the
    ''' grid's current cell as a side effect.
    ''' </summary>
    Private Shared Function Cell(ByVal grid As AxMSFlexGridLib.AxMSFlexGrid, ByVal row As Integer, ByVal col As Integer) As String
        grid.Row = row
        grid.Col = col
        Return grid.Text
    End Function

    <Fact>
    Public Sub GenerateReportFillsTheCurrentSheetAndEachTabKeepsItsOwn()
        ProjectTests.NewProject(Sub(f)
                                    VehicleTripsReport(f)
                                    Dim sheet = f.rptSheet1
                                    Assert.Equal({"0-900sec", "0-900sec", "900-1800sec", "900-1800sec"}, {Cell(sheet, 1, 3), Cell(sheet, 1, 4), Cell(sheet, 1, 5), Cell(sheet, 1, 6)})
                                    Assert.Equal({"Links", "Data Point", "Avg", "Stdev", "Avg", "Stdev"}, {Cell(sheet, 2, 1), Cell(sheet, 2, 2), Cell(sheet, 2, 3), Cell(sheet, 2, 4), Cell(sheet, 2, 5), Cell(sheet, 2, 6)})
                                    ' Link (101, 102) had 185, 176 and 160 trips in interval 1 of the three runs.
                                    Assert.Equal({"( 101,  102)", "Vehicle Trips", " 173.67", "  12.66"}, {Cell(sheet, 3, 1), Cell(sheet, 3, 2), Cell(sheet, 3, 3), Cell(sheet, 3, 4)})
                                    ' Row 0, two header rows and one row for each of the four
                                    ' links make 7.
                                    Assert.Equal(7, sheet.Rows)
                                    Assert.True(f.mnuExport.Enabled)
                                    ' Report 2 gets the next report; report 1 keeps its own.
                                    f.reportTab.SelectedIndex = 1
                                    ' The tab index is set and a click is raised as well, so the
                                    ' program's tab-click handling runs.
                                    Raise(f.reportTab, "OnClick", EventArgs.Empty)
                                    f.showBtn.PerformClick()
                                    ' dataSheet must follow the selected tab, so Show fills report
                                    ' 2 and leaves report 1 as it was.
                                    Assert.Same(f.rptSheet2, f.dataSheet)
                                    Assert.Equal(" 173.67", Cell(f.rptSheet2, 3, 3))
                                    f.mnuReport1.PerformClick()
                                    Assert.Same(f.rptSheet1, f.dataSheet)
                                    Assert.Equal(" 173.67", Cell(f.rptSheet1, 3, 3))
                                End Sub, "NetLink")
    End Sub

    <Fact>
    Public Sub ExportsWriteTheReportCells()
        ' The list is not used; SampleList only supplies a new temporary folder for the exported
        ' files.
        Dim folder As String = Path.GetDirectoryName(SampleList())
        ProjectTests.NewProject(Sub(f)
                                    VehicleTripsReport(f)
                                    Act(Sub() f.mnuCSV.PerformClick(), Pick(Path.Combine(folder, "report.csv")))
                                    Act(Sub() f.mnuTabDelText.PerformClick(), Pick(Path.Combine(folder, "report.txt")))
                                End Sub, "NetLink")
        Dim csv As String() = File.ReadAllLines(Path.Combine(folder, "report.csv"))
        Dim tabs As String() = File.ReadAllLines(Path.Combine(folder, "report.txt"))
        ' Six lines, where csv(1) holds the labels and csv(2) the first link; StartsWith is used
        ' because more cells follow each row.
        Assert.Equal(6, csv.Length)
        Assert.StartsWith("""Links"",""Data Point"",""Avg"",""Stdev"",""Avg"",""Stdev"",", csv(1))
        Assert.StartsWith("""( 101,  102)"",""Vehicle Trips"","" 173.67"",""  12.66"",", csv(2))
        Assert.StartsWith("( 101,  102)" & vbTab & "Vehicle Trips" & vbTab & " 173.67" & vbTab & "  12.66" & vbTab, tabs(2))
    End Sub
    <Fact>
    Public Sub TemplateSavedFromOneProjectRebuildsTheReportInAnother()
        Dim template As String = Path.Combine(Path.GetDirectoryName(SampleList()), "trips.xml")
        ProjectTests.NewProject(Sub(f)
                                    VehicleTripsReport(f)
                                    Act(Sub() f.mnuTemplateSave.PerformClick(), Pick(template))
                                End Sub, "NetLink")
        ' The second project is built in another new folder, so the template must carry the report
        ' by itself.
        ProjectTests.NewProject(Sub(f)
                                    Act(Sub() f.mnuTemplateOpen.PerformClick(), Pick(template))
                                    Assert.Equal("Vehicle Trips", f.dpBox.Items(0).Text)
                                    Assert.Equal(4, f.linkBox.Items.Count)
                                    f.tsdataview.SelectedIndex = 2
                                    f.showBtn.PerformClick()
                                    ' Cell (6, 6) is the last link's period-2 deviation; the
                                    ' rebuilt interval headers read "0-900 Sec" and not
                                    ' "0-900sec".
                                    Assert.Equal({"0-900 Sec", "Avg", " 173.67", "900-1800 Sec", "  10.82"}, {Cell(f.rptSheet1, 1, 3), Cell(f.rptSheet1, 2, 3), Cell(f.rptSheet1, 3, 3), Cell(f.rptSheet1, 1, 5), Cell(f.rptSheet1, 6, 6)})
                                End Sub, "NetLink")
    End Sub
End Class
