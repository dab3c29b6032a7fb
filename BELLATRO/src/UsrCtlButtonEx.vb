' Extends the DevExpress SimpleButton so its SVG image follows the mouse. The leave image shows at
' rest and the enter image while hovered. While the left button is held, the down image shows at
' the smaller pressed size. On release, the enter or leave image returns, depending on whether the
' pointer is still inside. SetControl must be called to set images, sizes, caption and color; the
' short overload takes the shared defaults. Clicks are deferred with BeginInvoke, and ButtonClick
' is then raised.
Imports DevExpress.Utils.Menu
Imports DevExpress.Utils.Svg
Imports DevExpress.XtraEditors

Public Class UsrCtlButtonEx
    Inherits DevExpress.XtraEditors.SimpleButton
    ''' <summary>
    ''' These shared defaults are mutable, and changing them affects only later calls to the short
    ''' SetControl overload.
    ''' </summary>
    Public Shared ButtonSvgImageSize As Size = New Size(32, 32)
    Public Shared ButtonSvgImageSizePressed As Size = New Size(28, 28)
    ''' <summary>
    ''' A width of 0 leaves the width unconstrained once this is used as both minimum and maximum
    ''' size, so only the height is fixed at 54.
    ''' </summary>
    Public Shared ButtonMinSize As New Size(0, 54)
    Public Event ButtonClick(sender As UsrCtlButtonEx, Empty As EventArgs)

    Public Property SvgImageSize As Size
    Public Property SvgImageSizePressed As Size
    Public Property MouseEnterImage As SvgImage
    Public Property MouseLeaveImage As SvgImage
    Public Property MouseDownImage As SvgImage
    Public Sub SetControl(ByVal MouseLeaveImage As DevExpress.Utils.Svg.SvgImage, ByVal MouseEnterImage As DevExpress.Utils.Svg.SvgImage, ByVal Caption As String, ByVal Color As Color)
        Call SetControl(MouseLeaveImage, MouseEnterImage, UsrCtlButtonEx.ButtonSvgImageSize, UsrCtlButtonEx.ButtonSvgImageSizePressed, UsrCtlButtonEx.ButtonMinSize, Caption, Color)
    End Sub
    Public Sub SetControl(ByVal MouseLeaveImage As DevExpress.Utils.Svg.SvgImage, ByVal MouseEnterImage As DevExpress.Utils.Svg.SvgImage, ByVal SvgImageSize As Size, ByVal SvgImageSizePressed As Size, ByVal ButtonSize As Size, ByVal Caption As String, ByVal Color As Color)

        ' Clearing the style controller lets the appearance settings below take effect on this
        ' button.
        Me.StyleController = Nothing

        Me.MouseLeaveImage = MouseLeaveImage
        Me.MouseEnterImage = MouseEnterImage
        ' The pressed image defaults to the hover image and can be replaced afterwards through
        ' MouseDownImage.
        Me.MouseDownImage = MouseEnterImage

        Me.AllowFocus = False
        Me.Appearance.Font = New Font("Arial", 8)
        Me.Margin = New Padding(0)
        Me.Padding = New Padding(0)
        Me.Appearance.Options.UseTextOptions = True
        Me.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.Appearance.ForeColor = Color
        Me.ButtonStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.ImageOptions.Location = DevExpress.XtraEditors.ImageLocation.MiddleCenter
        Me.SvgImageSize = SvgImageSize
        Me.SvgImageSizePressed = SvgImageSizePressed
        ' Equal minimum and maximum sizes lock the height; the 0 width in the default leaves the
        ' width free for AutoWidthInLayoutControl.
        Me.MinimumSize = ButtonSize
        Me.MaximumSize = ButtonSize
        Me.Cursor = Cursors.Hand
        Me.ImageOptions.SvgImageSize = SvgImageSize
        Me.ImageOptions.SvgImage = MouseLeaveImage
        Me.Text = Caption
        Me.AutoWidthInLayoutControl = True


    End Sub
    Protected Overrides Sub OnMouseEnter(e As EventArgs)
        MyBase.OnMouseEnter(e)
        Me.ImageOptions.SvgImageSize = Me.SvgImageSize
        Me.ImageOptions.SvgImage = Me.MouseEnterImage
    End Sub
    Protected Overrides Sub OnMouseLeave(e As EventArgs)
        MyBase.OnMouseLeave(e)
        Me.ImageOptions.SvgImageSize = Me.SvgImageSize
        Me.ImageOptions.SvgImage = Me.MouseLeaveImage
    End Sub
    ''' <summary>
    ''' The pressed look is made by shrinking the icon, for example from 32x32 to 28x28 with the
    ''' defaults. Other mouse buttons leave the image unchanged.
    ''' </summary>
    Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
        MyBase.OnMouseDown(e)
        If e.Button = MouseButtons.Left Then
            Me.ImageOptions.SvgImage = Me.MouseDownImage
            Me.ImageOptions.SvgImageSize = Me.SvgImageSizePressed
        End If
    End Sub
    Protected Overrides Sub OnClick(e As EventArgs)
        ' Both the base click and ButtonClick are queued, so their handlers run after the current
        ' mouse message has been fully handled.
        Me.BeginInvoke(Sub()
                           MyBase.OnClick(e)
                           RaiseEvent ButtonClick(Me, EventArgs.Empty)
                       End Sub)

    End Sub
    Protected Overrides Sub OnMouseUp(e As MouseEventArgs)
        MyBase.OnMouseUp(e)
        If e.Button = MouseButtons.Left Then
            ' The bounds are in client coordinates, matching e.X and e.Y. For an 80x54 button, a
            ' release at (90, 10) is outside, so the leave image is restored. Refresh repaints at
            ' once.
            Dim rect As Rectangle = New Rectangle(0, 0, Me.Width, Me.Height)
            If rect.Contains(New Point(e.X, e.Y)) Then
                Me.ImageOptions.SvgImageSize = Me.SvgImageSize
                Me.ImageOptions.SvgImage = Me.MouseEnterImage
                Me.Refresh()
            Else
                Me.ImageOptions.SvgImageSize = Me.SvgImageSize
                Me.ImageOptions.SvgImage = Me.MouseLeaveImage
                Me.Refresh()
            End If
        End If
    End Sub
End Class
