''' <summary>
''' Wraps a fixed-length array of doubles and offers element-wise arithmetic on it. Methods that
''' change this vector in place do nothing when a source vector has a different length. The shared
''' functions instead build a new vector and return Nothing when an argument is Nothing or the
''' lengths differ. All loops run over the whole array, so an empty vector passes straight through
''' them.
''' </summary>
Public Class Vector
	Private _Elements As Double()

	Public Sub New(ByVal NumberOfElements As Integer)
		' A count of 0 gives an empty array, for which Min returns Double.MaxValue and Max returns
		' Double.MinValue.
		ReDim _Elements(0 To NumberOfElements - 1)
	End Sub

	Default Public Property Element(ByVal i As Integer) As Double
		Get
			Return _Elements(i)
		End Get
		Set(value As Double)
			_Elements(i) = value
		End Set
	End Property

	Public ReadOnly Property HasOnlyProbabilities As Boolean
		Get
			Try
				' An empty vector yields True, because no element is checked and so none can fail.
				For i = 0 To _Elements.Length - 1
					If _Elements(i) < 0 OrElse _Elements(i) > 1 Then
						Return False
					End If
				Next
				Return True
			Catch e As Exception

			End Try
			Return False
		End Get
	End Property

	Public Sub Fill(ByVal Value As Double)
		For i = 0 To _Elements.Length - 1
			_Elements(i) = Value
		Next
	End Sub

	Public Sub FillDiff(v1 As Vector, v2 As Vector)
		If _Elements.Length = v1._Elements.Length Then
			If _Elements.Length = v2._Elements.Length Then
				For i = 0 To _Elements.Length - 1
					' The result is written only when both sources match this vector's length;
					' otherwise this vector keeps its old values.
					_Elements(i) = v1._Elements(i) - v2._Elements(i)
				Next
			End If
		End If
	End Sub

	Public Sub Fill(ByVal v2 As Vector)
		If _Elements.Length = v2._Elements.Length Then
			For i = 0 To _Elements.Length - 1
				_Elements(i) = v2._Elements(i)
			Next
		End If
	End Sub

	Public Sub Fill(f As System.Func(Of Integer, Double))
		For i = 0 To _Elements.Length - 1
			_Elements(i) = f.Invoke(i)
		Next
	End Sub

	Public Sub Add(f As System.Func(Of Integer, Double))
		For i = 0 To _Elements.Length - 1
			_Elements(i) += f.Invoke(i)
		Next
	End Sub

	Public Sub AddProbability(v2 As Vector, DefaultValue As Double)
		If v2 IsNot Nothing Then
			If _Elements.Length = v2._Elements.Length Then
				For i = 0 To _Elements.Length - 1
					Dim p = v2._Elements(i)
					' Entries of v2 outside 0..1 are replaced by DefaultValue before adding, e.g.
					' with DefaultValue 0, p = 1.3 adds 0 and p = 0.4 adds 0.4.
					_Elements(i) += If(p >= 0 AndAlso p <= 1, p, DefaultValue)
				Next
			End If
		End If
	End Sub

	Public Sub Add(v2 As Vector)
		If v2 IsNot Nothing Then
			If _Elements.Length = v2._Elements.Length Then
				For i = 0 To _Elements.Length - 1
					_Elements(i) += v2._Elements(i)
				Next
			End If
		End If
	End Sub

	Public Sub Add(v2 As Vector, lowerBound As Double)
		If v2 IsNot Nothing Then
			If _Elements.Length = v2._Elements.Length Then
				For i = 0 To _Elements.Length - 1
					' Only entries of v2 that are at least lowerBound are added, e.g. lowerBound 0
					' skips every negative entry.
					If v2._Elements(i) >= lowerBound Then
						_Elements(i) += v2._Elements(i)
					End If
				Next
			End If
		End If
	End Sub

	Public Shared Function Min(v1 As Vector, v2 As Vector) As Vector
		If v1 IsNot Nothing Then
			If v2 IsNot Nothing Then
				If v1._Elements.Length = v2._Elements.Length Then
					Dim Result As New Vector(v1._Elements.Length)
					For i = 0 To v1._Elements.Length - 1
						' The result takes the smaller of the two values at each index.
						Result._Elements(i) = If(v1._Elements(i) < v2._Elements(i), v1._Elements(i), v2._Elements(i))
					Next
					Return Result
				End If
			End If
		End If
		Return Nothing
	End Function

	Public Sub FillMaxValues(ByVal v As Vector, ByVal width As Double)
		If _Elements.Length = v._Elements.Length Then
			For i = 0 To _Elements.Length - 1
				' Each element becomes the largest value of v in the window from i to i+width-1,
				' cut off at the end of the array, e.g. v = (1,5,2,4) with width 2 gives
				' (5,5,4,4); a width of 0 or less leaves Double.MinValue.
				_Elements(i) = Vector.Max(v, i, CInt(width))
			Next
		End If
	End Sub

	Public Sub MulitplyValues(ByVal Factor As Double)
		For i = 0 To _Elements.Length - 1
			_Elements(i) = _Elements(i) * Factor
		Next
	End Sub

	Public Shared Function Max(ByVal v As Vector, ByVal startindex As Integer, ByVal width As Integer) As Double
		Dim rightBorder = startindex + width - 1
		' Clipping the right edge keeps windows near the end inside the array, so they simply
		' become shorter.
		If rightBorder >= v._Elements.Length Then
			rightBorder = v._Elements.Length - 1
		End If
		Dim Result As Double = Double.MinValue
		For i = startindex To rightBorder
			If v._Elements(i) > Result Then
				Result = v._Elements(i)
			End If
		Next
		Return Result
	End Function

	''' <summary>
	''' The element-wise sum; Nothing when either is Nothing or the lengths differ.
	''' </summary>
	Public Shared Function Addition(v1 As Vector, v2 As Vector) As Vector
		If v1 IsNot Nothing AndAlso v2 IsNot Nothing AndAlso v1._Elements.Length = v2._Elements.Length Then
			Dim Result As New Vector(v1._Elements.Length)
			For i = 0 To v1._Elements.Length - 1
				Result._Elements(i) = v1._Elements(i) + v2._Elements(i)
			Next
			Return Result
		End If
		Return Nothing
	End Function

	Public Shared Function Divide(v1 As Vector, v2 As Vector) As Vector
		If v1 IsNot Nothing Then
			If v2 IsNot Nothing Then
				If v1._Elements.Length = v2._Elements.Length Then
					Dim Result As New Vector(v1._Elements.Length)
					For i = 0 To v1._Elements.Length - 1
						' Each element is the smaller of v1(i) and half of v2(i), e.g. v1(i) = 3
						' and v2(i) = 4 gives 2.
						Result._Elements(i) = If(v1._Elements(i) < v2._Elements(i) / 2, v1._Elements(i), v2._Elements(i) / 2)
					Next
					Return Result
				End If
			End If
		End If
		Return Nothing
	End Function

	Public Function Min() As Double
		Dim Result As Double = Double.MaxValue
		For i = 0 To _Elements.Length - 1
			If _Elements(i) < Result Then
				Result = _Elements(i)
			End If
		Next
		Return Result
	End Function

	Public Function Max() As Double
		Dim Result As Double = Double.MinValue
		For i = 0 To _Elements.Length - 1
			If _Elements(i) > Result Then
				Result = _Elements(i)
			End If
		Next
		Return Result
	End Function

	Public Overrides Function ToString() As String
		Dim s As String = "("
		For i = 0 To _Elements.Length - 1
			' Each element takes five columns: longer texts are cut and shorter ones are
			' left-padded, e.g. 0.123456 becomes 0.123 and 1 becomes four spaces then 1.
			s &= TrimString(_Elements(i).ToString, 5) & " | "
		Next
		s &= ")"
		Return s
	End Function

	Private Function TrimString(ByVal Value As String, Optional ByVal TrimWidth As Integer = 20) As String
		Try
			If Value.Length > TrimWidth Then
				' Mid is 1-based, so this keeps the first TrimWidth characters.
				Return Mid(Value.ToString, 1, TrimWidth)
			Else
				Return Value.PadLeft(TrimWidth)
			End If
		Catch e As Exception

		End Try
		Return Value.ToString
	End Function

End Class
