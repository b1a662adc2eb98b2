Public Class frmViewData
	Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

	''' <summary>
	''' Shared default form; the setter may replace it or set it to Nothing, which the getter then
	''' rebuilds.
	''' </summary>
	Private Shared frmDefinstance As frmViewData
	Private Shared frmInitializing As Boolean

	Public Shared Property DefInstance() As frmViewData
		Get
			' Rebuild when none exists or the last one was closed and disposed.
			If frmDefinstance Is Nothing OrElse frmDefinstance.IsDisposed Then
				frmInitializing = True
				frmDefinstance = New frmViewData
				frmInitializing = False
			End If
			Return frmDefinstance
		End Get
		Set(ByVal Value As frmViewData)
			frmDefinstance = Value
		End Set
	End Property

	Public Sub New()
		MyBase.New()
		If frmDefinstance Is Nothing Then
			' Set only inside the DefInstance getter, so that construction registers itself as the
			' default.
			If frmInitializing Then
				frmDefinstance = Me
			Else
				' If the entry point lookup throws, the default stays unset and construction still
				' goes on.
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

	End Sub

#End Region

End Class
