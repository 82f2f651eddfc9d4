' Typed collection of clsProperty entries. Each entry has an ID, a description and a min and max
' value. RefreshActiveView reads the description and range by position to set the legend caption
' and scale.
Imports bvbcsgl.bvbFileIO
<Serializable()> Public Class clsProperties
    Inherits CollectionBase
    Public Overridable Overloads Function Add(ByVal value As clsProperty) As Integer
        List.Add(value)
    End Function
    ''' <summary>
    ''' Builds an entry from just an ID and a description. minValue and maxValue stay 0 and Belongs
    ''' stays Nothing until they are set later.
    ''' </summary>
    Public Overloads Function Add(ByVal ID As Integer, ByVal Description As String) As Integer
        Dim D As New clsProperty
        D.ID = ID
        D.Description = Description
        List.Add(D)
    End Function
    Default Public Overridable Overloads Property Item(ByVal index As Integer) As clsProperty
        Get
            Return CType(List.Item(index), clsProperty)
        End Get
        Set(ByVal Value As clsProperty)
            List.Item(index) = Value
        End Set
    End Property

End Class
<Serializable()> Public Class clsProperty
    Public ID As Integer
    Public Description As String
    Public minValue As Double
    Public maxValue As Double
    Public Belongs As String
End Class
