' Supplies a fixed skin name to DevExpress through ISkinProvider, and declares enums for report
' element scopes and for whether a color applies to the back or the front.
Imports DevExpress.Skins

Public Class SkinProvider
	Implements ISkinProvider

	Private _SkinName As String = String.Empty

	Public Sub New(ByVal SkinName As String)
		' Set only here, so the read-only SkinName property always returns the constructor's
		' value.
		_SkinName = SkinName
	End Sub

	Public ReadOnly Property SkinName() As String Implements DevExpress.Skins.ISkinProvider.SkinName
		Get
			Return _SkinName
		End Get
	End Property
End Class

   Public Enum ElementType
       WholeReport = 0
       Report = 1
       Page = 2
       Details = 3
       Group1 = 4
       Group2 = 5
       Group3 = 6
       Group4 = 7
       Group5 = 8
       Group6 = 9
       Group7 = 10
   End Enum

   Public Enum ColorLocation
       Back = 0
       Front = 1
   End Enum
