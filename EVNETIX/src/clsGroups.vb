' Keeps groups in a serializable list and looks them up by position or by ID. The Add overloads
' can stamp a description, type and ID before appending. ItemByID is the default property; its
' setter replaces the group with a matching ID or appends the value. GetElementsByGroupIDs and
' CheckViewGroups work on the shared Project: the first collects IDs of elements whose IDGroup is
' in a given list, the second removes group IDs from each view that no longer match any group in
' Project.Groups.
Option Explicit On

Imports System.Collections
<Serializable()> Public Class clsGroups
    Inherits System.Collections.CollectionBase
    Public Overridable Function Add(ByVal value As clsGroup) As Integer
        List.Add(value)
    End Function
    Public Function Add(ByVal value As clsGroup, ByVal Description As String, ByVal Type As String) As Integer
        value.Description = Description
        value.Type = Type
        List.Add(value)
    End Function
    Public Function Add(ByVal value As clsGroup, ByVal Description As String, ByVal Type As String, ByVal ID As Integer) As Integer
        value.Description = Description
        value.Type = Type
        value.ID = ID
        List.Add(value)
    End Function
    Public Overridable Property Item(ByVal index As Integer) As clsGroup
        Get
            Return CType(List(index), clsGroup)
        End Get
        Set(ByVal value As clsGroup)
            List(index) = value
        End Set
    End Property
    ''' <summary>
    ''' Linear scan: the first group with a matching ID wins, and a missing ID gives Nothing. The
    ''' setter appends Value unchanged when no ID matches, so it does not set Value.ID.
    ''' </summary>
    Default Public Property ItemByID(ByVal ID As Integer) As clsGroup
        Get
            For Each grp As clsGroup In Me
                If grp.ID = ID Then 'Diferente porque não tem o gruop ID = 0
                    Return grp
                End If
            Next grp
            Return Nothing
        End Get
        Set(ByVal Value As clsGroup)
            For i As Integer = 0 To List.Count - 1
                If CType(List(i), clsGroup).ID = ID Then
                    List(i) = Value
                    Exit Property
                End If
            Next
            List.Add(Value)
        End Set
    End Property

    Public Function GetElementsByGroupIDs(ByVal Groups As clsEntities)
        'Devolve os Elementos Que Pertencem a Grupos
        Dim elementIds As New clsEntities

        For Each el As strQuad In Project.Elements
            Dim i As Integer = -1
            ' Exit For stops at the first matching group, so each element is added at most once
            ' even if Groups repeats an ID.
            For Each a As Integer In Groups
                i += 1
                If el.IDGroup = a Then
                    elementIds.Add(el.ID)
                    Exit For
                End If
            Next
        Next
        Return elementIds
    End Function

    Public Function CheckViewGroups() As Integer
        ' Este Sub serve para limpar as views de elementos de Grupos
        ' Que já não existem
        On Error GoTo err

        Dim b As Boolean = False

        ' Returns -1 when views or groups are absent, and 0 after pruning.
        If Project.Views Is Nothing Then Return -1
        If Project.Groups Is Nothing Then Return -1

        For Each vi As clsView In Project.Views
            Dim x As Integer = -1
            Dim rm As New ArrayList
            If vi.elmGroups IsNot Nothing Then
                For Each a As Integer In vi.elmGroups
                    x += 1
                    b = False
                    For Each gr As clsGroup In Project.Groups
                        If gr.ID = a Then
                            b = True
                            Exit For
                        End If
                    Next
                    If b = False Then
                        rm.Add(x)
                    End If
                Next
                ' Stale positions are collected during enumeration and removed from the highest
                ' down, so earlier indices stay valid. For example, with stale positions 1 and 3,
                ' position 3 is removed before position 1.
                For i As Integer = rm.Count - 1 To 0 Step -1
                    vi.elmGroups.RemoveAt(CInt(rm(i)))
                Next
            End If
        Next

        Return 0
err:
        Resume Next

    End Function

End Class
