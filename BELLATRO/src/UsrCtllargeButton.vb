' Large action button whose label and rounded coloured background depend on ImageType. The shared
' dictionaries hold one fill colour and one background bitmap per type, and every instance uses
' them. ClearData refills the colours and must run before a button of a real type is resized. On
' each resize the handler paints a new bitmap with FillRoundedRectangle, caches it and assigns it
' to the inner button. Load applies the text colours from ClsCoreData, and clicks are re-raised as
' this control's Click.
Imports DevExpress.XtraEditors
Imports DevExpress.Utils.Svg


Public Class UsrCtllargeButton

#Region "Property"
    Public Enum EnumImageType
        Nessuna
        Avvia
        Scarica
        Aggiorna
        AvviaWeb
    End Enum

    ''' <summary>
    ''' Keys are EnumImageType values stored as Integer.
    ''' </summary>
    Public Shared LargeButtonImage As New Dictionary(Of Integer, Bitmap)
    Public Shared LargeButtonColor As New Dictionary(Of Integer, Color)
    Friend Shared Sub ClearData()
        LargeButtonImage.Clear()
        LargeButtonColor.Clear()
        ' Nessuna gets no colour, and SizeChanged exits early for that type.
        LargeButtonColor.Add(EnumImageType.Aggiorna, ClsCoreData.Color_BtnAggiorna)
        LargeButtonColor.Add(EnumImageType.Avvia, ClsCoreData.Color_BtnAvvia)
        LargeButtonColor.Add(EnumImageType.Scarica, ClsCoreData.Color_BtnScarica)
        LargeButtonColor.Add(EnumImageType.AvviaWeb, ClsCoreData.Color_BtnAvviaWeb)
    End Sub

    Public Shared ButtonSize As New Size
    Private Sub SimpleButton1_SizeChanged(sender As Object, e As EventArgs) Handles SimpleButton1.SizeChanged
        If ImageType = EnumImageType.Nessuna Then Exit Sub

        ' When the size equals the shared ButtonSize, the cached bitmap is reused, so one must
        ' already exist for this type.
        If Not Me.Size = ButtonSize Then
            If LargeButtonImage.ContainsKey(ImageType) Then LargeButtonImage.Remove(ImageType)

            ' The bitmap matches the whole control size. A 120x40 control gives a 120x40 image
            ' with 5-pixel corner radii, drawn through the Integer overload.
            Dim Immagine As New Bitmap(Me.Size.Width, Me.Size.Height)
            Dim Fondo As Graphics
            Fondo = Graphics.FromImage(Immagine)
            Using Pennello As New SolidBrush(LargeButtonColor.Item(ImageType))
                Fondo.FillRoundedRectangle(Pennello, 0, 0, Immagine.Width, Immagine.Height, 5)
            End Using
            Fondo.Save()
            Fondo.Dispose()
            ' The cache is per type rather than per instance. The most recently resized button of
            ' a type replaces the bitmap that other buttons of that type later pick up on their
            ' own resize.
            LargeButtonImage(ImageType) = Immagine
        End If
        ' If ClearData has not run, the colour lookup above fails before this line is reached.
        SimpleButton1.Appearance.Image = LargeButtonImage.Item(ImageType)
    End Sub
#End Region

    Public Sub New()
        InitializeComponent()
    End Sub
    Public Sub FormLoad()
        TextForeColor = ClsCoreData.Color_Text_Fore
        PressedBackColor = ClsCoreData.Color_Text_Pressed
        HoveredForeColor = ClsCoreData.Color_Text_Hovered
    End Sub
    Private _imageType As EnumImageType
    Public Property ImageType() As EnumImageType
        Get
            Return _imageType
        End Get
        Set(ByVal value As EnumImageType)
            _imageType = value
            ' AvviaWeb uses the same label as Avvia. Nessuna and any unlisted value clear the
            ' text. Changing the type does not repaint the background, which only happens on the
            ' next SizeChanged.
            Select Case _imageType
                Case EnumImageType.Avvia, EnumImageType.AvviaWeb
                    SimpleButton1.Text = ClsApplicationProcedure.Traduzione("AVVIA")
                Case EnumImageType.Scarica
                    SimpleButton1.Text = ClsApplicationProcedure.Traduzione("SCARICA")

                Case EnumImageType.Aggiorna
                    SimpleButton1.Text = ClsApplicationProcedure.Traduzione("AGGIORNA")

                Case Else
                    SimpleButton1.Text = ""
            End Select
        End Set
    End Property

    Public Property TextForeColor As Color
        Get
            Return SimpleButton1.Appearance.ForeColor
        End Get
        Set(value As Color)
            SimpleButton1.Appearance.ForeColor = value
        End Set
    End Property

    Public Property HoveredForeColor As Color
        Get
            Return SimpleButton1.AppearanceHovered.ForeColor
        End Get
        Set(value As Color)
            SimpleButton1.AppearanceHovered.ForeColor = value
        End Set
    End Property

    Public Property PressedBackColor As Color
        Get
            Return SimpleButton1.AppearancePressed.ForeColor
        End Get
        Set(value As Color)
            SimpleButton1.AppearancePressed.ForeColor = value
        End Set
    End Property

#Region "Click Event"
    Public Delegate Sub ClickEventHandler(ByVal sender As Object, ByVal e As EventArgs)
    Public Event Click As ClickEventHandler
    Private Sub SimpleButton1_Click(sender As Object, e As EventArgs) Handles SimpleButton1.Click
        RaiseEvent Click(sender, e)
    End Sub
#End Region

    ''' <summary>
    ''' The colours are applied on Load rather than in the constructor, so they come from
    ''' ClsCoreData as it stands when the control loads.
    ''' </summary>
    Private Sub UsrCtllargeButton_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        FormLoad()
    End Sub
End Class
