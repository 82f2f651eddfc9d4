Imports System.Collections.ObjectModel
Imports System.Reflection
Imports System.Collections.Generic

''' <summary>
''' Starts the program's main window once for the whole run, as the program does when it is
''' started without a file argument; every test then works on that running program.
''' </summary>
Public Module Program

    Private _main As MDIParent
    ''' <summary>The views and view windows right after start-up, before any test changed them.</summary>
    Public StartViews As New List(Of String)
    Public StartWindows As New List(Of String)

    Public Function Main() As MDIParent
        ' Work handed back to the window thread (a background worker's completion) goes through
        ' the window's message loop, as in the running program; xunit sets its own context per test.
        Threading.SynchronizationContext.SetSynchronizationContext(New WindowsFormsSynchronizationContext())
        If _main Is Nothing Then
            Dim app = Global.EVNETIX.My.MyProject.Application
            ' The test runner's own arguments are not the program's: start it with none.
            app.GetType().GetProperty("InternalCommandLine", BindingFlags.Instance Or BindingFlags.NonPublic) _
                .SetValue(app, New ReadOnlyCollection(Of String)(New String() {}))
            _main = Global.EVNETIX.My.MyProject.Forms.MDIParent
            _main.Show()
            Pump()
            For Each v As clsView In modProject.Project.Views
                StartViews.Add(v.Description)
            Next
            ' Each view window by its title, and whether its 3-D control has its GL window.
            For Each f As MainForm In _main.MdiChildren
                StartWindows.Add(f.Text & " " & f.openGLControl1.IsHandleCreated)
            Next
        End If
        Return _main
    End Function

    ''' <summary>Calls a method of the program by name, private handlers included.</summary>
    Public Sub Invoke(ByVal target As Object, ByVal name As String, ParamArray args() As Object)
        target.GetType().GetMethod(name, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public).Invoke(target, args)
    End Sub

    ''' <summary>Runs a job that shows a modal window (a message box, a file dialog) and closes it as
    ''' its OK or Cancel would; returns its caption.</summary>
    Public Function Answered(ByVal job As Action) As String
        Dim caption As String = Nothing
        Dim t As New Timer With {.Interval = 50}
        AddHandler t.Tick, Sub()
                               For Each f As Form In Application.OpenForms.Cast(Of Form)().Where(Function(x) x.Modal).ToList()
                                   caption = f.Text : f.Close()
                               Next
                           End Sub
        t.Start()
        job()
        t.Dispose()
        Return caption
    End Function

    Public Sub Pump()
        For i As Integer = 1 To 10
            Application.DoEvents()
        Next
    End Sub

End Module
