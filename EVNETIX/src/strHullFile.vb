''' <summary>
''' Serializable record of Name, Comment, NSECT, clsSection Sections, and the Single values ELPP and
''' B.
''' </summary>
<Serializable()> _
Public Structure strHullFile

    Dim Name As String
    Dim Comment As String
    Dim NSECT As Integer
    Dim Sections As clsSection
    Dim ELPP As Single
    Dim B As Single

End Structure
