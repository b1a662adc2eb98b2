Public Class frmViewDetails
	Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

	Private Shared mDefInstance As frmViewDetails
	''' <summary>
	''' True only while the DefInstance getter runs New, so the constructor registers that instance
	''' as the default.
	''' </summary>
	Private Shared mInitial As Boolean

	Public Shared Property DefInstance() As frmViewDetails
		Get
			' A closed form is disposed, so reading DefInstance after the user closes the window
			' builds a fresh form.
			If mDefInstance Is Nothing OrElse mDefInstance.IsDisposed Then
				mInitial = True
				mDefInstance = New frmViewDetails
				mInitial = False
			End If
			Return mDefInstance
		End Get
		Set(ByVal Value As frmViewDetails)
			mDefInstance = Value
		End Set
	End Property

	Public Sub New()
		MyBase.New()
		' Only an instance built while no default exists can become the default; any later
		' instance stays independent.
		If mDefInstance Is Nothing Then
			If mInitial Then
				mDefInstance = Me
			Else
				Try
					'For the start-up form, the first instance created is the default instance.
					If System.Reflection.Assembly.GetExecutingAssembly.EntryPoint.DeclaringType Is Me.GetType Then
						mDefInstance = Me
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
