''' <summary>
''' Declares a public class that cannot be inherited, with an empty body.
''' </summary>
Public NotInheritable Class spsWellcome
End Class
