''' <summary>The start: the welcome screen before the main window, its recent projects, and help.</summary>
Public Class StartTests
    <Fact>
    Public Sub WelcomeListsTheRecentProjectsAndOpensOneThatExists()
        ' NewProject is given an empty action, and the path it returns is written into the recent
        ' list below.
        Dim mdb As String = ProjectTests.NewProject(Sub(f)
                                                    End Sub, "NetLink")
        ' Five path and date pairs fill the recent list. The first path does not exist, the second
        ' is the real project, and the last three have no date.
        File.WriteAllLines(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "RecentPrj.log"), {"/nowhere/gone.mdb", "01/01/2026", mdb, "02/01/2026", "/nowhere/p3.mdb", "", "/nowhere/p4.mdb", "", "/nowhere/p5.mdb", ""})
        ' Started from another folder, the welcome screen reads the recent projects beside the program.
        Dim here As String = Directory.GetCurrentDirectory()
        ' Moving the working folder away from the program means the recent list is found only if
        ' it is read beside the program.
        Directory.SetCurrentDirectory(Path.GetTempPath())
        ' The Finally restores the working folder even when an assertion fails, so later tests
        ' start in the right folder.
        Try
        ' Start runs the steps in order: the welcome screen, the OK button on whatever the missing
        ' project raises, the welcome screen again, and then the main window.
        Start(OnForm(Of frmMain)(Sub(w)
                                     ' What a mouse meets at the centre of each link is that link, showing its name.
                                     For Each link As LinkLabel In {w.llblOpen, w.llblNew, w.llblExit}
                                         ' If another control overlapped the link's centre,
                                         ' GetChildAtPoint would return that control instead of
                                         ' the link.
                                         Assert.Same(link, w.Panel4.GetChildAtPoint(New Drawing.Point(link.Left + link.Width \ 2, link.Top + link.Height \ 2)))
                                         ' Substring(4) drops the four-letter "llbl" prefix, so
                                         ' llblOpen must read "Open".
                                         Assert.Equal(link.Name.Substring(4), link.Text)
                                     Next
                                     ' Each filled slot has room in its panel once the panels are laid out as on screen.
                                     w.GroupBox1.PerformLayout()
                                     ' Laying out both containers first makes the slot bounds
                                     ' match their docked positions rather than their designer
                                     ' positions.
                                     w.Panel1.PerformLayout()
                                     For Each slot As LinkLabel In {w.llblPrj1, w.llblPrj2, w.llblPrj3, w.llblPrj4, w.llblPrj5}
                                         ' A slot that has been pushed outside its parent
                                         ' intersects the parent's client area in an empty
                                         ' rectangle, which fails the width and height check.
                                         Dim seen As Drawing.Rectangle = Drawing.Rectangle.Intersect(slot.Bounds, slot.Parent.ClientRectangle)
                                         Assert.True(seen.Width > 0 AndAlso seen.Height > 0, slot.Text)
                                     Next
                                     ' Slots show only the file name without folder or extension,
                                     ' so "/nowhere/gone.mdb" becomes "gone".
                                     Assert.Equal({"gone", "study", "p5"}, {w.llblPrj1.Text, w.llblPrj2.Text, w.llblPrj5.Text})
                                     ' Slot 1 points at the missing file, which is why the next
                                     ' step presses OK before slot 2 is clicked.
                                     Raise(w.llblPrj1, "OnLinkClicked", New LinkLabelLinkClickedEventArgs(w.llblPrj1.Links(0)))
                                 End Sub),
              Press("OK"),
              OnForm(Of frmMain)(Sub(w) Raise(w.llblPrj2, "OnLinkClicked", New LinkLabelLinkClickedEventArgs(w.llblPrj2.Links(0)))),
              OnForm(Of frmCorOutMain)(Sub(f)
                                           Assert.Same(f, frmCorOutMain.DefInstance)
                                           ' The first report sheet doubles as the data sheet.
                                           Assert.Same(f.rptSheet1, f.dataSheet)
                                           Assert.Same(f.TabPage3, f.rptSheet3.Parent)
                                           Assert.Equal("Output Statistics", f.coroutTree.Nodes(0).Text)
                                           Assert.NotNull(ProjectTests.Find(f.coroutTree.Nodes, "tblNetLink:VehTrips"))
                                           Assert.Equal(4, f.netSimLinksSelected.Items.Count)
                                           ' The menu joins folder and file name with a backslash,
                                           ' whatever the platform's separator.
                                           Assert.Equal(Path.GetDirectoryName(mdb) & "\" & Path.GetFileName(mdb), f.mnuPrj1.Text)
                                           f.Close()
                                       End Sub))
        Finally
            Directory.SetCurrentDirectory(here)
        End Try
    End Sub

    <Fact>
    Public Sub FileMenuClosesOpensAndReopensProjects()
        Dim first As String = ProjectTests.NewProject(Sub(f)
                                                      End Sub, "NetLink", "FreLink")
        ProjectTests.NewProject(Sub(f)
                                    ' Closing clears the title and the whole tree.
                                    f.mnuClose.PerformClick()
                                    Assert.Equal("COROUT: No project is open", f.Text)
                                    Assert.Equal(0, f.coroutTree.Nodes.Count)
                                    ' Pick answers the open dialog raised by the menu click with
                                    ' the first project.
                                    Act(Sub() f.mnuOpen.PerformClick(), Pick(first))
                                    Assert.Equal(3, f.freSimLinksSelected.Items.Count)
                                    ' The first project has two tables, so its statistics node has
                                    ' two children.
                                    Assert.Equal(2, f.coroutTree.Nodes(0).Nodes.Count)
                                    ' The project opened before is second in the recent list.
                                    f.mnuPrj2.PerformClick()
                                    ' Switching back to the NetLink-only project leaves a single
                                    ' child.
                                    Assert.Equal(1, f.coroutTree.Nodes(0).Nodes.Count)
                                End Sub, "NetLink")
    End Sub

    ''' <summary>The file the viewer was started with, waiting for it a while.</summary>
    Private Shared Function Viewed(ByVal record As String) As String
        ' Polling 50 times at 100 ms waits about five seconds for the viewer to write.
        For i As Integer = 1 To 50
            If File.ReadAllText(record) <> "" Then Exit For
            Threading.Thread.Sleep(100)
        Next
        ' If the record is still empty after the wait, an empty string is returned and the
        ' caller's assertion fails.
        Viewed = File.ReadAllText(record).Trim()
        ' Emptying the record makes the next call wait for a fresh launch.
        File.WriteAllText(record, "")
    End Function

    <Fact>
    Public Sub HelpOnTheWelcomeScreenAndInTheMenuOpensTheHelpFile()
        ' The help file beside the program, whatever the working folder.
        Dim help As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "COROUTHelp.chm")
        Dim record As String = Path.GetTempFileName()
        Dim viewer As String = Path.GetTempFileName()
        ' The script writes every argument it receives into the record file.
        File.WriteAllText(viewer, "#!/bin/sh" & vbLf & "echo ""$@"" > " & record & vbLf)
        Diagnostics.Process.Start("chmod", "+x " & viewer).WaitForExit()
        ' The assertions below rely on the help being opened through the viewer named by this
        ' variable.
        Environment.SetEnvironmentVariable("MONO_HELP_VIEWER", viewer)
        ProjectTests.NewProject(Sub(f) f.mnuHelpContent.PerformClick(), "NetLink")
        Assert.Equal(help, Viewed(record))
        Start(OnForm(Of frmMain)(Sub(w)
                                     Raise(w.lblHelp, "OnClick", EventArgs.Empty)
                                     ' No OK is pressed here, so slot 1 must already name an
                                     ' existing project.
                                     Raise(w.llblPrj1, "OnLinkClicked", New LinkLabelLinkClickedEventArgs(w.llblPrj1.Links(0)))
                                 End Sub),
              OnForm(Of frmCorOutMain)(Sub(f) f.Close()))
        Assert.Equal(help, Viewed(record))
        ' The help path must name a real file, not just a matching string.
        Assert.True(File.Exists(help))
    End Sub
End Class
