''' <summary>
''' Holds objects in a fixed-size array, where _index is the last filled slot and -1 means empty.
''' Items are compared through their own late-bound isMatch and copied through their own clone, so
''' every stored object needs those members. add drops an item silently when the array is full.
''' remove, moveUp and moveDown keep the filled slots contiguous from 0 while reordering them.
''' </summary>
<Serializable()> _
Public Class ObjCollection
	Implements ICloneable
	Private _items As Object()
	Private _index As Integer

	''' <summary>
	''' maxNum is the capacity: 12 gives slots 0 to 11. The parameterless constructor makes one
	''' slot.
	''' </summary>
	Public Sub New(ByVal maxNum As Integer)
		ReDim _items(0 To maxNum - 1)
		_index = -1
	End Sub

	Public Sub New()
		_index = -1
		ReDim _items(0)
	End Sub

	Public Function capacity() As Integer
		Return _items.GetUpperBound(0) + 1
	End Function

	Public Function Clone() As Object Implements System.ICloneable.Clone
		Return MemberwiseClone()
	End Function

	''' <summary>
	''' The copy gets the same capacity, and each filled item is replaced by the result of its own
	''' clone call.
	''' </summary>
	Private Function MemberwiseClone() As Object
		Dim obj As New ObjCollection
		obj._index = _index
		ReDim obj._items(Me._items.GetUpperBound(0))
		For i As Integer = 0 To _index
			obj._items(i) = _items(i).clone()
		Next
		Return obj
	End Function

	Public Sub add(ByVal o As Object)
		If Not isFull() Then
			_index += 1
			_items(_index) = o
		End If
	End Sub

	''' <summary>
	''' Only the count is reset; old references stay in the array.
	''' </summary>
	Public Sub clear()
		_index = -1
	End Sub

	Public Function objExists(ByVal obj As Object) As Boolean
		If find(obj) Is Nothing Then
			Return False
		Else
			Return True
		End If
	End Function

	''' <summary>
	''' True when both hold the same count and each pair, taken in order, matches by isMatch.
	''' </summary>
	Public Function isMatch(ByVal o As ObjCollection) As Boolean
		If _index = o._index Then
			For i As Integer = 0 To _index
				If Not o._items(i).isMatch(_items(i)) Then
					Return False
				End If
			Next
			Return True
		End If
		Return False
	End Function

	''' <summary>
	''' Copies references, not clones, into this array, so other's count must fit this collection's
	''' capacity.
	''' </summary>
	Public Sub setEqual(ByVal other As ObjCollection)
		Me._index = other._index
		For i As Integer = 0 To Me._index
			_items(i) = other._items(i)
		Next
	End Sub

	''' <summary>
	''' isMatch is called on the argument here, while remove by object calls it on the stored item.
	''' </summary>
	Public Function find(ByVal o As Object) As Object
		For i As Integer = 0 To _index
			If o.isMatch(_items(i)) Then
				Return _items(i)
			End If
		Next
		Return Nothing
	End Function

	Public Function getObj(ByVal num As Integer) As Object
		If indexInRange(num) Then
			Return _items(num)
		Else
			Return Nothing
		End If
	End Function

	Public Function isFull() As Boolean
		If _index = _items.GetUpperBound(0) Then
			Return True
		Else
			Return False
		End If
	End Function

	Public Function isEmpty() As Boolean
		If _index = -1 Then
			Return True
		Else
			Return False
		End If
	End Function

	Public Function last() As Integer
		Return _index
	End Function

	Private Function indexInRange(ByVal num As Integer) As Boolean
		If num >= 0 And num <= _index Then
			Return True
		Else
			Return False
		End If
	End Function

	''' <summary>
	''' Swaps with the previous slot; slot 0 and out-of-range numbers are ignored.
	''' </summary>
	Public Sub moveUp(ByVal num As Integer)
		If indexInRange(num) And num > 0 Then
			Dim obj As Object = _items(num)
			_items(num) = _items(num - 1)
			_items(num - 1) = obj
		End If
	End Sub

	''' <summary>
	''' Shifts later items left by one: removing 1 from [a, b, c] gives [a, c], with _index 1.
	''' </summary>
	Public Sub remove(ByVal num As Integer)
		If indexInRange(num) Then
			For i As Integer = num To _index - 1
				_items(i) = _items(i + 1)
			Next
			_index -= 1
		End If
	End Sub

	''' <summary>
	''' Only the first matching item is removed.
	''' </summary>
	Public Sub remove(ByVal o As Object)
		For i As Integer = 0 To _index
			If _items(i).isMatch(o) Then
				remove(i)
				Exit Sub
			End If
		Next
	End Sub

	Public Sub moveDown(ByVal num As Integer)
		If indexInRange(num) And num < _index Then
			Dim obj As Object = _items(num)
			_items(num) = _items(num + 1)
			_items(num + 1) = obj
		End If
	End Sub

	Public Sub Sort()
		' Only the filled slots are sorted; the slots past _index may still hold old references.
		' Array.Sort puts Nothing before items, so a Nothing item lands at the front. The loop
		' shifts the filled slots back to start at 0.
		System.Array.Sort(_items, 0, _index + 1)
		If _items(0) Is Nothing Then
			Dim last = -1
			For i As Integer = 0 To _index
				If _items(i) IsNot Nothing Then
					last += 1
					_items(last) = _items(i)
					_items(i) = Nothing
				End If
			Next
		End If
	End Sub
End Class
