Option Strict Off
Option Explicit On 
Imports MiscClasses
Partial Public Class frmCorOutMain
    Inherits System.Windows.Forms.Form

    Friend WithEvents cmdAddFre As System.Windows.Forms.Button
    Friend WithEvents cmdRemoveFre As System.Windows.Forms.Button
    Friend WithEvents cmdAddAllFre As System.Windows.Forms.Button
    Friend WithEvents cmdRmvAllFre As System.Windows.Forms.Button
    ''' <summary>
    ''' Unlike most controls here, this page, tsdataview, lblNameUnit, lblDefn and frameDetails
    ''' are Public, so code outside this assembly can reach and change them.
    ''' </summary>
    Public WithEvents _tsdataview_TabPage0 As System.Windows.Forms.TabPage
    Public WithEvents tsdataview As System.Windows.Forms.TabControl
    Friend WithEvents prgBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents prgCaption As System.Windows.Forms.Label
    Public WithEvents lblNameUnit As System.Windows.Forms.Label
    Public WithEvents lblDefn As System.Windows.Forms.Label
    Public WithEvents frameDetails As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' ShowDialog on either file dialog returns a DialogResult, and FileName should be read
    ''' only when that result is OK; a cancelled dialog leaves the previous name in place.
    ''' </summary>
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuClose As System.Windows.Forms.MenuItem
    Friend WithEvents mnuExit As System.Windows.Forms.MenuItem
    Friend WithEvents mnuOpen As System.Windows.Forms.MenuItem
    Friend WithEvents mnuNew As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents showBtn As System.Windows.Forms.Button
    Friend WithEvents linkGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents linkLevel As System.Windows.Forms.NumericUpDown
    Friend WithEvents linkButton As System.Windows.Forms.Button
    Friend WithEvents linkBox As System.Windows.Forms.ListBox
    Friend WithEvents linkCheck As System.Windows.Forms.CheckBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents laneGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents laneLevel As System.Windows.Forms.NumericUpDown
    Friend WithEvents laneButton As System.Windows.Forms.Button
    Friend WithEvents laneBox As System.Windows.Forms.ListBox
    Friend WithEvents laneCheck As System.Windows.Forms.CheckBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents statButton As System.Windows.Forms.Button
    Friend WithEvents statCheck As System.Windows.Forms.CheckBox
    Friend WithEvents statBox As System.Windows.Forms.ListBox
    Friend WithEvents statLevel As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents dpCheck As System.Windows.Forms.CheckBox
    Friend WithEvents dpButton As System.Windows.Forms.Button
    ''' <summary>
    ''' dpBox is a ListView with two ColumnHeader fields, so each row is a ListViewItem whose
    ''' SubItems(0) is the item text and SubItems(1) fills the second column; oldLvItem holds a
    ''' reference of that same row type.
    ''' </summary>
    Friend WithEvents dpBox As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents dpLevel As System.Windows.Forms.NumericUpDown
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    ''' <summary>
    ''' A Splitter resizes the control docked just before it in the docking order, so
    ''' rearranging Panel1, Panel2, Panel3 or the splitters changes which pane the user drags.
    ''' </summary>
    Friend WithEvents Splitter1 As System.Windows.Forms.Splitter
    Friend WithEvents reportTab As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents coroutTree As System.Windows.Forms.TreeView
    Friend WithEvents frameTree As System.Windows.Forms.GroupBox
    Friend WithEvents Splitter2 As System.Windows.Forms.Splitter
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents ContextMenu4 As System.Windows.Forms.ContextMenu
    Friend WithEvents mnuItemAdd As System.Windows.Forms.MenuItem
    Friend WithEvents mnuItemRemove As System.Windows.Forms.MenuItem
    Friend WithEvents mnuItemRmvAll As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem12 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem15 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuReport As System.Windows.Forms.MenuItem
    Friend WithEvents mnuExport As System.Windows.Forms.MenuItem
    Friend WithEvents mnuTabDelText As System.Windows.Forms.MenuItem
    Friend WithEvents rptSheet1 As AxMSFlexGridLib.AxMSFlexGrid
    Friend WithEvents mnuXML As System.Windows.Forms.MenuItem
    Friend WithEvents mnuTemplateOpen As System.Windows.Forms.MenuItem

    ''' <summary>
    ''' Declared with the same wrapper type as rptSheet1 to rptSheet3, so this one variable can
    ''' refer to whichever grid is assigned to it; it is Nothing until then.
    ''' </summary>
    Dim mDataSheet As AxMSFlexGridLib.AxMSFlexGrid
    ''' <summary>
    ''' Dim at class level makes these fields Private to each form instance; the reference-typed
    ''' ones start as Nothing until code assigns them.
    ''' </summary>
    Dim oldItem As String
    Dim oldLvItem As System.Windows.Forms.ListViewItem
    Dim oldIntervalItem As IntervalInfo
    ''' <summary>
    ''' Shared fields hold a single value for the whole process, shared by every frmCorOutMain
    ''' instance rather than one per form; frmInitializing starts as False.
    ''' </summary>
    Private Shared frmDefinstance As frmCorOutMain
    Private Shared frmInitializing As Boolean
    ''' <summary>
    ''' Starts as False on each new instance because Boolean fields default to False.
    ''' </summary>
    Dim mNewFlag As Boolean

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' STAThread puts the entry thread in a single-threaded COM apartment, which Windows Forms
    ''' drag and drop, the clipboard, file dialogs and the ActiveX grids all need; without it
    ''' those features fail at run time.
    ''' </summary>
    <STAThread()> Public Shared Sub Main()

        ' Application.Run shows the new form and runs the message loop on this thread until
        ' that form closes, then returns, so Main and the process end together with the main
        ' window.
        System.Windows.Forms.Application.Run(New frmCorOutMain)
    End Sub
End Class 'frmCorOutMain
