Imports System.Threading
Imports System.Globalization

Public Class MainForm

    ' Variables ...

    Public IsActive As Boolean
    Public IDView As Integer                ' The Views Index
    Public IDActView As Integer             ' The Views Index for Drawing ...
    Public ActGroups As String              ' Active Group for Project ...
    '------------------------------------------------------------------------------------------------------------

    ' Events
    Public Event FormEnter(ByVal sender As Object, ByVal e As System.EventArgs)
    '------------------------------------------------------------------------------------------------------------

    ' Events ...
    Private Sub MainForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Sets invariant culture for this thread, so number formatting and parsing do not follow
        ' the user's locale.
        Thread.CurrentThread.CurrentCulture = CultureInfo.InvariantCulture

        ' Update the Screen ...
        openGLControl1.UpdateRefinement()
        openGLControl1.model.UpdateModelSize()
        ' Re-Load Textures ...
        openGLControl1.LoadTextures()
        openGLControl1.InitZoomRect()
    End Sub

    Private Sub openGLControl1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles openGLControl1.Paint
        ' Each document window has its own OpenGL context, so it must be made current before
        ' drawing, or the scene goes to another window.
        openGLControl1.MakeRenderingContextCurrent()
        openGLControl1.DrawScene(1.0F, True)
    End Sub

    Friend Sub MainForm_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Enter, MyBase.Activated
        ' Records this window as the active one; iView is then the position in Project.Views of
        ' the view whose ID is IDView.
        actOpenGL = Me
        iView = ViewPosition()

        ' Assumes this window is hosted in an MDIParent.
        Dim _mdiParent As MDIParent = Me.ParentForm
        With _mdiParent
            If Project.Views IsNot Nothing Then
                .SelColButton(Project.Views(iView).ColorMode)
                .SelViewButton()
            End If
        End With
    End Sub

    Private Sub MainForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        Application.DoEvents()
        ' Passing False stores the view as not visible, since the window is closing.
        Me.SaveSettings(False)
        Application.DoEvents()
        OpenGLForms.Remove(Me)
        ' Mono may raise no Activated on the view it paints active when a view closes, so the last
        ' one opened stands in until MDIParent.timFocus_Tick finds the one painted active.
        If actOpenGL Is Me And OpenGLForms.Count > 0 Then CType(OpenGLForms(OpenGLForms.Count - 1), MainForm).MainForm_Enter(Nothing, Nothing)

        ' Renew Explorer Tree ...
        Dim _mdiParent As MDIParent = Me.ParentForm
        _mdiParent.FillExplorer()
    End Sub

    ' Methods ...
    ''' <summary>Position in Project.Views of the view this window shows (IDView is its ID).</summary>
    Public Function ViewPosition() As Integer
        Return CType(Project.Views, IList).IndexOf(Project.Views.Value(IDView))
    End Function

    Public Sub SaveSettings(ByVal IsVisible As Boolean)
        ' With no views loaded, nothing is stored.
        If Project.Views IsNot Nothing Then
            Application.DoEvents()
            ' IDView must be a valid key in Project.Views.
            Dim _View As clsView = Project.Views.Value(Me.IDView)
            _View.vieAngle = openGLControl1.rotAngle
            _View.vieVector.x = openGLControl1.rotAxis.x
            _View.vieVector.y = openGLControl1.rotAxis.y
            _View.vieVector.z = openGLControl1.rotAxis.z
            _View.rotHeel = openGLControl1.rotHeel
            _View.rotYaw = openGLControl1.rotYaw
            _View.rotPitch = openGLControl1.rotPitch
            _View.IsVisible = IsVisible
            _View = Nothing
        End If
    End Sub

    Private Sub ctmMainFormShoNodes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ctmMainFormShoNodes.Click
        ' The menu check mark and ShowNodes are always switched together so they stay in step.
        If ctmMainFormShoNodes.Checked = True Then
            ctmMainFormShoNodes.Checked = False
            openGLControl1.ShowNodes = False
        Else
            ctmMainFormShoNodes.Checked = True
            openGLControl1.ShowNodes = True
        End If
        ' Repainting raises the Paint handler, which redraws the scene with the new node setting.
        Me.Refresh()
    End Sub

    Private Sub ctmMainFormResView_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ctmMainFormResView.Click
        Project.Views.RefreshActiveView()
    End Sub

End Class
