''' <summary>
''' Shows a loaded picture with a red crosshair and lets the user place it with mouse clicks and the
''' wheel. Mouse handlers share xMouse/yMouse, which the Paint handler draws. Left clicks step
''' clickCounter through 1–5, recording xMin/xMax, then yMin/yMax. At counts 2 and 5 the wheel moves
''' one coordinate between its two recorded bounds in iPrec steps. Right clicks toggle xFixed/yFixed
''' to lock or release the axes.
''' </summary>
Public Class SectionForm

    Dim xMouse As Integer
    Dim yMouse As Integer
    Dim xFixed As Boolean
    Dim yFixed As Boolean

    Dim xMin As Integer
    Dim yMin As Integer
    Dim xMax As Integer
    Dim yMax As Integer

    Public ToolTipText As String
    Dim clickCounter As Integer = 0
    ''' <summary>
    ''' While False, mouse moves no longer change either coordinate, so a wheel-chosen position
    ''' survives pointer motion until a right click, the third left click or a counter reset sets it
    ''' back to True.
    ''' </summary>
    Dim bMMove As Boolean = True
    ''' <summary>
    ''' Wheel position, kept between 0 and iPrec; iDelta/iPrec is the fraction of the way from the
    ''' lower to the upper recorded bound.
    ''' </summary>
    Dim iDelta As Integer
    Const iPrec As Integer = 20

    Public Sub ShowPicture(ByVal FileName As String)

        ' The new image is assigned before the old one is disposed, so the box never holds a
        ' disposed image, and disposing releases the lock Image.FromFile keeps on the previous
        ' file.
        Dim oldImage As System.Drawing.Image = pcbPreview.Image
        pcbPreview.Image = System.Drawing.Image.FromFile(FileName)
        If oldImage IsNot Nothing Then oldImage.Dispose()

    End Sub

    Private Sub SectionForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        pcbPreview.Dock = DockStyle.Fill
        pcbPreview.BackColor = Color.White
        ' Paint is hooked here because the crosshair exists only as drawing on each repaint,
        ' triggered by the Invalidate calls in the mouse handlers.
        AddHandler pcbPreview.Paint, AddressOf pcbPreview_Paint
        Me.Controls.Add(pcbPreview)

    End Sub

    Private Sub pcbPreview_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs)

        Dim g As Graphics = e.Graphics

        ' Lines span the whole form width and height, so the crosshair crosses the entire preview
        ' area.
        g.DrawLine(Pens.Red, 0, yMouse, Me.Width, yMouse)
        g.DrawLine(Pens.Red, xMouse, 0, xMouse, Me.Height)

    End Sub

    Private Sub pcbPreview_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)

        If bMMove Then
            If Not xFixed Then xMouse = e.X
            If Not yFixed Then yMouse = e.Y
        End If

        pcbPreview.Invalidate()
        ' RelPos reports the wheel fraction, e.g. iDelta 5 gives 5/20*100 = 25%.
        tltChart.SetToolTip(pcbPreview, ToolTipText & vbCrLf & vbCrLf & "RelPos=" & CStr(iDelta / iPrec * 100) & "%")

        lblWinCoords.Text = "WINDOW:<" & CStr(xMouse) & "><" & CStr(yMouse) & ">"

    End Sub

    Private Sub pcbPreview_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)

        If e.Button = Windows.Forms.MouseButtons.Right Then
            ' With nothing fixed, the Else branch locks X and jumps clickCounter to 3, so the next
            ' left click records yMin; with both fixed, everything is released and counting
            ' restarts at 0.
            If xFixed And yFixed Then
                xFixed = False
                yFixed = False
                clickCounter = 0
                bMMove = True
                lblChart.Text = "CLICK right button to fix horozontal position of the cursor."
            ElseIf xFixed And Not yFixed Then
                xFixed = True
                yFixed = True
                lblChart.Text = "CLICK right button to release the cursor."
            ElseIf Not xFixed And yFixed Then
                xFixed = True
                yFixed = True
            Else
                xFixed = True
                yFixed = False
                clickCounter = 3
                bMMove = True
                lblChart.Text = "CLICK left button to fix first Y position of the cursor."
            End If
        ElseIf e.Button = Windows.Forms.MouseButtons.Left Then
            clickCounter = clickCounter + 1
            ' A sixth left click wraps to 0, which matches no Case, so that click only re-enables
            ' tracking.
            If clickCounter > 5 Then
                clickCounter = 0
                bMMove = True
            End If
            Select Case clickCounter
                Case 1
                    xMin = xMouse
                    lblChart.Text = "CLICK left button to fix second X position of the cursor."
                    Beep()
                Case 2
                    xMax = xMouse
                    lblChart.Text = "SCROLL between lower and upper X position and CLICK right button to fix horozontal position of the cursor."
                    Beep()
                Case 3
                    bMMove = True
                    lblChart.Text = "CLICK left button to fix first Y position of the cursor."
                Case 4
                    yMin = yMouse
                    lblChart.Text = "CLICK left button to fix second Y position of the cursor."
                    Beep()
                Case 5
                    yMax = yMouse
                    lblChart.Text = "SCROLL between lower and upper Y position and CLICK right button to fix vertical position of the cursor."
                    Beep()
            End Select
        End If


    End Sub

    Private Sub SectionForm_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseWheel

        tltChart.SetToolTip(pcbPreview, ToolTipText)

        ' One standard notch reports a delta of 120 and moves one step; the clamp stops further
        ' scrolling past either bound.
        iDelta = CInt(iDelta + e.Delta / 120)
        If iDelta > iPrec Then
            iDelta = iPrec
        ElseIf iDelta < 0 Then
            iDelta = 0
        End If

        Select Case clickCounter
            Case 2
                Dim xDim As Integer = xMax - xMin
                ' Example: xMin 100, xMax 300, iDelta 5 gives 100 + 200/20*5 = 150.
                xMouse = CInt(xMin + xDim / iPrec * iDelta)
                bMMove = False
            Case 5
                Dim yDim As Integer = yMax - yMin
                yMouse = CInt(yMin + yDim / iPrec * iDelta)
                bMMove = False
        End Select

        pcbPreview.Invalidate()
        tltChart.SetToolTip(pcbPreview, ToolTipText & vbCrLf & vbCrLf & "RelPos=" & CStr(iDelta / iPrec * 100) & "%")

    End Sub

    Private Sub butLoadPicture_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butLoadPicture.Click
        Dim sFiles As String
        sFiles = CStr(BrowsePictureFile())
        ' An empty result from the browse dialog skips loading, so the current picture stays.
        If sFiles <> "" Then ShowPicture(sFiles)
    End Sub


End Class
