' Holds one group: its numeric ID, description, type text, and two ID lists, one for elements and
' one for hulls. It also keeps display colors as "R G B" strings readable by
' bvbColors.RGBStringToColor. The constructor creates both lists empty and sets a light grey
' element color. SetColor then replaces elmColor from a fixed palette keyed by ID and returns it.
Option Explicit On
Option Strict On

<Serializable()> Public Class clsGroup
    Public ID As Integer
    Public Description As String
    Public Type As String
    'Type = "Element"
    'Type = "Hull"

    Public elmEntities As clsEntities
    Public hulEntities As clsEntities

    Public elmColor As String
    Public edgColor As String

    Public Sub New()
        elmEntities = New clsEntities
        hulEntities = New clsEntities
        elmColor = "192 192 192"
        edgColor = "255 255 255        'Element Edge Color"
    End Sub

    'Elements Colors and Selection
    Public Function SetColor() As Object

        ' IDs 0 through 19 each pick a palette entry; for example, ID 7 gives "0 0 255". Any other
        ' ID, including negatives, falls back to the constructor's grey "192 192 192".
        If ID = 0 Then
            elmColor = "255 255 0"
        ElseIf ID = 1 Then
            elmColor = "0 255 0"
        ElseIf ID = 2 Then
            elmColor = "255 0 0"
        ElseIf ID = 3 Then
            elmColor = "0 255 255"
        ElseIf ID = 4 Then
            elmColor = "241 105 14"
        ElseIf ID = 5 Then
            elmColor = "154 118 101"
        ElseIf ID = 6 Then
            elmColor = "222 208 33"
        ElseIf ID = 7 Then
            elmColor = "0 0 255"
        ElseIf ID = 8 Then
            elmColor = "255 128 192"
        ElseIf ID = 9 Then
            elmColor = "255 0 128"
        ElseIf ID = 10 Then
            elmColor = "0 0 128"
        ElseIf ID = 11 Then
            elmColor = "128 128 128"
        ElseIf ID = 12 Then
            elmColor = "0 128 0"
        ElseIf ID = 13 Then
            elmColor = "128 128 0"
        ElseIf ID = 14 Then
            elmColor = "128 0 0"
        ElseIf ID = 15 Then
            elmColor = "255 128 0"
        ElseIf ID = 16 Then
            elmColor = "128 0 128"
        ElseIf ID = 17 Then
            elmColor = "128 64 0"
        ElseIf ID = 18 Then
            elmColor = "255 155 155"
        ElseIf ID = 19 Then
            elmColor = "177 252 158"
        Else
            elmColor = "192 192 192"

        End If

        ' The string is returned boxed as Object, so callers must cast it before parsing it as a
        ' color.
        Return elmColor

    End Function

End Class
