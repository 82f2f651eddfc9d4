''' <summary>
''' Public integer ID paired with a clsPoint reference named Points.
''' </summary>
Public Structure strCurve

    Public ID As Integer
    Public Points As clsPoint

End Structure
