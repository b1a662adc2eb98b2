Option Strict Off
Option Explicit On 
Imports VB = Microsoft.VisualBasic
Partial Public Class frmCorOutMain
	Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
	''' <summary>
	''' Registers the default instance before building the controls, but only when none exists yet.
	''' Inside the DefInstance getter, frmInitializing is True, so the new form always takes the
	''' slot. Otherwise only the assembly's start-up form class claims it, so a plain New of another
	''' form leaves the slot alone.
	''' </summary>
	Public Sub New()
		MyBase.New()

		If frmDefinstance Is Nothing Then
			If frmInitializing Then
				frmDefinstance = Me
			Else
				' Any exception here leaves the default instance unset and lets construction go
				' on. One example is an assembly with no entry point, where EntryPoint is Nothing.
				Try 
					'For the start-up form, the first instance created is the default instance.
					If System.Reflection.Assembly.GetExecutingAssembly.EntryPoint.DeclaringType Is Me.GetType Then
						frmDefinstance = Me
					End If
				Catch
				End Try
			End If
		End If

		'This call is required by the Windows Form Designer.
		InitializeComponent()
		' This runs after InitializeComponent, which creates the form's controls, so rptSheet1 is
		' not Nothing yet. Until someone assigns dataSheet, it returns this form's own report
		' grid.
		mDataSheet = rptSheet1
	End Sub
	'Form overrides dispose to clean up the component list.
	Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		' Disposing is True only when called from Dispose, not from the finalizer. Only then is it
		' valid to release the managed component container. The base call always runs so the
		' window handle is freed in both paths.
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub

#End Region

    '------------------------------------------------------------------------------------
    '   Windows Form Designer Support Procedures
    '------------------------------------------------------------------------------------
    Public Shared Property DefInstance() As frmCorOutMain
        Set(ByVal Value As frmCorOutMain)
            ' Assigning Nothing makes the next Get build a fresh form. Assigning another instance
            ' redirects every DefInstance caller to that form.
            frmDefinstance = Value
        End Set
        Get
            ' The form is rebuilt both when it was never created and after it has been closed and
            ' disposed. For example, if the user closes the window and code then reads
            ' DefInstance, a new form appears with default control values. It does not raise
            ' ObjectDisposedException.
            If frmDefinstance Is Nothing OrElse frmDefinstance.IsDisposed Then
                ' The flag is True only while the constructor runs, which tells New to store
                ' itself as the default instance. It is reset right after so later constructions
                ' do not take the slot.
                frmInitializing = True
                frmDefinstance = New frmCorOutMain()
                frmInitializing = False
            End If
            DefInstance = frmDefinstance
        End Get
    End Property
    ''' <summary>
    ''' Only stores and returns mNewFlag, with no side effects on the form.
    ''' </summary>
    Public Property NewFlag() As Boolean
        Set(ByVal value As Boolean)
            mNewFlag = value
        End Set
        Get
            Return mNewFlag
        End Get
    End Property
    ''
    '' data report spreadsheet
    Public Property dataSheet() As AxMSFlexGridLib.AxMSFlexGrid
        Set(ByVal Value As AxMSFlexGridLib.AxMSFlexGrid)
            ' Lets callers point the report at a different grid. Code that reads dataSheet
            ' afterwards works on that grid instead of rptSheet1.
            mDataSheet = Value
        End Set
        Get
            dataSheet = mDataSheet
        End Get
    End Property

End Class
