''' <summary>
''' Ordered collection of strPoint entries: section points of a hull file, or mesh nodes, where a
''' node with ID n is stored at position n - 1.
''' </summary>
<Serializable()> Public Class clsPoint
    Inherits CollectionBase
    Default Public Overridable Overloads Property Item(ByVal index As Integer) As strPoint
        Get
            Return CType(List.Item(index), strPoint)
        End Get
        Set(ByVal Value As strPoint)
            List.Item(index) = Value
        End Set
    End Property
    Public Overridable Overloads Function Add(ByVal value As strPoint) As Integer
        Return List.Add(value)
    End Function

    ''' <summary>Section point of a hull file: X is the station, kn goes to IDKN.</summary>
    Public Function AddPt(ByVal X As Double, ByVal Y As Double, ByVal Z As Double, ByVal kn As Integer)
        Dim Pt As New strPoint
        Pt.ID = List.Count + 1
        Pt.X = X
        Pt.Y = Y
        Pt.Z = Z
        Pt.IDKN = kn
        List.Add(Pt)
        Return True
    End Function

    ''' <summary>Mesh node given by its coordinates only; the ID is the running number.</summary>
    Public Function AddPt(ByVal X As String, ByVal Y As String, ByVal Z As String)
        Return AddPt((List.Count + 1).ToString, X, Y, Z)
    End Function

    ''' <summary>Mesh node given as "ID X Y Z".</summary>
    Public Function AddPt(ByVal ID As String, ByVal X As String, ByVal Y As String, ByVal Z As String)
        Dim Pt As New strPoint
        Pt.ID = CInt(Val(ID))
        Pt.X = Val(X)
        Pt.Y = Val(Y)
        Pt.Z = Val(Z)
        List.Add(Pt)
        Return True
    End Function

    ''' <summary>Mesh node "ID X Y Z" followed by its point properties, Words(4) on.</summary>
    Public Function AddPt(ByVal ID As String, ByVal X As String, ByVal Y As String, ByVal Z As String, ByVal NumOfWords As Integer, ByVal Words() As String)
        AddPt(ID, X, Y, Z)
        Dim Pt As strPoint = Item(List.Count - 1)
        Pt.Properties = New Double(NumOfWords - 5) {}
        For i As Integer = 4 To NumOfWords - 1
            Pt.Properties(i - 4) = Val(Words(i))
        Next
        Item(List.Count - 1) = Pt
        Return True
    End Function
End Class
