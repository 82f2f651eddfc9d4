''' <summary>
''' Typed collection of strSMInput entries. NewSMInput adds to Project.SMInputFiles, not to this
''' instance, and names the entry from that collection's count, so with three entries the new one is
''' "SMI-3".
''' </summary>
<Serializable()> Public Class clsSMInput
    Inherits CollectionBase
    Default Public Overridable Overloads Property Item(ByVal index As Integer) As strSMInput
        Get
            Return CType(List.Item(index), strSMInput)
        End Get
        Set(ByVal Value As strSMInput)
            List.Item(index) = Value
        End Set
    End Property
    Public Overridable Overloads Function Add(ByVal value As strSMInput) As Integer
        List.Add(value)
    End Function

    Sub NewSMInput()
        With Project
            Dim SMI As New strSMInput
            SMI.Name = "SMI-" & .SMInputFiles.Count.ToString
            .SMInputFiles.Add(SMI)
        End With
    End Sub
End Class
