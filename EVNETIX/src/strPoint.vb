' Serializable point with X, Y and Z, ID and IDKN, a Properties array and a Color.
Option Explicit On
<Serializable()> _
Public Structure strPoint

    Dim X As Double
    Dim Y As Double
    Dim Z As Double
    Dim ID As Integer
    Dim IDKN As Integer
    Dim Properties() As Double
    Dim Color As Color

End Structure
