' Serializable CollectionBase list of integer IDs. clsGroup uses one for element IDs and one for
' hull IDs, and clsGroups uses it for lists of group IDs.
Option Explicit On
Imports System
<Serializable()> Public Class clsEntities
    Inherits System.Collections.CollectionBase

    Public Overridable Function Add(ByVal value As Integer) As Integer
        List.Add(value)
    End Function

    Default Public Overridable Property Item(ByVal index As Integer) As Integer
        Get
            Return CType(List(index), Integer)
        End Get
        Set(ByVal Value As Integer)
            List(index) = value
        End Set
    End Property
End Class
