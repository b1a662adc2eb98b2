' Shows a list of candidate items and copies the ones the user picks into one of four lists on the
' frmCorOutMain default instance: statBox, intervalBox, laneBox or linkBox. The text of
' frmCorOutMain's mnuItemAdd decides which list is the target, so the main form must set that
' caption before this list is used. The user picks by double-click, by Enter, or through this
' form's own mnuItemAdd for a multiple selection. Every path skips an item whose display text is
' already in the target. Closing the form empties or unbinds ListBox1.
Option Strict Off
Option Explicit On
Public Class frmList
    ''' <summary>
    ''' The first live instance becomes the shared default, either when DefInstance is building it
    ''' or when this class is the startup form.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        If mDefinstance Is Nothing Then
            ' mInitial is True only while the DefInstance getter runs its own New, so that
            ' instance is adopted without the reflection check.
            If mInitial Then
                mDefinstance = Me
            Else
                ' EntryPoint can be Nothing when there is no managed entry point; any failure here
                ' is swallowed and the instance simply stays non-default.
                Try
                    'For the start-up form, the first instance created is the default instance.
                    If System.Reflection.Assembly.GetExecutingAssembly.EntryPoint.DeclaringType Is Me.GetType Then
                        mDefinstance = Me
                    End If
                Catch
                End Try
            End If
        End If
        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Creates the shared instance on first use and replaces it once the old one is disposed, so
    ''' callers never get a closed form back; the setter lets outside code swap or clear it.
    ''' </summary>
    Public Shared Property DefInstance() As frmList
        Get
            If mDefinstance Is Nothing OrElse mDefinstance.IsDisposed Then
                ' Raised around the construction so the constructor knows to adopt this new
                ' instance as the default.
                mInitial = True
                mDefinstance = New frmList()
                mInitial = False
            End If
            DefInstance = mDefinstance
        End Get
        Set(ByVal Value As frmList)
            mDefinstance = Value
        End Set
    End Property
    Private Shared mDefinstance As frmList
    Private Shared mInitial As Boolean

    ''' <summary>
    ''' Adds the single selected item to whichever main-form list the main menu caption names;
    ''' nothing happens when there is no selection or the caption is unknown.
    ''' </summary>
    Private Sub ListBox1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListBox1.DoubleClick
        Dim intvals As ArrayList

        Select Case frmCorOutMain.DefInstance.mnuItemAdd.Text
            Case "Add Statistic"
                If Me.ListBox1.SelectedItems.Count > 0 Then
                    ' FindStringExact matches the whole display text and ignores case, so picking
                    ' "Delay" when "delay" is already listed adds nothing.
                    Select Case frmCorOutMain.DefInstance.statBox.FindStringExact(CStr(Me.ListBox1.SelectedItem))
                        Case ListBox.NoMatches
                            frmCorOutMain.DefInstance.statBox.Items.Add(Me.ListBox1.SelectedItem)
                        Case Else
                    End Select
                End If

            Case "Add Interval"
                If Me.ListBox1.SelectedItems.Count > 0 Then
                    ' intervalBox is bound rather than filled through Items, so its DataSource
                    ' must already be an ArrayList of IntervalInfo. A clone is extended and
                    ' reassigned, which leaves the previously bound list unchanged.
                    intvals = CType(CType(frmCorOutMain.DefInstance.intervalBox.DataSource, ArrayList).Clone, ArrayList)
                    ' The selected item must be an IntervalInfo, and duplicates are judged by
                    ' IntervalDes, the same text the box displays.
                    Select Case frmCorOutMain.DefInstance.intervalBox.FindStringExact(CType(Me.ListBox1.SelectedItem, MiscClasses.IntervalInfo).IntervalDes)
                        Case ListBox.NoMatches
                            intvals.Add(CType(Me.ListBox1.SelectedItem, MiscClasses.IntervalInfo))
                            frmCorOutMain.DefInstance.intervalBox.DataSource = intvals
                            ' Display and value members are set again after each rebinding so the
                            ' box keeps showing IntervalDes and returning Value.
                            frmCorOutMain.DefInstance.intervalBox.DisplayMember = "IntervalDes"
                            frmCorOutMain.DefInstance.intervalBox.ValueMember = "Value"
                        Case Else
                    End Select
                End If

            ' Lanes and movements share laneBox, and links and sections share linkBox; only the
            ' caption differs between each pair.
            Case "Add Lane", "Add Movement"
                If Me.ListBox1.SelectedItems.Count > 0 Then
                    Select Case frmCorOutMain.DefInstance.laneBox.FindStringExact(CStr(Me.ListBox1.SelectedItem))
                        Case ListBox.NoMatches
                            frmCorOutMain.DefInstance.laneBox.Items.Add(Me.ListBox1.SelectedItem)
                        Case Else
                    End Select
                End If

            Case "Add Links", "Add Sections"
                If Me.ListBox1.SelectedItems.Count > 0 Then
                    Select Case frmCorOutMain.DefInstance.linkBox.FindStringExact(CStr(Me.ListBox1.SelectedItem))
                        Case ListBox.NoMatches
                            frmCorOutMain.DefInstance.linkBox.Items.Add(Me.ListBox1.SelectedItem)
                        Case Else
                    End Select
                End If
        End Select
    End Sub

    Private Sub ListBox1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ListBox1.KeyDown
        Dim intvals As System.Collections.ArrayList
        ' Enter repeats the double-click behaviour from the keyboard; other keys are ignored.
        If e.KeyCode = Keys.Enter Then
            Select Case frmCorOutMain.DefInstance.mnuItemAdd.Text
                Case "Add Statistic"
                    If Me.ListBox1.SelectedItems.Count > 0 Then
                        Select Case frmCorOutMain.DefInstance.statBox.FindStringExact(CStr(Me.ListBox1.SelectedItem))
                            Case ListBox.NoMatches
                                frmCorOutMain.DefInstance.statBox.Items.Add(Me.ListBox1.SelectedItem)
                            Case Else
                        End Select
                    End If

                Case "Add Interval"
                    If Me.ListBox1.SelectedItems.Count > 0 Then
                        intvals = CType(CType(frmCorOutMain.DefInstance.intervalBox.DataSource, ArrayList).Clone, ArrayList)
                        Select Case frmCorOutMain.DefInstance.intervalBox.FindStringExact(CType(Me.ListBox1.SelectedItem, MiscClasses.IntervalInfo).IntervalDes)
                            Case ListBox.NoMatches
                                intvals.Add(CType(Me.ListBox1.SelectedItem, MiscClasses.IntervalInfo))
                                frmCorOutMain.DefInstance.intervalBox.DataSource = intvals
                                frmCorOutMain.DefInstance.intervalBox.DisplayMember = "IntervalDes"
                                frmCorOutMain.DefInstance.intervalBox.ValueMember = "Value"
                            Case Else
                        End Select
                    End If

                Case "Add Lane", "Add Movement"
                    If Me.ListBox1.SelectedItems.Count > 0 Then
                        Select Case frmCorOutMain.DefInstance.laneBox.FindStringExact(CStr(Me.ListBox1.SelectedItem))
                            Case ListBox.NoMatches
                                frmCorOutMain.DefInstance.laneBox.Items.Add(Me.ListBox1.SelectedItem)
                            Case Else
                        End Select
                    End If

                Case "Add Links", "Add Sections"
                    If Me.ListBox1.SelectedItems.Count > 0 Then
                        Select Case frmCorOutMain.DefInstance.linkBox.FindStringExact(CStr(Me.ListBox1.SelectedItem))
                            Case ListBox.NoMatches
                                frmCorOutMain.DefInstance.linkBox.Items.Add(Me.ListBox1.SelectedItem)
                            Case Else
                        End Select
                    End If
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Adds every selected item, not just the focused one, using the same target choice and
    ''' duplicate rule as a double-click.
    ''' </summary>
    Private Sub mnuItemAdd_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuItemAdd.Click
        Dim mycounter As Integer
        Dim interval As MiscClasses.IntervalInfo
        Dim inthold As ArrayList

        Select Case frmCorOutMain.DefInstance.mnuItemAdd.Text
            Case "Add Statistic"
                ' Walks every index and tests GetSelected, so with items 0, 2 and 5 selected, only
                ' those three are checked against statBox, in list order.
                For mycounter = 0 To Me.ListBox1.Items.Count - 1
                    If Me.ListBox1.GetSelected(mycounter) = True Then
                        Select Case frmCorOutMain.DefInstance.statBox.FindStringExact(CStr(Me.ListBox1.Items(mycounter)))
                            Case ListBox.NoMatches
                                frmCorOutMain.DefInstance.statBox.Items.Add(Me.ListBox1.Items(mycounter))
                            Case Else
                        End Select
                    End If
                Next mycounter

            Case "Add Interval"
                ' The clone is taken once, new intervals are appended to it, and the box is
                ' rebound a single time after the loop; with no selection the same contents are
                ' rebound.
                inthold = CType(CType(frmCorOutMain.DefInstance.intervalBox.DataSource, ArrayList).Clone, ArrayList)
                ' The loop variable's type casts each selected item to IntervalInfo, so every
                ' entry in ListBox1 must be of that type when this caption is active.
                For Each interval In Me.ListBox1.SelectedItems
                    Select Case frmCorOutMain.DefInstance.intervalBox.FindStringExact(interval.IntervalDes)
                        Case ListBox.NoMatches
                            inthold.Add(interval)
                        Case Else
                    End Select
                Next
                frmCorOutMain.DefInstance.intervalBox.DataSource = inthold
                frmCorOutMain.DefInstance.intervalBox.DisplayMember = "IntervalDes"
                frmCorOutMain.DefInstance.intervalBox.ValueMember = "Value"

            ' Same index walk as the statistic case, aimed at laneBox.
            Case "Add Lane", "Add Movement"
                For mycounter = 0 To Me.ListBox1.Items.Count - 1
                    If Me.ListBox1.GetSelected(mycounter) = True Then
                        Select Case frmCorOutMain.DefInstance.laneBox.FindStringExact(CStr(Me.ListBox1.Items(mycounter)))
                            Case ListBox.NoMatches
                                frmCorOutMain.DefInstance.laneBox.Items.Add(Me.ListBox1.Items(mycounter))
                            Case Else
                        End Select
                    End If
                Next mycounter

            ' Same index walk again, aimed at linkBox.
            Case "Add Links", "Add Sections"
                For mycounter = 0 To Me.ListBox1.Items.Count - 1
                    If Me.ListBox1.GetSelected(mycounter) = True Then
                        Select Case frmCorOutMain.DefInstance.linkBox.FindStringExact(CStr(Me.ListBox1.Items(mycounter)))
                            Case ListBox.NoMatches
                                frmCorOutMain.DefInstance.linkBox.Items.Add(Me.ListBox1.Items(mycounter))
                            Case Else
                        End Select
                    End If
                Next mycounter
        End Select
    End Sub

    ''' <summary>
    ''' On a right-button press the add command is enabled only when something is selected, so it is
    ''' greyed out for an empty selection.
    ''' </summary>
    Private Sub ListBox1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ListBox1.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Right Then
            If Me.ListBox1.SelectedItems.Count > 0 Then
                Me.mnuItemAdd.Enabled = True
            Else
                Me.mnuItemAdd.Enabled = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' Leaves ListBox1 empty when the form closes.
    ''' </summary>
    Private Sub frmList_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        ' Items.Clear is allowed only on an unbound list, because editing Items while DataSource
        ' is set raises an error; a bound list is emptied by dropping its DataSource instead.
        If Me.ListBox1.DataSource Is Nothing Then
            Me.ListBox1.Items.Clear()
        Else
            Me.ListBox1.DataSource = Nothing
        End If
    End Sub
End Class
