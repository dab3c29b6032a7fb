' User control wrapping a DevExpress SimpleButton. The constructor sets Index, builds the designer
' components and then runs FormLoad. FormLoad renders the first two SVGs of the collection into
' bitmaps for the normal and hovered states and sets the colours. Clicks on the inner button are
' re-raised as this control's Click.
Imports DevExpress.XtraEditors
Imports DevExpress.Utils.Svg


Public Class UsrCtlButton

#Region "Property"

    Public Property MouseEnterImage As Image
    Public Property MouseLeaveImage As Image
    Public Property MouseDownImage As Image
    Public Property Index As Integer

#End Region

    Public Sub New()
        Index = 0
        InitializeComponent()
        ' FormLoad must run after InitializeComponent because it reads SimpleButton1 and
        ' SvgImageCollection1.
        FormLoad()
    End Sub

#Region "Click Event"
    Public Delegate Sub ClickEventHandler(ByVal sender As Object, ByVal e As EventArgs)
    Public Event Click As ClickEventHandler
    Private Sub SimpleButton1_Click(sender As Object, e As EventArgs) Handles SimpleButton1.Click
        ' The sender passed on is the inner SimpleButton, not this control.
        RaiseEvent Click(sender, e)
    End Sub
#End Region

    Public Sub FormLoad()
        ' Index 1 is read on the next line, so the collection must hold at least two images.
        SimpleButton1.Appearance.Image = New SvgBitmap(SvgImageCollection1(0)).Render(Nothing, 1)
        SimpleButton1.AppearanceHovered.Image = New SvgBitmap(SvgImageCollection1(1)).Render(Nothing, 1)
        SimpleButton1.AppearanceHovered.BackColor = Color.Silver
        SimpleButton1.AppearancePressed.BackColor = Color.Black
        SimpleButton1.Appearance.ForeColor = Color.FromArgb(224, 224, 224)
    End Sub

    Public Property Caption As String
        Get
            Return SimpleButton1.Text
        End Get
        Set(Value As String)
            SimpleButton1.Text = Value
        End Set
    End Property

    Public Property SvgImage As SvgImage
        Get
            Return SimpleButton1.ImageOptions.SvgImage
        End Get
        Set(Value As SvgImage)
        End Set
    End Property

    Public Property SvgImageSize As Size
        Get
            Return SimpleButton1.ImageOptions.SvgImageSize
        End Get
        Set(Value As Size)
        End Set
    End Property

End Class
