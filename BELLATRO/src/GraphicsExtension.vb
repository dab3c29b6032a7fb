''' <summary>
''' Extension methods on Graphics that draw or fill a rounded rectangle with anti-aliasing. The
''' public Single overloads wrap the coordinates in a RectangleF and ask GenerateRoundedRectangle
''' for a path. That function returns a plain rectangle when the radius is not positive, hands over
''' to GenerateCapsule when the radius reaches half the shorter side, and otherwise joins four
''' corner arcs. Each public method switches SmoothingMode to AntiAlias only for the one draw or
''' fill call, then restores it and disposes the path. The Integer overloads convert to Single and
''' delegate.
''' </summary>
Module GraphicsExtension

    Private Function GenerateRoundedRectangle(graphics As Graphics, rectangle As RectangleF, radius As Single) As Drawing2D.GraphicsPath
        Dim path = New Drawing2D.GraphicsPath()

        If radius <= 0.0F Then
            path.AddRectangle(rectangle)
            path.CloseFigure()
            Return path
        End If

        ' A radius that reaches half the shorter side leaves no straight edge on that side. For a
        ' 100x40 rectangle, radius 20 gives 20 >= 40 / 2 and so a capsule, while radius 5 gives
        ' arcs in 10x10 boxes.
        If CDbl(CDec(radius)) >= CDbl(CDec(Math.Min(rectangle.Width, rectangle.Height))) / 2.0 Then
            Return GenerateCapsule(graphics, rectangle)
        End If

        Dim diameter As Single = radius * 2
        Dim sizeF As New SizeF(diameter, diameter)
        Dim arc As New RectangleF(rectangle.Location, sizeF)

        ' Each arc box is moved from the previous position, so this order matters: top-left,
        ' top-right, bottom-right, bottom-left. GraphicsPath joins consecutive arcs in one figure
        ' with straight segments, and those segments form the edges.
        path.AddArc(arc, 180, 90)
        arc.X = rectangle.Right - diameter
        path.AddArc(arc, 270, 90)
        arc.Y = rectangle.Bottom - diameter
        path.AddArc(arc, 0, 90)
        arc.X = rectangle.Left
        path.AddArc(arc, 90, 90)
        path.CloseFigure()

        Return path
    End Function

    Private Function GenerateCapsule(graphics As Graphics, baseRect As RectangleF) As Drawing2D.GraphicsPath
        Dim path As Drawing2D.GraphicsPath = New Drawing2D.GraphicsPath()

        Try
            ' A wide rectangle gets left and right half-circles whose diameter is the height. A
            ' tall one gets top and bottom half-circles whose diameter is the width. An exact
            ' square becomes a circle.
            If baseRect.Width > baseRect.Height Then
                Dim diameter As Single = baseRect.Height
                Dim sizeF As SizeF = New SizeF(diameter, diameter)
                Dim arc As RectangleF = New RectangleF(baseRect.Location, sizeF)
                path.AddArc(arc, 90, 180)
                arc.X = baseRect.Right - diameter
                path.AddArc(arc, 270, 180)
            ElseIf baseRect.Width < baseRect.Height Then
                Dim diameter As Single = baseRect.Width
                Dim sizeF As SizeF = New SizeF(diameter, diameter)
                Dim arc As RectangleF = New RectangleF(baseRect.Location, sizeF)
                path.AddArc(arc, 180, 180)
                arc.Y = baseRect.Bottom - diameter
                path.AddArc(arc, 0, 180)
            Else
                path.AddEllipse(baseRect)
            End If
        Catch
            ' If adding the arcs throws, the whole rectangle is drawn as an ellipse instead.
            ' Finally closes the figure on either path.
            path.AddEllipse(baseRect)
        Finally
            path.CloseFigure()
        End Try

        Return path
    End Function

    <System.Runtime.CompilerServices.Extension>
    Public Sub DrawRoundedRectangle(graphics As Graphics, pen As Pen, x As Single, y As Single, width As Single, height As Single, radius As Single)
        Dim rectangle As New RectangleF(x, y, width, height)
        Dim path As Drawing2D.GraphicsPath = GenerateRoundedRectangle(graphics, rectangle, radius)
        ' The caller's smoothing mode is saved so the Graphics is left as it was found after the
        ' anti-aliased draw.
        Dim sm As Drawing2D.SmoothingMode = graphics.SmoothingMode
        graphics.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
        graphics.DrawPath(pen, path)
        graphics.SmoothingMode = sm
        path.Dispose()
    End Sub

    <System.Runtime.CompilerServices.Extension>
    Public Sub DrawRoundedRectangle(graphics As Graphics, pen As Pen, x As Integer, y As Integer, width As Integer, height As Integer, radius As Integer)
        DrawRoundedRectangle(graphics, pen, CSng(x), CSng(y), CSng(width), CSng(height), CSng(radius))
    End Sub

    <System.Runtime.CompilerServices.Extension>
    Public Sub FillRoundedRectangle(graphics As Graphics, brush As Brush, x As Single, y As Single, width As Single, height As Single, radius As Single)
        Dim rectangle As New RectangleF(x, y, width, height)
        Dim path As Drawing2D.GraphicsPath = GenerateRoundedRectangle(graphics, rectangle, radius)
        Dim sm As Drawing2D.SmoothingMode = graphics.SmoothingMode
        graphics.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
        graphics.FillPath(brush, path)
        graphics.SmoothingMode = sm
        path.Dispose()
    End Sub

    <System.Runtime.CompilerServices.Extension>
    Public Sub FillRoundedRectangle(graphics As Graphics, brush As Brush, x As Integer, y As Integer, width As Integer, height As Integer, radius As Integer)
        FillRoundedRectangle(graphics, brush, CSng(x), CSng(y), CSng(width), CSng(height), CSng(radius))
    End Sub
End Module
