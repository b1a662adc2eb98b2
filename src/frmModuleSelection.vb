''' <summary>
''' Lets the user choose which output data groups to load. Load builds the list, fills each row's
''' third column with an estimated size in K and greys out rows it refuses by setting their Tag to
''' "False". reqSize writes the starting total into lblRequired. After that, every check change
''' passes through myListViewClass.OnItemCheck into rSize, which parses that label text and adjusts
''' it. Continue copies the final check states into runModule by row position. The required-label
''' text is the only running total the methods share.
''' </summary>
Public Class frmModuleSelection
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Created in Load rather than by the designer, so reqSize, rSize and cmdContinue_Click all
    ''' depend on Load having run first.
    ''' </summary>
    Private ModuleView As myListViewClass

    ''' <summary>
    ''' Overrides OnItemCheck so a check change can be vetoed or counted before the base class
    ''' raises ItemCheck. The form reference is needed to reach the form's private rSize.
    ''' </summary>
    Private Class myListViewClass
        Inherits ListView
        Public Sub New(ByVal frm As frmModuleSelection)
            Me.frm = frm
        End Sub
        Private frm As frmModuleSelection
        Protected Overrides Sub OnItemCheck(ByVal ice As System.Windows.Forms.ItemCheckEventArgs)
            Dim item As ListViewItem = Me.Items.Item(ice.Index)

            ' Forcing NewValue keeps the Base row checked, and the rSize branch is skipped, so
            ' Base's size never leaves the total.
            If item.Text = "Base" Then
                ' Base modules can not be changed. Always leave it checked.
                ice.NewValue = CheckState.Checked
            ElseIf item.Tag = "False" Then
                ' Rows that Load rejected cannot be checked, and because rSize is not called the
                ' total is unchanged.
                ice.NewValue = CheckState.Unchecked
            Else
                ' Surely a module to be selected/unselected
                frm.rSize(CBool(ice.CurrentValue), Trim(item.SubItems(2).Text))
            End If
            ' Called last so that ItemCheck handlers see the NewValue chosen above.
            MyBase.OnItemCheck(ice)
        End Sub
    End Class


    ''' <summary>
    ''' Row order matters, because cmdContinue_Click maps row index i to runModule(i). The size
    ''' variable is reused: NetLink, NetMovement and NetPerson use the count set for NetLane, and
    ''' Network uses the one set for NetsimNet.
    ''' </summary>
    Private Sub frmModuleSelection_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ModuleView = New myListViewClass(Me)

        Cursor.Current = Cursors.WaitCursor
        ModuleView.CheckBoxes = True
        ModuleView.View = View.Details
        ' Set before the columns are added because their widths come from Width: 528 \ 4 = 132 and
        ' 528 \ 2 = 264, filling 528.
        ModuleView.Bounds = New Rectangle(16, 32, 528, 240)

        ' Setup the column header for the listview.
        ModuleView.Columns.Add("Name", ModuleView.Width \ 4, HorizontalAlignment.Center)
        ModuleView.Columns.Add("Description", ModuleView.Width \ 2, HorizontalAlignment.Center)
        ModuleView.Columns.Add("Estimated Size (k)", ModuleView.Width \ 4, HorizontalAlignment.Center)

        Dim item As ListViewItem
        Dim size As Long

        item = ModuleView.Items.Add("Base")
        item.Checked = True
        item.ForeColor = SystemColors.GrayText
        item.SubItems.Add("Base modules(Can not be changed)")
        ' Str puts a leading space before non-negative numbers, which is why reqSize and rSize
        ' Trim this column before converting it.
        item.SubItems.Add(Str(baseSize()))

        item = ModuleView.Items.Add("NetLane")
        size = totalNetlinks() * totalIntervals() * runNo()    ' in bytes
        item.SubItems.Add("Netsim Lane Data")
        ' Each estimate is nPages(...) * 2, shown in K to match the column header.
        item.SubItems.Add(Str(nPages(189, size) * 2))          ' Approximate size in kbytes

        ' Greying only changes the look. The Tag "False" is what OnItemCheck checks to refuse the
        ' row.
        If ((nPages(189, size) * 2 > 943718) Or (Not existModule("NetLanes"))) Then
            ' Do not let the user select if the module would take more than
            ' available LRU cache or if it doesn't exists in the scenario.
            item.ForeColor = SystemColors.GrayText
            item.Tag = "False"
            item.Checked = False
        Else
            item.Checked = True
        End If


        item = ModuleView.Items.Add("NetLink")
        item.SubItems.Add("Netsim Link Data")
        item.SubItems.Add(Str(nPages(132, size) * 2))
        If ((nPages(132, size) * 2 > 943718) Or (Not existModule("NetLinks"))) Then
            item.ForeColor = SystemColors.GrayText
            item.Tag = "False"
            item.Checked = False
        Else
            item.Checked = True
        End If

        item = ModuleView.Items.Add("NetMovement")
        item.SubItems.Add("Netsim Movement Data")
        ' The row is refused if any single part is over the limit, not the sum. For example, four
        ' parts of 500,000 K each pass the test although they add up to 2,000,000 K.
        item.SubItems.Add(Str((nPages(96, size) + nPages(162, size) + nPages(126, size) + nPages(93, size)) * 2))
        If ((nPages(96, size) * 2 > 943718) Or (nPages(162, size) * 2 > 943718) Or (nPages(126, size) * 2 > 943718) Or (nPages(93, size) * 2 > 943718) Or (Not existModule("NetMovements"))) Then
            item.ForeColor = SystemColors.GrayText
            item.Tag = "False"
            item.Checked = False
        Else
            item.Checked = True
        End If

        item = ModuleView.Items.Add("NetPerson")
        item.SubItems.Add("Netsim Person Data")
        item.SubItems.Add(Str(nPages(32, size) * 2))
        If ((nPages(32, size) * 2 > 943718) Or (Not existModule("NetPersons"))) Then
            item.ForeColor = SystemColors.GrayText
            item.Tag = "False"
            item.Checked = False
        Else
            item.Checked = True
        End If

        item = ModuleView.Items.Add("NetSection")
        size = nSections() * totalIntervals() * runNo()        ' in bytes
        item.SubItems.Add("Netsim Section Specific Data")
        item.SubItems.Add(Str(nPages(46, size) * 2))
        If ((nPages(46, size) * 2 > 943718) Or (Not existModule("NetSections"))) Then
            item.ForeColor = SystemColors.GrayText
            item.Tag = "False"
            item.Checked = False
        Else
            item.Checked = True
        End If

        item = ModuleView.Items.Add("NetsimNet")
        size = totalIntervals() * runNo()                      ' in bytes
        item.SubItems.Add("Netsim Network Data")
        item.SubItems.Add(Str(nPages(180, size) * 2))
        ' Availability depends on NetLinks, the same module as the NetLink row.
        If ((nPages(180, size) * 2 > 943718) Or (Not existModule("NetLinks"))) Then
            item.ForeColor = SystemColors.GrayText
            item.Tag = "False"
            item.Checked = False
        Else
            item.Checked = True
        End If

        item = ModuleView.Items.Add("Network")
        item.SubItems.Add("Overall Network Data")
        item.SubItems.Add(Str(nPages(52, size) * 2))
        ' The only row with no existence check, so only its size can disable it.
        If (nPages(52, size) * 2 > 943718) Then
            item.ForeColor = SystemColors.GrayText
            item.Tag = "False"
            item.Checked = False
        Else
            item.Checked = True
        End If

        item = ModuleView.Items.Add("FreLane")
        size = nFreLanes() * totalIntervals() * runNo()        ' in bytes
        item.SubItems.Add("FreSim Lane Data")
        item.SubItems.Add(Str(nPages(87, size) * 2))
        If ((nPages(87, size) * 2 > 943718) Or (Not existModule("FreLanes"))) Then
            item.ForeColor = SystemColors.GrayText
            item.Tag = "False"
            item.Checked = False
        Else
            item.Checked = True
        End If

        item = ModuleView.Items.Add("FreLink")
        size = totalFrelinks() * totalIntervals() * runNo()    ' in bytes
        item.SubItems.Add("FreSim Link Data")
        item.SubItems.Add(Str(nPages(87, size) * 2))
        If ((nPages(87, size) * 2 > 943718) Or (Not existModule("FreLinks"))) Then
            item.ForeColor = SystemColors.GrayText
            item.Tag = "False"
            item.Checked = False
        Else
            item.Checked = True
        End If

        item = ModuleView.Items.Add("FresimNet")
        size = totalIntervals() * runNo()                      ' in bytes
        item.SubItems.Add("FreSim Network Data")
        item.SubItems.Add(Str(nPages(44, size) * 2))
        If ((nPages(44, size) * 2 > 943718) Or (Not existModule("FreLinks"))) Then
            item.ForeColor = SystemColors.GrayText
            item.Tag = "False"
            item.Checked = False
        Else
            item.Checked = True
        End If

        ' Must run before the list is shown, because rSize reads its running total back from
        ' lblRequired's text.
        reqSize()

        Me.Controls.Add(ModuleView)
        Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>
    ''' Rebuilds the total from scratch by adding the size column of every checked row, Base
    ''' included.
    ''' </summary>
    Private Sub reqSize()
        Dim size As Long

        Dim i As Byte
        size = 0
        For i = 0 To ModuleView.Items.Count - 1 Step 1
            If ModuleView.Items(i).Checked = True Then
                size = size + CInt(Trim(ModuleView.Items(i).SubItems(2).Text))
            End If
        Next

        ' 1992294 matches the Available label. Above it, Continue is disabled and the total turns
        ' red.
        If size > 1992294 Then
            lblRequired.ForeColor = System.Drawing.Color.Red
            cmdContinue.Enabled = False
        Else
            lblRequired.ForeColor = System.Drawing.Color.Black
            cmdContinue.Enabled = True
        End If
        ' The "##,##0" format adds thousands separators, and rSize strips the trailing " K" to
        ' read the number back.
        lblRequired.Text = Format(size, "##,##0") + " K"

    End Sub


    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.DialogResult = DialogResult.Cancel
    End Sub

    Private Sub cmdContinue_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdContinue.Click
        Dim i As Byte
        ' Starts at 1, so the Base row at index 0 is never written into runModule.
        For i = 1 To ModuleView.Items.Count - 1 Step 1
            runModule(i) = ModuleView.Items(i).Checked
        Next
        ' Setting DialogResult on a modal form closes it, and the caller receives OK.
        Me.DialogResult = DialogResult.OK
    End Sub

    ''' <summary>
    ''' b is the state before the change. True means the row was checked and is now being cleared,
    ''' so its size is subtracted. For example, a total of 1,000 K and a 400 K row give rSize(True,
    ''' "400"), which leaves 600 K.
    ''' </summary>
    Private Sub rSize(ByVal b As Boolean, ByVal s As String)
        ' Adds or subtracts the estimated size from the total requirement.
        Dim size As Long
        ' Drops the last two characters, " K", and converts the remaining text to Long. This
        ' relies on the label always being written in reqSize's format.
        size = Mid(lblRequired.Text, 1, Len(lblRequired.Text) - 2)
        If b Then
            size = size - CLng(s)
        Else
            size = size + CLng(s)
        End If

        If size > 1992294 Then
            lblRequired.ForeColor = System.Drawing.Color.Red
            cmdContinue.Enabled = False
        Else
            lblRequired.ForeColor = System.Drawing.Color.Black
            cmdContinue.Enabled = True
        End If
        lblRequired.Text = Format(size, "##,##0") + " K"
    End Sub

End Class
