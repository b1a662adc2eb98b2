Option Strict Off
Option Explicit On
Friend Module MiscClasses

	''' <summary>
	''' The three fields are set only in New and are exposed through read-only properties, so an
	''' entry does not change after it is built.
	''' </summary>
	Public Class IntervalInfo
		'Class to keep track of combo list
		Dim mIDescription As String 'interval discription
		Dim mIVal As Integer 'interval code
		Dim mType As Boolean 'object type true =activity
		Public Sub New(ByVal iDes As String, ByVal iVal As Integer, ByVal itype As Boolean)
			mIDescription = iDes
			mIVal = iVal
			mType = itype
		End Sub
		Public ReadOnly Property IntervalDes() As String
			Get
				IntervalDes = mIDescription
			End Get
		End Property
		Public ReadOnly Property Value() As Integer
			Get
				Value = mIVal
			End Get
		End Property
		Public ReadOnly Property Type() As Boolean
			Get
				Type = mType
			End Get
		End Property
		Public Overrides Function ToString() As String
			' Joins the code and the flag with a literal backslash, because Visual Basic strings
			' have no escape sequences. Code 5 with flag True gives "5\True".
			Return mIVal.ToString & "\" & mType.ToString
		End Function
	End Class


End Module
