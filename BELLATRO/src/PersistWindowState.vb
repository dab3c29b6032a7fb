''' <summary>
''' Keeps a form's restore bounds and window state in memory and persists them through
''' ClsApplicationProcedure to a file derived from the base name given to the constructor. Assigning
''' Parent hooks the form's Load, Move, ResizeEnd and Closing events. Load restores location and
''' size, Move and ResizeEnd update the in-memory ClsWindowState, and ResizeEnd and Closing write it
''' out. Parent must be set before the form loads, because the handlers are attached only in its
''' setter and LoadData uses the stored form. Bounds are recorded only while the form is Normal, so
''' maximized or minimized geometry never replaces the restore size.
''' </summary>
Public Class PersistWindowState
    Inherits System.ComponentModel.Component
    Private m_parent As System.Windows.Forms.Form
    Private m_BaseFileName As String
#Region " WindowState "
    ''' <summary>
    ''' Serializable snapshot of the form's state. MemberwiseClone gives a complete copy here
    ''' because every member is an Integer or an enum.
    ''' </summary>
    <Serializable()> Public Class ClsWindowState
        Implements ICloneable

        Public Property NormalLeft As Integer
        Public Property NormalTop As Integer
        Public Property NormalWidth As Integer
        Public Property NormalHeight As Integer
        Public Property WindowState As System.Windows.Forms.FormWindowState

        Public Function Clone() As Object Implements System.ICloneable.Clone
            Return Me.MemberwiseClone
        End Function
    End Class
#End Region
    ''' <summary>
    ''' Live state that the event handlers update. SaveData serializes a clone of it, so changing a
    ''' saved minimized state never touches this instance.
    ''' </summary>
    Public Property WindowState As ClsWindowState = New ClsWindowState
    Public Sub New(ByVal BaseFileName As String)
        MyBase.New()
        Me.m_BaseFileName = BaseFileName
    End Sub
    Public Property Parent() As System.Windows.Forms.Form
        Get
            Return Me.m_parent
        End Get
        Set(ByVal Value As System.Windows.Forms.Form)
            Me.m_parent = Value
            ' The size is seeded from the form's current size so that a save before any resize
            ' does not write a zero size. Left and top stay 0 until the first Move.
            AddHandler Me.m_parent.Closing, AddressOf Me.OnClosing
            AddHandler Me.m_parent.ResizeEnd, AddressOf Me.OnResizeEnd
            AddHandler Me.m_parent.Move, AddressOf Me.OnMove
            AddHandler Me.m_parent.Load, AddressOf Me.OnLoad
            Me.WindowState.NormalWidth = Me.m_parent.Width
            Me.WindowState.NormalHeight = Me.m_parent.Height
        End Set
    End Property

    ''' <summary>
    ''' When False, a Minimized state is saved as Normal, so the form never reopens minimized.
    ''' </summary>
    Private m_allowSaveMinimized As Boolean = False
    Public WriteOnly Property AllowSaveMinimized() As Boolean
        Set(ByVal Value As Boolean)
            Me.m_allowSaveMinimized = Value
        End Set
    End Property

    ''' <summary>
    ''' Size is taken only in the Normal state, so maximizing keeps the earlier restore size. Each
    ''' completed resize is written to disk at once.
    ''' </summary>
    Private Sub OnResizeEnd(ByVal sender As Object, ByVal e As EventArgs)
        If (Me.m_parent.WindowState = Windows.Forms.FormWindowState.Normal) Then
            Me.WindowState.NormalWidth = Me.m_parent.Width
            Me.WindowState.NormalHeight = Me.m_parent.Height

            Me.SaveData()
        End If
    End Sub
    ''' <summary>
    ''' Position is taken only in the Normal state, but the window state is copied on every Move. It
    ''' is not saved here; the next ResizeEnd or Closing writes it.
    ''' </summary>
    Private Sub OnMove(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If (Me.m_parent.WindowState = Windows.Forms.FormWindowState.Normal) Then
            Me.WindowState.NormalLeft = Me.m_parent.Left
            Me.WindowState.NormalTop = Me.m_parent.Top
        End If
        Me.WindowState.WindowState = Me.m_parent.WindowState

    End Sub

    Public Sub SaveData()
        Dim localFile As String = ClsApplicationProcedure.SetLocalFile(m_BaseFileName)
        ' The substitution below works on this copy, so the live WindowState keeps its real value.
        Dim cws As ClsWindowState = CType(Me.WindowState.Clone, ClsWindowState)
        If Me.m_allowSaveMinimized = False Then
            If cws.WindowState = Windows.Forms.FormWindowState.Minimized Then
                cws.WindowState = Windows.Forms.FormWindowState.Normal
            End If
        End If
        ' Serialization errors are shown rather than thrown, so a failed save does not interrupt
        ' closing.
        Try
            Call ClsApplicationProcedure.SerializeData(localFile, cws)
        Catch ex As Exception
            ClsApplicationProcedure.ShowError(ex)
        End Try


    End Sub

    Private Sub OnClosing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs)
        Me.SaveData()
    End Sub

    ''' <summary>
    ''' An empty or null path means nothing is restored. Only location and size are applied; the
    ''' saved window state is read but not used, and the loaded values are not copied into
    ''' WindowState.
    ''' </summary>
    Public Sub LoadData()
        Dim localFile As String = ClsApplicationProcedure.GetLocalFile(m_BaseFileName, True)
        If Not String.IsNullOrEmpty(localFile) Then
            Try
                Dim cws As ClsWindowState = New ClsWindowState
                If ClsApplicationProcedure.DeSerializeData(localFile, cws, True) Then
                    ' The new bounds are queued on the form's message loop, so they are applied
                    ' after the Load handling returns rather than during it.
                    Me.m_parent.BeginInvoke(Sub()
                                                Me.m_parent.Location = New Point(cws.NormalLeft, cws.NormalTop)
                                                Me.m_parent.Size = New Size(cws.NormalWidth, cws.NormalHeight)
                                                Me.m_parent.Refresh()
                                            End Sub)
                End If
            Catch ex As Exception
                ClsApplicationProcedure.ShowError(ex)
            End Try
        End If
    End Sub
    Private Sub OnLoad(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Me.LoadData()

    End Sub


End Class
