Partial Class frmMain
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents lblHelp As System.Windows.Forms.LinkLabel
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents Panel6 As System.Windows.Forms.Panel
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents llblPrj5 As System.Windows.Forms.LinkLabel
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lblPrjMod5 As System.Windows.Forms.Label
    Friend WithEvents llblOpen As System.Windows.Forms.LinkLabel
    Friend WithEvents llblNew As System.Windows.Forms.LinkLabel
    Friend WithEvents llblExit As System.Windows.Forms.LinkLabel
    Friend WithEvents llblPrj4 As System.Windows.Forms.LinkLabel
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents Panel5 As System.Windows.Forms.Panel
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents llblPrj1 As System.Windows.Forms.LinkLabel
    Friend WithEvents lblPrjMod4 As System.Windows.Forms.Label
    Friend WithEvents lblPrjMod1 As System.Windows.Forms.Label
    Friend WithEvents lblPrjMod2 As System.Windows.Forms.Label
    Friend WithEvents llblPrj3 As System.Windows.Forms.LinkLabel
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents llblPrj2 As System.Windows.Forms.LinkLabel
    Friend WithEvents lblPrjMod3 As System.Windows.Forms.Label
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmMain))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Panel6 = New System.Windows.Forms.Panel()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.llblPrj5 = New System.Windows.Forms.LinkLabel()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.lblPrjMod5 = New System.Windows.Forms.Label()
        Me.llblPrj4 = New System.Windows.Forms.LinkLabel()
        Me.lblPrjMod4 = New System.Windows.Forms.Label()
        Me.llblPrj3 = New System.Windows.Forms.LinkLabel()
        Me.lblPrjMod3 = New System.Windows.Forms.Label()
        Me.llblPrj2 = New System.Windows.Forms.LinkLabel()
        Me.lblPrjMod2 = New System.Windows.Forms.Label()
        Me.llblPrj1 = New System.Windows.Forms.LinkLabel()
        Me.lblPrjMod1 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.Panel5 = New System.Windows.Forms.Panel()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.llblOpen = New System.Windows.Forms.LinkLabel()
        Me.llblNew = New System.Windows.Forms.LinkLabel()
        Me.llblExit = New System.Windows.Forms.LinkLabel()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.lblHelp = New System.Windows.Forms.LinkLabel()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.GroupBox1.SuspendLayout()
        Me.Panel6.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.Color.DarkGray
        Me.GroupBox1.Controls.Add(Me.Panel2)
        Me.GroupBox1.Controls.Add(Me.Panel6)
        Me.GroupBox1.Controls.Add(Me.Panel1)
        Me.GroupBox1.Controls.Add(Me.Panel4)
        Me.GroupBox1.Controls.Add(Me.Panel3)
        Me.GroupBox1.Controls.Add(Me.lblHelp)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox1.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(432, 373)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        '
        'Panel6
        '
        Me.Panel6.BackColor = System.Drawing.Color.DarkGray
        Me.Panel6.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel6.Controls.Add(Me.Label2)
        Me.Panel6.Controls.Add(Me.llblPrj5)
        Me.Panel6.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel6.Location = New System.Drawing.Point(184, 18)
        Me.Panel6.Name = "Panel6"
        Me.Panel6.Size = New System.Drawing.Size(248, 43)
        Me.Panel6.TabIndex = 2
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(152, 8)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(24, 13)
        Me.Label2.TabIndex = 6
        Me.Label2.Text = "MOD"
        '
        'llblPrj5
        '
        Me.llblPrj5.ActiveLinkColor = System.Drawing.Color.Blue
        Me.llblPrj5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.llblPrj5.Location = New System.Drawing.Point(0, 0)
        Me.llblPrj5.Name = "llblPrj5"
        Me.llblPrj5.Size = New System.Drawing.Size(246, 41)
        Me.llblPrj5.TabIndex = 0
        Me.llblPrj5.TabStop = True
        Me.llblPrj5.Text = "Project 5"
        '
        'Panel1
        '
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Controls.Add(Me.Panel5)
        Me.Panel1.Controls.Add(Me.lblPrjMod5)
        Me.Panel1.Controls.Add(Me.llblPrj4)
        Me.Panel1.Controls.Add(Me.lblPrjMod4)
        Me.Panel1.Controls.Add(Me.llblPrj3)
        Me.Panel1.Controls.Add(Me.lblPrjMod3)
        Me.Panel1.Controls.Add(Me.llblPrj2)
        Me.Panel1.Controls.Add(Me.lblPrjMod2)
        Me.Panel1.Controls.Add(Me.llblPrj1)
        Me.Panel1.Controls.Add(Me.lblPrjMod1)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel1.Location = New System.Drawing.Point(0, 18)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(184, 352)
        Me.Panel1.TabIndex = 0
        '
        'lblPrjMod5
        '
        Me.lblPrjMod5.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblPrjMod5.Location = New System.Drawing.Point(0, 301)
        Me.lblPrjMod5.Name = "lblPrjMod5"
        Me.lblPrjMod5.Size = New System.Drawing.Size(182, 51)
        Me.lblPrjMod5.TabIndex = 7
        Me.lblPrjMod5.Visible = False
        '
        'llblPrj4
        '
        Me.llblPrj4.Dock = System.Windows.Forms.DockStyle.Top
        Me.llblPrj4.Location = New System.Drawing.Point(0, 258)
        Me.llblPrj4.Name = "llblPrj4"
        Me.llblPrj4.Size = New System.Drawing.Size(182, 43)
        Me.llblPrj4.TabIndex = 0
        Me.llblPrj4.TabStop = True
        Me.llblPrj4.Text = "Project 4"
        '
        'lblPrjMod4
        '
        Me.lblPrjMod4.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblPrjMod4.Location = New System.Drawing.Point(0, 215)
        Me.lblPrjMod4.Name = "lblPrjMod4"
        Me.lblPrjMod4.Size = New System.Drawing.Size(182, 43)
        Me.lblPrjMod4.TabIndex = 4
        Me.lblPrjMod4.Visible = False
        '
        'llblPrj3
        '
        Me.llblPrj3.Dock = System.Windows.Forms.DockStyle.Top
        Me.llblPrj3.Location = New System.Drawing.Point(0, 172)
        Me.llblPrj3.Name = "llblPrj3"
        Me.llblPrj3.Size = New System.Drawing.Size(182, 43)
        Me.llblPrj3.TabIndex = 2
        Me.llblPrj3.TabStop = True
        Me.llblPrj3.Text = "Project 3"
        '
        'lblPrjMod3
        '
        Me.lblPrjMod3.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblPrjMod3.Location = New System.Drawing.Point(0, 129)
        Me.lblPrjMod3.Name = "lblPrjMod3"
        Me.lblPrjMod3.Size = New System.Drawing.Size(182, 43)
        Me.lblPrjMod3.TabIndex = 9
        Me.lblPrjMod3.Visible = False
        '
        'llblPrj2
        '
        Me.llblPrj2.Dock = System.Windows.Forms.DockStyle.Top
        Me.llblPrj2.Location = New System.Drawing.Point(0, 86)
        Me.llblPrj2.Name = "llblPrj2"
        Me.llblPrj2.Size = New System.Drawing.Size(182, 43)
        Me.llblPrj2.TabIndex = 0
        Me.llblPrj2.TabStop = True
        Me.llblPrj2.Text = "Project 2"
        '
        'lblPrjMod2
        '
        Me.lblPrjMod2.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblPrjMod2.Location = New System.Drawing.Point(0, 43)
        Me.lblPrjMod2.Name = "lblPrjMod2"
        Me.lblPrjMod2.Size = New System.Drawing.Size(182, 43)
        Me.lblPrjMod2.TabIndex = 6
        Me.lblPrjMod2.Visible = False
        '
        'llblPrj1
        '
        Me.llblPrj1.Dock = System.Windows.Forms.DockStyle.Top
        Me.llblPrj1.Location = New System.Drawing.Point(0, 23)
        Me.llblPrj1.Name = "llblPrj1"
        Me.llblPrj1.Size = New System.Drawing.Size(182, 20)
        Me.llblPrj1.TabIndex = 0
        Me.llblPrj1.TabStop = True
        Me.llblPrj1.Text = "Project 1"
        '
        'lblPrjMod1
        '
        Me.lblPrjMod1.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblPrjMod1.Location = New System.Drawing.Point(0, 6)
        Me.lblPrjMod1.Name = "lblPrjMod1"
        Me.lblPrjMod1.Size = New System.Drawing.Size(182, 17)
        Me.lblPrjMod1.TabIndex = 1
        Me.lblPrjMod1.Visible = False
        '
        'Label1
        '
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label1.Location = New System.Drawing.Point(0, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(182, 6)
        Me.Label1.TabIndex = 10
        Me.Label1.Text = "Recent Projects"
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.DarkGray
        Me.Panel2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel2.Location = New System.Drawing.Point(0, 18)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(248, 352)
        Me.Panel2.TabIndex = 0
        '
        'Panel5
        '
        Me.Panel5.BackColor = System.Drawing.Color.DarkGray
        Me.Panel5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel5.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel5.Location = New System.Drawing.Point(182, 0)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(250, 352)
        Me.Panel5.TabIndex = 11
        '
        'Panel4
        '
        Me.Panel4.BackColor = System.Drawing.Color.DarkGray
        Me.Panel4.Controls.Add(Me.llblOpen)
        Me.Panel4.Controls.Add(Me.llblNew)
        Me.Panel4.Controls.Add(Me.llblExit)
        Me.Panel4.Controls.Add(Me.PictureBox1)
        Me.Panel4.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel4.Location = New System.Drawing.Point(0, 61)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(432, 104)
        Me.Panel4.TabIndex = 0
        '
        'PictureBox1
        '
        Me.PictureBox1.AccessibleDescription = ""
        Me.PictureBox1.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox1.BackgroundImage = CType(resources.GetObject("PictureBox1.BackgroundImage"), System.Drawing.Image)
        Me.PictureBox1.Dock = System.Windows.Forms.DockStyle.Top
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(0, 0)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(432, 104)
        Me.PictureBox1.TabIndex = 0
        Me.PictureBox1.TabStop = False
        '
        'llblOpen
        '
        Me.llblOpen.ActiveLinkColor = System.Drawing.Color.Blue
        Me.llblOpen.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.llblOpen.Image = CType(resources.GetObject("llblOpen.Image"), System.Drawing.Image)
        Me.llblOpen.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.llblOpen.Location = New System.Drawing.Point(6, 6)
        Me.llblOpen.Name = "llblOpen"
        Me.llblOpen.Size = New System.Drawing.Size(144, 86)
        Me.llblOpen.TabIndex = 0
        Me.llblOpen.Text = "Open"
        '
        'llblNew
        '
        Me.llblNew.ActiveLinkColor = System.Drawing.Color.Blue
        Me.llblNew.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.llblNew.Image = CType(resources.GetObject("llblNew.Image"), System.Drawing.Image)
        Me.llblNew.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.llblNew.Location = New System.Drawing.Point(168, 6)
        Me.llblNew.Name = "llblNew"
        Me.llblNew.Size = New System.Drawing.Size(112, 86)
        Me.llblNew.TabIndex = 0
        Me.llblNew.Text = "New"
        '
        'llblExit
        '
        Me.llblExit.ActiveLinkColor = System.Drawing.Color.Blue
        Me.llblExit.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.llblExit.Image = CType(resources.GetObject("llblExit.Image"), System.Drawing.Image)
        Me.llblExit.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.llblExit.Location = New System.Drawing.Point(302, 6)
        Me.llblExit.Name = "llblExit"
        Me.llblExit.Size = New System.Drawing.Size(120, 86)
        Me.llblExit.TabIndex = 0
        Me.llblExit.Text = "Exit"
        '
        'Panel3
        '
        Me.Panel3.BackColor = System.Drawing.Color.DarkGray
        Me.Panel3.Controls.Add(Me.lblHelp)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel3.Location = New System.Drawing.Point(0, 0)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(432, 61)
        Me.Panel3.TabIndex = 0
        '
        'lblHelp
        '
        Me.lblHelp.ActiveLinkColor = System.Drawing.Color.Blue
        Me.lblHelp.BackColor = System.Drawing.Color.Lavender
        Me.lblHelp.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblHelp.ForeColor = System.Drawing.Color.Blue
        Me.lblHelp.Location = New System.Drawing.Point(368, 0)
        Me.lblHelp.Name = "lblHelp"
        Me.lblHelp.Size = New System.Drawing.Size(64, 30)
        Me.lblHelp.TabIndex = 5
        Me.lblHelp.TabStop = True
        Me.lblHelp.Text = "Help"
        '
        'OpenFileDialog1
        '
        '
        'SaveFileDialog1
        '
        '
        'frmMain
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(432, 373)
        Me.Controls.Add(Me.GroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmMain"
        Me.Text = "Welcome to CORSIM Output Processor"
        Me.GroupBox1.ResumeLayout(False)
        Me.Panel6.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel4.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
