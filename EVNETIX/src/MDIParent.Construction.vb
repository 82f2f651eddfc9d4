Partial Public Class MDIParent
    Inherits System.Windows.Forms.Form

    Public Sub New()
        InitializeComponent()
    End Sub

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Components are released only on an explicit Dispose, never during finalization, and only
        ' if any exist.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Requerido por el Diseñador de Windows Forms

    ''' <summary>
    ''' -1 means no view is selected yet.
    ''' </summary>
    Public nView As Integer = -1
    Dim RotDir As Integer = 1
End Class
