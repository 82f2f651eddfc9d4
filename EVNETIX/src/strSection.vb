' FillEntComboBox labels each section by SecPts(0).X when SecPts is set.
Option Strict On
Public Structure strSection

    Public ID As Integer
    Public SecPts As clsPoint

End Structure
