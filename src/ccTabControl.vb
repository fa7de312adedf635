''' <summary>
''' A TabControl that draws its own tab captions (DrawMode OwnerDrawFixed), a disabled page's
''' caption greyed.
''' </summary>
Public Class ccTabControl
    Inherits TabControl

    ' The tab strip is drawn again when a page is enabled or disabled.
    Protected Overrides Sub OnControlAdded(e As ControlEventArgs)
        MyBase.OnControlAdded(e)
        AddHandler e.Control.EnabledChanged, Sub() Invalidate()
    End Sub

    Protected Overrides Sub OnDrawItem(e As DrawItemEventArgs)
        MyBase.OnDrawItem(e)
        Dim Page As TabPage = TabPages(e.Index)
        TextRenderer.DrawText(e.Graphics, Page.Text, Font, e.Bounds,
                              If(Page.Enabled, SystemColors.ControlText, SystemColors.GrayText),
                              TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter)
    End Sub
End Class
