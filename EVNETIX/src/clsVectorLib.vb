''' <summary>
''' Declares no members.
''' </summary>
Public Class clsVectorLib
End Class
