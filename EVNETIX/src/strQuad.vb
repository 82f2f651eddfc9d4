''' <summary>
''' Serializable record holding an ID, four integer fields Pt1 to Pt4, IDGroup, a Properties array
''' and a Color.
''' </summary>
<Serializable()> _
Public Structure strQuad

    Dim ID As Integer
    Dim Pt1 As Integer
    Dim Pt2 As Integer
    Dim Pt3 As Integer
    Dim Pt4 As Integer
    Dim IDGroup As Integer
    Dim Properties() As Double
    Dim Color As Color

End Structure
