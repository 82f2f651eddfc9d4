' Keeps a list of output-file records, each a name plus a saved set of quad elements. SetElements
' stores the current Project.Elements under the record with a given file name. GetElements loads a
' record's set back into Project.Elements, replacing what was there. Together they let each output
' file keep its own element set while Project.Elements holds the set now in use.
Imports bvbcsgl.bvbFileIO
Imports bvbcsgl.bvbMath
Imports EVNETIX.modDrawings, EVNETIX.modStrings

<Serializable()> Public Class clsSMOutput
    Inherits CollectionBase

    ' Name ============================================================================================================
    ''' <summary>Returns a strSMOutput</summary>
    Public Function SMOutputFile(ByVal ListID As Integer)
        Return List.Item(ListID)
    End Function

    ' Name ============================================================================================================
    ''' <summary>Add a Seakeeper 10.5.6 Quadpressure, PShell output names (*.out), to the outputfiles collection</summary>
    ''' <param name="Name">Name of the output file</param>
    Public Function AddSMOutputFile(ByVal Name As String)
        ' Names are not checked for duplicates. SetElements fills only the first record whose name
        ' matches.
        Dim SMO As New strSMOutput
        With SMO
            .Name = Name
        End With
        List.Add(SMO)
        Return True
    End Function

    ''' <summary>Overloads of the List.Add Property </summary>
    Public Overridable Overloads Function Add(ByVal value As strSMOutput) As Integer
        List.Add(value)
    End Function

    ' Name ============================================================================================================
    ''' <summary>Overloads of the Item("variable") Property "get and set" </summary>
    ''' <returns>Returns the strSMOutput "prop" values of the given "index"</returns>
    Default Public Overridable Overloads Property Item(ByVal index As Integer) As strSMOutput
        Get
            Return CType(List.Item(index), strSMOutput)
        End Get
        Set(ByVal Value As strSMOutput)
            List.Item(index) = Value
        End Set
    End Property

    Function SetElements(ByVal FileName As String, ByVal Elements As clsElement)
        Dim bFound As Boolean = False
        Dim i As Integer = -1
        ' i follows the For Each position so the matching record can be reached through Item.
        For Each SMO As strSMOutput In Me
            i = i + 1
            If SMO.Name = FileName Then
                ' The element list is created on the first save and cleared on later ones, so each
                ' save replaces the stored set rather than adding to it.
                If Me.Item(i).Elements Is Nothing Then
                    Me.Item(i).Elements = New clsElement
                Else
                    Me.Item(i).Elements.Clear()
                End If
                ' The entries come from Project.Elements, not from the Elements parameter.
                For Each quad As strQuad In Project.Elements
                    Me.Item(i).Elements.Add(quad)
                Next
                Return True
            End If
        Next
        Return False
    End Function
    Function GetElements(ByVal SMOID As Integer)
        ' An index outside 0 to Count-1, or a record that was never saved, returns False and
        ' leaves Project.Elements untouched.
        If SMOID >= 0 AndAlso SMOID <= Me.Count - 1 AndAlso Me.Item(SMOID).Elements IsNot Nothing Then
            Project.Elements.Clear()
            For Each quad As strQuad In Me.Item(SMOID).Elements
                Project.Elements.Add(quad)
            Next
            Return True
        Else
            Return False
        End If
    End Function

End Class
<Serializable()> Public Class strSMOutput
    Public Name As String
    Public Elements As clsElement
End Class
