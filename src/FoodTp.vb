''' <summary>
''' Identity and sort order rest on FoodId only; Title, GroupId and StWeight are ignored.
''' </summary>
Public Class FoodTp
    Implements IEquatable(Of FoodTp), IComparable(Of FoodTp)

    Public Property Title() As String
    Public Property GroupId() As Integer
    Public Property FoodId() As Integer

    Public Property StWeight() As Integer


    ''' <summary>
    ''' Any FoodTp argument is passed on to the typed overload, so both Equals paths give the same
    ''' answer; Nothing or another type returns False.
    ''' </summary>
    Public Overrides Function Equals(obj As Object) As Boolean

        If obj Is Nothing Then Return False

        Dim p As FoodTp = TryCast(obj, FoodTp)

        If p Is Nothing Then Return False

        Return Equals(p)

    End Function

    ''' <summary>
    ''' This uses String.CompareTo, which is culture-sensitive, and reads no instance state; a
    ''' Nothing name1 throws.
    ''' </summary>
    Public Function SortByTitleAscending(name1 As String, name2 As String) As Integer

        Return name1.CompareTo(name2)

    End Function



    Public Function CompareTo(other As FoodTp) As Integer Implements IComparable(Of FoodTp).CompareTo

        ' Nothing sorts before every instance.
        If (other Is Nothing) Then Return 1

        Return Me.FoodId.CompareTo(other.FoodId)
    End Function

    Public Overrides Function GetHashCode() As Integer
        ' Equal FoodIds give equal hashes, matching Equals.
        Return FoodId
    End Function

    Public Overloads Function Equals(other As FoodTp) As Boolean _
        Implements IEquatable(Of FoodTp).Equals

        If other Is Nothing Then Return False

        Return Me.FoodId.Equals(other.FoodId)
    End Function

End Class
