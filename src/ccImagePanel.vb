''' <summary>
''' A Panel that shows ClientBackgroundImage fitted to its client area. While IsZoomAndDragEnabled,
''' the mouse wheel zooms about the pointer and dragging with the left button moves the chart.
''' </summary>
Public Class ccImagePanel
    Inherits Panel

    Private m_Image As Image
    ' Where the image is drawn, in client coordinates.
    Private m_View As RectangleF
    Private m_DragStart As Point

    Public Property IsZoomAndDragEnabled As Boolean

    Public Sub New()
        DoubleBuffered = True
        ResizeRedraw = True
        SetStyle(ControlStyles.Selectable, True)
    End Sub

    ''' <summary>
    ''' A new image starts unzoomed.
    ''' </summary>
    Public Property ClientBackgroundImage As Image
        Get
            Return m_Image
        End Get
        Set(value As Image)
            m_Image = value
            FitView()
        End Set
    End Property

    Private Sub FitView()
        If m_Image IsNot Nothing Then
            Dim Scale As Single = Math.Min(CSng(ClientSize.Width / m_Image.Width), CSng(ClientSize.Height / m_Image.Height))
            Dim Size As New SizeF(m_Image.Width * Scale, m_Image.Height * Scale)
            m_View = New RectangleF((ClientSize.Width - Size.Width) / 2, (ClientSize.Height - Size.Height) / 2, Size.Width, Size.Height)
        End If
        Invalidate()
    End Sub

    Protected Overrides Sub OnResize(e As EventArgs)
        MyBase.OnResize(e)
        FitView()
    End Sub

    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        MyBase.OnPaint(e)
        If m_Image IsNot Nothing Then e.Graphics.DrawImage(m_Image, m_View)
    End Sub

    Protected Overrides Sub OnMouseEnter(e As EventArgs)
        MyBase.OnMouseEnter(e)
        ' The wheel goes to the focused control.
        If IsZoomAndDragEnabled Then Focus()
    End Sub

    Protected Overrides Sub OnMouseWheel(e As MouseEventArgs)
        MyBase.OnMouseWheel(e)
        If Not IsZoomAndDragEnabled OrElse m_Image Is Nothing Then Exit Sub
        Dim Factor As Single = If(e.Delta > 0, 1.25F, 0.8F)
        Dim FitWidth As Single = Math.Min(CSng(ClientSize.Width / m_Image.Width), CSng(ClientSize.Height / m_Image.Height)) * m_Image.Width
        ' Zooming out stops at the fitted view, zooming in at eight times that.
        If m_View.Width * Factor <= FitWidth Then
            FitView()
        ElseIf m_View.Width * Factor <= 8 * FitWidth Then
            m_View = New RectangleF(e.X - (e.X - m_View.X) * Factor, e.Y - (e.Y - m_View.Y) * Factor,
                                    m_View.Width * Factor, m_View.Height * Factor)
            Invalidate()
        End If
    End Sub

    Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
        MyBase.OnMouseDown(e)
        If IsZoomAndDragEnabled Then Focus()
        m_DragStart = e.Location
    End Sub

    Protected Overrides Sub OnMouseMove(e As MouseEventArgs)
        MyBase.OnMouseMove(e)
        If IsZoomAndDragEnabled AndAlso e.Button = MouseButtons.Left Then
            m_View.Offset(e.X - m_DragStart.X, e.Y - m_DragStart.Y)
            m_DragStart = e.Location
            Invalidate()
        End If
    End Sub
End Class
