' Keeps a named profile as two segment lists, active and removed, each holding up to 12
' SegmentInfo entries. The defaults leave Local Update and Current Radar in the removed list.
' addEverything puts all eleven segments in the active list. Profiles compare, match and sort by
' name alone. Clone copies both lists through ObjCollection.Clone.
Imports System.ComponentModel
<Serializable()> Public Class Profile
	Implements ICloneable, IComparable

	Private _segments As ObjCollection
	Private _removedSegments As ObjCollection
	Private _name As String

	Public Sub New()
		_segments = New ObjCollection(12)
		_removedSegments = New ObjCollection(12)
	End Sub

	Public Sub New(ByVal name As String)
		Me.New()
		_name = name
	End Sub

	Public Sub populateDefaultSegments()
		_removedSegments.add(New SegmentInfo("Local Update", "LU", 10000))
		_removedSegments.add(New SegmentInfo("Current Radar", "CR", 10000))

		_segments.add(New SegmentInfo("Current Conditions", "CC", 12000))
		_segments.add(New SegmentInfo("Latest Observations", "LO", 13000))
		_segments.add(New SegmentInfo("Regional Observations", "RO", 10000))
		_segments.add(New SegmentInfo("36 Hour Forecast", "36", 10666))
		_segments.add(New SegmentInfo("Extended Forecast", "EF", 13001))
		_segments.add(New SegmentInfo("Almanac", "AL", 13000))
		_segments.add(New SegmentInfo("Travel Cities Forecast", "TF", 48000))
		_segments.add(New SegmentInfo("Regional Forecast", "RF", 24001))
		_segments.add(New SegmentInfo("Local Radar", "LR", 15000))
	End Sub

	''' <summary>
	''' After populateDefaultSegments the list already holds 9 entries, so only 3 of these 11 fit;
	''' the rest are dropped silently.
	''' </summary>
	Public Sub addEverything()
		_segments.add(New SegmentInfo("Local Update", "LU", 10000))
		_segments.add(New SegmentInfo("Current Radar", "CR", 10000))
		_segments.add(New SegmentInfo("Current Conditions", "CC", 12000))
		_segments.add(New SegmentInfo("Latest Observations", "LO", 13000))
		_segments.add(New SegmentInfo("Regional Observations", "RO", 10000))
		_segments.add(New SegmentInfo("36 Hour Forecast", "36", 10666))
		_segments.add(New SegmentInfo("Extended Forecast", "EF", 13001))
		_segments.add(New SegmentInfo("Almanac", "AL", 13000))
		_segments.add(New SegmentInfo("Travel Cities Forecast", "TF", 48000))
		_segments.add(New SegmentInfo("Regional Forecast", "RF", 24001))
		_segments.add(New SegmentInfo("Local Radar", "LR", 15000))
	End Sub

	''' <summary>
	''' Only the names are compared; the segments are ignored.
	''' </summary>
	Public Function Equals(ByRef other As Profile) As Boolean
		Return _name = other._name
	End Function

	Public Function isMatch(ByRef other As Profile) As Object
		Return Equals(other)
	End Function

	''' <summary>
	''' Segment lists are copied by reference, not by clone.
	''' </summary>
	Public Sub setEqual(ByVal other As Profile)
		Me.Name = other.Name
		_segments.setEqual(other._segments)
		_removedSegments.setEqual(other._removedSegments)
	End Sub

	Public Function Clone() As Object Implements System.ICloneable.Clone
		Return MemberwiseClone()
	End Function

	Public Function CompareTo(ByVal obj As Object) As Integer Implements System.IComparable.CompareTo
		' obj must be a Profile, or DirectCast throws.
		Return _name.CompareTo(DirectCast(obj, Profile)._name)
	End Function

	Private Function MemberwiseClone() As Object
		Dim obj As New Profile(_name)
		obj._removedSegments = _removedSegments.Clone()
		obj._segments = _segments.Clone()
		Return obj
	End Function

	Public ReadOnly Property Segments() As ObjCollection
		Get
			Return _segments
		End Get
	End Property

	Public ReadOnly Property RemovedSegments() As ObjCollection
		Get
			Return _removedSegments
		End Get
	End Property

	Public Property Name() As String
		Get
			Return _name
		End Get
		Set(ByVal Value As String)
			_name = Value
		End Set
	End Property

	''' <summary>
	''' A "36" segment counts three times. The default list totals 12000 + 13000 + 10000 + 3 × 10666
	''' + 13001 + 13000 + 48000 + 24001 + 15000 = 180000.
	''' </summary>
	Public Function totalDuration() As Integer
		Dim sum As Integer = 0
		For i As Integer = 0 To _segments.last
			Dim seg As SegmentInfo = _segments.getObj(i)
			If seg.key = "36" Then
				sum += seg.duration * 3
			Else
				sum += seg.duration
			End If
		Next
		Return sum
	End Function
End Class
