<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmViewDetails
	Inherits System.Windows.Forms.Form

	Friend WithEvents lblDef As System.Windows.Forms.Label
	Friend WithEvents lblNameUnit As System.Windows.Forms.Label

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

	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.  
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> _
	Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmViewDetails))
        Me.lblNameUnit = New System.Windows.Forms.Label
        Me.lblDef = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'lblNameUnit
        '
        Me.lblNameUnit.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblNameUnit.Location = New System.Drawing.Point(8, 8)
        Me.lblNameUnit.Name = "lblNameUnit"
        Me.lblNameUnit.Size = New System.Drawing.Size(192, 48)
        Me.lblNameUnit.TabIndex = 0
        Me.lblNameUnit.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblDef
        '
        Me.lblDef.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblDef.Location = New System.Drawing.Point(8, 72)
        Me.lblDef.Name = "lblDef"
        Me.lblDef.Size = New System.Drawing.Size(192, 104)
        Me.lblDef.TabIndex = 1
        Me.lblDef.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'frmViewDetails
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(208, 182)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.lblDef, Me.lblNameUnit})
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimizeBox = False
        Me.Name = "frmViewDetails"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Data Point Details"
        Me.TopMost = True
        Me.ResumeLayout(False)

    End Sub
End Class
