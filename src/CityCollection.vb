''' <summary>
''' Wraps an ObjCollection of CityClass objects and forwards most calls to it, casting results back
''' to CityClass where needed. Cloning goes through ObjCollection.Clone. toCityD builds a matching
''' collection of CityD records in the same order.
''' </summary>
<Serializable()> Public Class CityCollection : Implements ICloneable
    Private _cities As ObjCollection

    Sub New()
        _cities = New ObjCollection()
    End Sub

    Sub New(ByVal maxNum As Integer)
        _cities = New ObjCollection(maxNum)
    End Sub

    Public Function isMatch(ByRef cityList As CityCollection) As Boolean
        Return _cities.isMatch(cityList._cities)
    End Function

    Public Function Clone() As Object Implements System.ICloneable.Clone
        Return MemberwiseClone()
    End Function

    Private Function MemberwiseClone() As Object
        Dim other As New CityCollection()
        other._cities = CType(_cities.Clone(), ObjCollection)
        Return other
    End Function

    Public Sub setEqual(ByRef other As CityCollection)
        _cities.setEqual(other._cities)
    End Sub

    Sub addCity(ByVal city As CityClass)
        _cities.add(city)
    End Sub

    ''' <summary>
    ''' Returns whatever find gives, untyped; the overload below casts it.
    ''' </summary>
    Function findCity(ByVal city As CityClass)
        Return _cities.find(city)
    End Function

    'overload find for simplicity
    Function findCity(ByVal cityName As String, ByVal cityState As String) As CityClass
        ' The probe holds only a name and a state, and the result of the search is cast to
        ' CityClass.
        Dim city As New CityClass
        city.Name = cityName
        city.State = cityState

        Return CType(findCity(city), CityClass)

    End Function

    Function isFull() As Boolean
        Return _cities.isFull()
    End Function

    Function isEmpty() As Boolean
        Return _cities.isEmpty()
    End Function

    Function getCity(ByVal num As Integer) As CityClass
        Return CType(_cities.getObj(num), CityClass)
    End Function

    Function cityExists(ByVal city As CityClass) As Boolean
        Return _cities.objExists(city)
    End Function

    Function last() As Integer
        Return _cities.last()
    End Function

    Sub removeCity(ByVal city As CityClass)
        _cities.remove(city)
    End Sub

    Function toCityD() As ObjCollection
        ' The new list gets the same capacity and one CityD per city, from index 0 to last, in
        ' order.
        Dim list As New ObjCollection(_cities.capacity())
        Dim ctr As Integer
        For ctr = 0 To _cities.last()
            list.add(getCity(ctr).toCityD())
        Next
        Return list
    End Function


    Sub removeCity(ByVal num As Integer)
        _cities.remove(num)
    End Sub

    Sub moveUp(ByVal num As Integer)
        _cities.moveUp(num)
    End Sub

    Sub moveDown(ByVal num As Integer)
        _cities.moveDown(num)
    End Sub

    Sub Sort()
        _cities.Sort()
    End Sub


End Class
