''' <summary>
''' The project object saved and loaded whole with XmlSerializer. Views is created here; the other
''' collections are created by NewProject, LoadMeshData or lazily by their users.
''' </summary>
<Serializable()> Public Class clsShipProject
    Public Type As String
    Public Views As clsViews
    Public HullFiles As clsHullFile
    Public SMInputFiles As clsSMInput
    Public SMOutputFiles As clsSMOutput
    Public Groups As clsGroups
    Public Properties As clsProperties
    Public PoiProperties As clsProperties
    Public Points As clsPoint
    Public Elements As clsElement

    Public Sub New()
        Views = New clsViews
    End Sub
End Class
