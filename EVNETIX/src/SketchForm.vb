''' <summary>
''' Lets the user load a picture, read positions off it with a red crosshair, and map window
''' positions to model coordinates. Mouse clicks, routed by the radio buttons, capture in turn an
''' origin and two mark points in window coordinates, with y measured upward from the bottom of the
''' picture box. Checking the add-point option reads the marks' model coordinates from text boxes
''' and, once they pass validation, builds TM and TV. After that, each click is converted by
''' TransformCoordinate. The mouse wheel steps a relative position that can place the crosshair
''' between stored limits.
''' </summary>
Public Class SketchForm

    ''' <summary>
    ''' Crosshair position in picture box pixels; each axis stops following the mouse while its
    ''' Fixed flag is set.
    ''' </summary>
    Private xMouse As Integer
    Private yMouse As Integer

    Private xFixed As Boolean
    Private yFixed As Boolean

    Private xMin As Integer
    Private yMin As Integer

    Private xMax As Integer
    Private yMax As Integer

    Public ToolTipText As String

    Private clickCounter As Integer = 0
    Private bMMove As Boolean = True

    ''' <summary>
    ''' Wheel step count, kept within 0 to iPrec; iDelta / iPrec is the relative position shown as
    ''' RelPos.
    ''' </summary>
    Private iDelta As Integer
    Private Const iPrec As Integer = 20

    ''' <summary>
    ''' Picture box size stored by the resize handler; pcbHeight flips window y so that it grows
    ''' upward.
    ''' </summary>
    Private pcbWidth As Double
    Private pcbHeight As Double
    Private xOrigin As Double
    Private yOrigin As Double

    Private xPt1 As Double
    Private yPt1 As Double
    Private xPt2 As Double
    Private yPt2 As Double

    'model coordinates of the two mark points
    Private xmPt1 As Double
    Private ymPt1 As Double
    Private xmPt2 As Double
    Private ymPt2 As Double

    Private xmPt As Double
    Private ymPt As Double

    Private xwPt As Double
    Private ywPt As Double

    Private VEC_X0(1) As Double
    Private VEC_X1(1) As Double

    ''' <summary>
    ''' Linear part and offset of the window-to-model mapping: model = TM * window + TV.
    ''' </summary>
    Private TM(1, 1) As Double
    Private TV(1) As Double

    Public Sub New()

        ' Llamada necesaria para el diseñador.
        InitializeComponent()

        ' Agregue cualquier inicialización después de la llamada a InitializeComponent().

    End Sub

    Private Sub SketchForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        AddHandler pcbPreview.Paint, AddressOf pcbPreview_Paint

    End Sub

    Private Sub pcbPreview_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs)

        Dim g As Graphics = e.Graphics

        g.DrawLine(Pens.Red, 0, yMouse, Me.Width, yMouse)
        g.DrawLine(Pens.Red, xMouse, 0, xMouse, Me.Height)

    End Sub

    Private Sub butLoadPicture_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butLoadPicture.Click

        Dim sNewPicFile As String
        sNewPicFile = BrowsePictureFile()

        ' An empty path from BrowsePictureFile means nothing was chosen; the old image is disposed
        ' only after the box holds the new one.
        If sNewPicFile <> "" Then
            Dim oldImage As System.Drawing.Image = pcbPreview.Image
            pcbPreview.Image = System.Drawing.Image.FromFile(sNewPicFile)
            If oldImage IsNot Nothing Then oldImage.Dispose()
        End If

    End Sub

    Private Sub pcbPreview_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pcbPreview.MouseMove

        ' bMMove is cleared once the wheel has placed the crosshair, and from then on mouse moves
        ' no longer shift it.
        If bMMove Then
            If Not xFixed Then xMouse = e.X
            If Not yFixed Then yMouse = e.Y
        End If

        pcbPreview.Invalidate()
        tltChart.SetToolTip(pcbPreview, ToolTipText & vbCrLf & vbCrLf & "RelPos=" & ((iDelta / iPrec) * 100).ToString & "%")

        lblWinCoords.Text = "WINDOW:<" & xMouse.ToString & "><" & (Me.pcbHeight - yMouse).ToString & ">"

    End Sub

    Private Sub pcbPreview_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pcbPreview.MouseDown
        ' Each capture stores the point with y flipped, ticks its check box and advances the radio
        ' selection, so three clicks set the origin, first mark and second mark in order.
        If rbOrigin.Checked Then
            xOrigin = e.X
            yOrigin = pcbHeight - e.Y
            chbOrigin.Checked = True
            rbPt1.Checked = True
        ElseIf rbPt1.Checked Then
            xPt1 = e.X
            yPt1 = pcbHeight - e.Y
            chbFstMark.Checked = True
            rbPt2.Checked = True
        ElseIf rbPt2.Checked Then
            xPt2 = e.X
            yPt2 = pcbHeight - e.Y
            chbSecMark.Checked = True
            rbAddNewSecPoint.Checked = True
        Else
            ' TM and TV start at zero, so results are meaningful only after CreateTransformation
            ' has run.
            TransformCoordinate(e.X, pcbHeight - e.Y)
            lblModCoords.Text = "MODEL:<" & xmPt.ToString & "><" & ymPt.ToString & ">"
        End If
    End Sub
    Private Sub SketchForm_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseWheel

        tltChart.SetToolTip(pcbPreview, ToolTipText)

        ' A standard wheel notch is 120, so each notch moves iDelta by one before it is clamped.
        iDelta += (e.Delta / 120)
        If iDelta > iPrec Then
            iDelta = iPrec
        ElseIf iDelta < 0 Then
            iDelta = 0
        End If
        ' With clickCounter 2, the vertical line sits iDelta/iPrec of the way from xMin to xMax;
        ' e.g. xMin 0, xMax 200, iDelta 5 gives 0 + 10 * 5 = 50 and RelPos 25%. A value of 5 does
        ' the same for the horizontal line.
        Select Case clickCounter
            Case 2
                Dim dx As Integer = xMax - xMin
                xMouse = xMin + (dx / iPrec) * iDelta
                bMMove = False
            Case 5
                Dim dy As Integer = yMax - yMin
                yMouse = yMin + (dy / iPrec) * iDelta
                bMMove = False
        End Select
        pcbPreview.Invalidate()
        tltChart.SetToolTip(pcbPreview, ToolTipText & vbCrLf & vbCrLf & "RelPos=" & ((iDelta / iPrec) * 100).ToString & "%")

    End Sub

    ''' <summary>
    ''' Solves for the four TM entries so that TM times each mark's offset from the origin gives
    ''' that mark's model coordinates. Rows 0-1 of A belong to the first mark and rows 2-3 to the
    ''' second, and a unique solution needs non-collinear offsets.
    ''' </summary>
    Private Sub CreateTransformation()

        Const TM_DEG As Integer = 4
        Dim A(TM_DEG - 1, TM_DEG - 1) As Double
        Dim vecX(TM_DEG - 1) As Double
        Dim vecB(TM_DEG - 1) As Double

        A(0, 0) = xPt1 - xOrigin
        A(0, 1) = yPt1 - yOrigin
        A(0, 2) = 0
        A(0, 3) = 0
        A(1, 0) = 0
        A(1, 1) = 0
        A(1, 2) = xPt1 - xOrigin
        A(1, 3) = yPt1 - yOrigin
        A(2, 0) = xPt2 - xOrigin
        A(2, 1) = yPt2 - yOrigin
        A(2, 2) = 0
        A(2, 3) = 0
        A(3, 0) = 0
        A(3, 1) = 0
        A(3, 2) = xPt2 - xOrigin
        A(3, 3) = yPt2 - yOrigin
        vecB(0) = xmPt1
        vecB(1) = ymPt1
        vecB(2) = xmPt2
        vecB(3) = ymPt2

        vecX = Matrices.Multiply(Matrices.Inv(A), vecB)

        TM(0, 0) = vecX(0)
        TM(0, 1) = vecX(1)
        TM(1, 0) = vecX(2)
        TM(1, 1) = vecX(3)

        ' TV = -TM * origin, so the origin maps to model (0,0). For example, origin (10,10) with
        ' marks (110,10)→(2,0) and (10,60)→(0,1) gives TM = diag(0.02,0.02) and TV = (-0.2,-0.2),
        ' so window (60,35) maps to (1,0.5).
        TV(0) = -(vecX(0) * xOrigin + vecX(1) * yOrigin)
        TV(1) = -(vecX(2) * xOrigin + vecX(3) * yOrigin)

    End Sub

    ''' <summary>
    ''' The parameters shadow the fields of the same name, and the result lands in xmPt/ymPt.
    ''' </summary>
    Private Sub TransformCoordinate(ByVal xwPt As Double, ByVal ywPt As Double)

        VEC_X0(0) = xwPt
        VEC_X0(1) = ywPt
        VEC_X1 = Matrices.Multiply(TM, VEC_X0)
        VEC_X1(0) = VEC_X1(0) + TV(0)
        VEC_X1(1) = VEC_X1(1) + TV(1)
        ' Formatting to three decimals and assigning back to Double rounds the value, e.g. 1.23456
        ' becomes 1.235.
        xmPt = Format(VEC_X1(0), "#0.000")
        ymPt = Format(VEC_X1(1), "#0.000")

    End Sub

    ''' <summary>
    ''' CheckedChanged fires on both checking and unchecking, so this validation runs on every
    ''' change. Val yields 0 for non-numeric text.
    ''' </summary>
    Private Sub rbAddNewSecPoint_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbAddNewSecPoint.CheckedChanged

        If chbOrigin.Checked Then
            If chbFstMark.Checked Then
                If chbSecMark.Checked Then
                    xmPt1 = Val(Me.txtmXPt1.Text)
                    ymPt1 = Val(Me.txtmYPt1.Text)
                    xmPt2 = Val(Me.txtmXPt2.Text)
                    ymPt2 = Val(Me.txtmYPt2.Text)

                    ' Marks whose model coordinates share an x or a y value are refused before TM
                    ' and TV are built.
                    If xmPt1 = xmPt2 Then
                        MsgBox("Model equivalent points not correct! Same X coordinate.", MsgBoxStyle.Exclamation)
                    ElseIf ymPt1 = ymPt2 Then
                        MsgBox("Model equivalent points not correct! Same Y coordinate.", MsgBoxStyle.Exclamation)
                    Else
                        CreateTransformation()
                        chbTransf.Checked = True
                    End If
                Else
                    MsgBox("Second mark point not defined.", MsgBoxStyle.Exclamation)
                End If
            Else
                MsgBox("First mark point not defined.", MsgBoxStyle.Exclamation)
            End If
        Else
            MsgBox("Origin of future coordinate system not defined.", MsgBoxStyle.Exclamation)
        End If

    End Sub

    Private Sub pcbPreview_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles pcbPreview.Resize, Me.Resize

        pcbWidth = pcbPreview.Width
        pcbHeight = pcbPreview.Height

    End Sub

End Class
