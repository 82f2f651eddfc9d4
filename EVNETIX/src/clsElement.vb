''' <summary>
''' Ordered collection of strQuad mesh panels. An element's ID is its 0-based position, as the
''' drawing code looks elements up by ID through Item.
''' </summary>
<Serializable()> Public Class clsElement
    Inherits CollectionBase
    Default Public Overridable Overloads Property Item(ByVal index As Integer) As strQuad
        Get
            Return CType(List.Item(index), strQuad)
        End Get
        Set(ByVal Value As strQuad)
            List.Item(index) = Value
        End Set
    End Property
    Public Overridable Overloads Function Add(ByVal value As strQuad) As Integer
        Return List.Add(value)
    End Function

    ''' <summary>Panel given by its four corner node numbers, in group 0.</summary>
    Public Function AddElm(ByVal P1 As String, ByVal P2 As String, ByVal P3 As String, ByVal P4 As String)
        Dim Elm As New strQuad
        Elm.ID = List.Count
        Elm.Pt1 = CInt(Val(P1))
        Elm.Pt2 = CInt(Val(P2))
        Elm.Pt3 = CInt(Val(P3))
        Elm.Pt4 = CInt(Val(P4))
        Elm.Properties = New Double(Project.Properties.Count - 1) {}
        List.Add(Elm)
        Return True
    End Function

    ''' <summary>Panel line "No Pt1 Pt2 Pt3 Pt4 IDGroup" followed by its properties, Words(6) on.</summary>
    Public Function AddElm(ByVal NumOfWords As Integer, ByVal Words() As String)
        AddElm(Words(1), Words(2), Words(3), Words(4))
        Dim Elm As strQuad = Item(List.Count - 1)
        If NumOfWords > 5 Then Elm.IDGroup = CInt(Val(Words(5)))
        Elm.Properties = New Double(Math.Max(NumOfWords - 7, -1)) {}
        For i As Integer = 6 To NumOfWords - 1
            Elm.Properties(i - 6) = Val(Words(i))
        Next
        Item(List.Count - 1) = Elm
        Return True
    End Function
End Class
