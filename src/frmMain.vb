Public Class frmMain

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
    End Sub

    ''' <summary>
    ''' Asks for confirmation. On Yes, End stops the whole program at once, so no other form's
    ''' closing events run. On No, the welcome screen stays as it was.
    ''' </summary>
    Private Sub llblExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles llblExit.Click
        If MsgBox("Are you sure, you want to quit from COROUT?", MsgBoxStyle.YesNo, "Quit from COROUT") = MsgBoxResult.Yes Then
            End
        End If
    End Sub


    ''' <summary>
    ''' Hover highlight: entering a link turns its panel WhiteSmoke and leaving restores DarkGray.
    ''' The same pairing recurs for llblNew with Panel2, llblExit with Panel3 and lblHelp with
    ''' Panel6.
    ''' </summary>
    Private Sub llblOpen_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles llblOpen.MouseLeave
        Panel1.BackColor = System.Drawing.Color.DarkGray

    End Sub

    Private Sub llblOpen_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles llblOpen.MouseEnter
        Panel1.BackColor = System.Drawing.Color.WhiteSmoke

    End Sub

    Private Sub llblNew_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles llblNew.MouseEnter
        Panel2.BackColor = System.Drawing.Color.WhiteSmoke

    End Sub

    Private Sub llblNew_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles llblNew.MouseLeave
        Panel2.BackColor = System.Drawing.Color.DarkGray

    End Sub

    Private Sub llblExit_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles llblExit.MouseEnter
        Panel3.BackColor = System.Drawing.Color.WhiteSmoke

    End Sub

    Private Sub llblExit_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles llblExit.MouseLeave
        Panel3.BackColor = System.Drawing.Color.DarkGray

    End Sub

  ''' <summary>
  ''' Fills the recent-project slots from RecentPrj.log beside the executable, the file that
  ''' updateRecentPrj writes. The file holds pairs of lines: a full project
  ''' path, then a text for the matching lblPrjMod label. For a first line "C:\Proj\run1.mdb", the
  ''' link reads "run1" and the full path becomes the link's tooltip, where the click handlers read
  ''' it back. Slots with no entry keep their designer text, "Project n", and an empty tooltip.
  ''' </summary>
  Private Sub frmMain_Load( _
    ByVal sender As System.Object, _
    ByVal e As System.EventArgs) _
    Handles MyBase.Load
    Dim i As Byte
    Dim tmpstr As String
    ' Index i of both arrays belongs to one entry, so the two arrays must list their controls in
    ' the same slot order.
    Dim arrPrjLinkLabel() As LinkLabel = New LinkLabel() _
             {llblPrj1, llblPrj2, llblPrj3, llblPrj4, llblPrj5}
    Dim arrPrjModLabel() As Label = New Label() _
             {lblPrjMod1, lblPrjMod2, lblPrjMod3, lblPrjMod4, lblPrjMod5}
    i = 0


    ' File number 1 is the handle shared by FileOpen, EOF, LineInput and FileClose, and it stays
    ' in use until FileClose.
    FileOpen(1, IO.Path.GetDirectoryName(Application.ExecutablePath) & "\RecentPrj.log", OpenMode.Input)
    While Not EOF(1)
      tmpstr = LineInput(1)
      arrPrjLinkLabel(i).Text = IO.Path.GetFileNameWithoutExtension _
                                      (tmpstr)

      ToolTip1.SetToolTip(arrPrjLinkLabel(i), tmpstr)
      ' The second line of each pair is read before i advances, so every entry takes two lines.
      tmpstr = LineInput(1)
      arrPrjModLabel(i).Text = tmpstr
      i += 1
    End While

    FileClose(1)
  End Sub

    ''' <summary>
    ''' Opens the first recent project from the full path kept in its tooltip. For
    ''' "C:\Proj\run1.mdb", dbPath becomes "C:\Proj\" (the trailing backslash is added here) and
    ''' dbName becomes "run1.mdb". An unfilled slot has an empty tooltip, and File.Exists returns
    ''' False for it, so it shows the warning just like a moved file. In either case this form stays
    ''' open.
    ''' </summary>
    Private Sub llblPrj1_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles llblPrj1.LinkClicked
        If IO.File.Exists(ToolTip1.GetToolTip(llblPrj1)) Then
            dbUtil.dbPath = IO.Path.GetDirectoryName(ToolTip1.GetToolTip(llblPrj1)) & "\"
            dbUtil.dbName = IO.Path.GetFileName(ToolTip1.GetToolTip(llblPrj1))
            frmCorOutMain.DefInstance.Text = "COROUT: Project-" & dbUtil.dbPath & dbUtil.dbName

            ' NewFlag False marks an existing database, unlike the True set after a project is
            ' built from a script.
            frmCorOutMain.DefInstance.NewFlag = False

            ' updateRecentPrj receives the path rebuilt from dbPath and dbName, which is the same
            ' text the tooltip held.
            updateRecentPrj(dbUtil.dbPath & dbUtil.dbName)

            frmCorOutMain.DefInstance.Show()
            ' Show runs before Close, so the main form is up before the welcome screen goes away.
            Me.Close()
        Else
            MsgBox("The project does not exist or moved somewhere else. Please try another.", MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, "COROUT")
        End If
    End Sub

    ''' <summary>
    ''' Same steps as the first slot, except that updateRecentPrj runs before NewFlag is set.
    ''' </summary>
    Private Sub llblPrj2_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles llblPrj2.LinkClicked
        If IO.File.Exists(ToolTip1.GetToolTip(llblPrj2)) Then
            dbUtil.dbPath = IO.Path.GetDirectoryName(ToolTip1.GetToolTip(llblPrj2)) & "\"
            dbUtil.dbName = IO.Path.GetFileName(ToolTip1.GetToolTip(llblPrj2))
            frmCorOutMain.DefInstance.Text = "COROUT: Project-" & dbUtil.dbPath & dbUtil.dbName

            updateRecentPrj(dbUtil.dbPath & dbUtil.dbName)

            frmCorOutMain.DefInstance.NewFlag = False
            frmCorOutMain.DefInstance.Show()
            Me.Close()
        Else
            MsgBox("The project does not exist or moved somewhere else. Please try another.", MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, "COROUT")
        End If
    End Sub


    ''' <summary>
    ''' Same steps for the third slot.
    ''' </summary>
    Private Sub llblPrj3_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles llblPrj3.LinkClicked
        If IO.File.Exists(ToolTip1.GetToolTip(llblPrj3)) Then
            dbUtil.dbPath = IO.Path.GetDirectoryName(ToolTip1.GetToolTip(llblPrj3)) & "\"
            dbUtil.dbName = IO.Path.GetFileName(ToolTip1.GetToolTip(llblPrj3))
            frmCorOutMain.DefInstance.Text = "COROUT: Project-" & dbUtil.dbPath & dbUtil.dbName

            updateRecentPrj(dbUtil.dbPath & dbUtil.dbName)

            frmCorOutMain.DefInstance.NewFlag = False
            frmCorOutMain.DefInstance.Show()
            Me.Close()
        Else
            MsgBox("The project does not exist or has been moved somewhere else. Please try another.", MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, "COROUT")
        End If

    End Sub

    ''' <summary>
    ''' Lets the user pick an existing .mdb file. FileName is cleared before the dialog so that an
    ''' empty name afterwards means the dialog was cancelled, since the dialog result itself is not
    ''' checked.
    ''' </summary>
    Private Sub llblOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles llblOpen.Click
        OpenFileDialog1.Title = "COROUT: Open a previous database"
        OpenFileDialog1.FileName = ""
        OpenFileDialog1.Filter = "Previous project DB(.mdb)|*.mdb"
        OpenFileDialog1.ShowDialog()
        If OpenFileDialog1.FileName = "" Then
            Exit Sub
        End If
        dbUtil.dbPath = IO.Path.GetDirectoryName(OpenFileDialog1.FileName) & "\"
        dbUtil.dbName = IO.Path.GetFileName(OpenFileDialog1.FileName)
        updateRecentPrj(dbUtil.dbPath & dbUtil.dbName)

        frmCorOutMain.DefInstance.Text = "COROUT: Project-" & dbUtil.dbPath & dbUtil.dbName
        frmCorOutMain.DefInstance.NewFlag = False
        frmCorOutMain.DefInstance.Show()
        Me.Close()

    End Sub

    ''' <summary>
    ''' Builds a new project from a CORSIM .inp script. The save dialog proposes the script's base
    ''' name in the script's folder: for "D:\sim\net.inp" it suggests "net" in "D:\sim", with the
    ''' .mdb filter. Only OK from the save dialog continues, so cancelling either dialog leaves the
    ''' welcome screen open.
    ''' </summary>
    Private Sub llblNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles llblNew.Click
        OpenFileDialog1.Title = "COROUT: Open a CORSIM script file"
        OpenFileDialog1.FileName = ""
        OpenFileDialog1.Filter = "CORSIM Script File(.inp)|*.inp"
        OpenFileDialog1.ShowDialog()
        If OpenFileDialog1.FileName = "" Then
            Exit Sub
        End If
        SaveFileDialog1.Title = "COROUT: Please select a name for the project"
        SaveFileDialog1.FileName = IO.Path.GetFileNameWithoutExtension(OpenFileDialog1.FileName)
        SaveFileDialog1.Filter = "Project DB(.mdb)|*.mdb"
        SaveFileDialog1.InitialDirectory = IO.Path.GetDirectoryName(OpenFileDialog1.FileName)
        If SaveFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Dim modSelection As frmModuleSelection

            System.Windows.Forms.Cursor.Current = Cursors.WaitCursor

            dbUtil.dbPath = IO.Path.GetDirectoryName(SaveFileDialog1.FileName) & "\"

            dbUtil.dbName = IO.Path.GetFileName(SaveFileDialog1.FileName)

            ' inpFName is assigned before the table-filling calls, so it holds the chosen script
            ' path while they run.
            inpFName = OpenFileDialog1.FileName

            ' The order matters here. The current database is closed, a new one is created through
            ' the DAO routines and its four tables are filled. The DAO connection is then closed
            ' before openDB opens the database for the module selection dialog.
            dbUtil.closeDB()
            dbUtil.createDAODB()
            fillTblNodeInfo()
            fillTblLinkInfo()
            fillTblRunInfo()
            fillTblIntervalInfo()
            dbUtil.closeDAODB()

            dbUtil.openDB()
            modSelection = New frmModuleSelection
            ' On Cancel the database is closed and the handler returns. The new project is then
            ' neither added to the recent list nor shown, and the welcome screen stays open.
            If modSelection.ShowDialog() = DialogResult.Cancel Then
                dbUtil.closeDB()
                Exit Sub
            End If
            dbUtil.closeDB()

            ' The project is reopened through openDAODB before the main form is shown.
            dbUtil.openDAODB()
            System.Windows.Forms.Cursor.Current = Cursors.Default

            frmCorOutMain.DefInstance.Text = "COROUT: Project-" & dbUtil.dbPath & dbUtil.dbName
            ' True tells the main form that this project was just built from a script.
            frmCorOutMain.DefInstance.NewFlag = True

            updateRecentPrj(dbUtil.dbPath & dbUtil.dbName)

            frmCorOutMain.DefInstance.Show()
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Same steps as the third slot, for the fourth.
    ''' </summary>
    Private Sub llblPrj4_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles llblPrj4.LinkClicked
        If IO.File.Exists(ToolTip1.GetToolTip(llblPrj4)) Then
            dbUtil.dbPath = IO.Path.GetDirectoryName(ToolTip1.GetToolTip(llblPrj4)) & "\"
            dbUtil.dbName = IO.Path.GetFileName(ToolTip1.GetToolTip(llblPrj4))
            frmCorOutMain.DefInstance.Text = "COROUT: Project-" & dbUtil.dbPath & dbUtil.dbName

            updateRecentPrj(dbUtil.dbPath & dbUtil.dbName)

            frmCorOutMain.DefInstance.NewFlag = False
            frmCorOutMain.DefInstance.Show()
            Me.Close()
        Else
            MsgBox("The project does not exist or has been moved somewhere else. Please try another.", MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, "COROUT")
        End If
    End Sub

    ''' <summary>
    ''' Same steps as the third slot, for the fifth.
    ''' </summary>
    Private Sub llblPrj5_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles llblPrj5.LinkClicked
        If IO.File.Exists(ToolTip1.GetToolTip(llblPrj5)) Then
            dbUtil.dbPath = IO.Path.GetDirectoryName(ToolTip1.GetToolTip(llblPrj5)) & "\"
            dbUtil.dbName = IO.Path.GetFileName(ToolTip1.GetToolTip(llblPrj5))
            frmCorOutMain.DefInstance.Text = "COROUT: Project-" & dbUtil.dbPath & dbUtil.dbName

            updateRecentPrj(dbUtil.dbPath & dbUtil.dbName)

            frmCorOutMain.DefInstance.NewFlag = False
            frmCorOutMain.DefInstance.Show()
            Me.Close()
        Else
            MsgBox("The project does not exist or has been moved somewhere else. Please try another.", MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, "COROUT")
        End If
    End Sub

    Private Sub lblHelp_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblHelp.MouseEnter
        Panel6.BackColor = System.Drawing.Color.WhiteSmoke
    End Sub

    Private Sub lblHelp_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblHelp.MouseLeave
        Panel6.BackColor = System.Drawing.Color.DarkGray
    End Sub

    ''' <summary>
    ''' Opens COROUTHelp.chm beside the executable, with this form as the help owner.
    ''' </summary>
    Private Sub lblHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblHelp.Click
        Help.ShowHelp(Me, IO.Path.Combine(Application.StartupPath, "COROUTHelp.chm"))
    End Sub

End Class
