' Stand-in for the DockingSuite docking library, written from its callers in AVSEdit: a DockHost
' at the form's edge holds a DockPanel, whose DockControls are tabs. The panel shows the selected
' tab's text as a caption above it and a tab strip below it; a click on a tab selects it.
' Floating, auto-hide and resizing by the mouse are not part of it; the properties for them are
' kept as set.

Namespace DockingSuite

  Public Class DockColors
    Public TabHighlightColor As Color
    Public TabStripBackColor As Color
    Public UseCustomTabStripBackColor As Boolean
  End Class

  ''' <summary>
  ''' The docking area; its panels fill it, 4 pixels from the left edge.
  ''' </summary>
  Public Class DockHost
    Inherits Panel

    Private mColors As New DockColors

    Public ReadOnly Property Colors() As DockColors
      Get
        Return mColors
      End Get
    End Property

    Protected Overrides Sub OnLayout(ByVal e As LayoutEventArgs)
      For Each c As Control In Controls
        If TypeOf c Is DockPanel Then c.Bounds = New Rectangle(4, 0, Math.Max(Width - 4, 0), Height)
      Next
      MyBase.OnLayout(e)
    End Sub
  End Class

  ''' <summary>
  ''' Shows one DockControl at a time, chosen by SelectedTab or a click on its tab.
  ''' </summary>
  Public Class DockPanel
    Inherits Panel

    Private Const CaptionHeight As Integer = 20
    Private Const TabHeight As Integer = 23

    Private mSelectedTab As DockControl
    Public AutoHide As Boolean
    Public DockedHeight As Integer
    Public DockedWidth As Integer

    Public Sub New()
      SetStyle(ControlStyles.ResizeRedraw Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer, True)
    End Sub

    Public Property SelectedTab() As DockControl
      Get
        Return mSelectedTab
      End Get
      Set(ByVal Value As DockControl)
        mSelectedTab = Value
        For Each c As Control In Controls
          c.Visible = c Is Value
        Next
        PerformLayout()
        Invalidate()
      End Set
    End Property

    ''' <summary>
    ''' One tab a DockControl, in the order they were added, each as wide as its image and text.
    ''' </summary>
    Private Function GetTabBounds() As ArrayList
      Dim tabs As New ArrayList
      Dim x As Integer = 2
      Using gr As Graphics = CreateGraphics()
        For Each c As Control In Controls
          Dim w As Integer = CInt(gr.MeasureString(c.Text, Font).Width) + 12
          If CType(c, DockControl).TabImage IsNot Nothing Then w += 18
          tabs.Add(New Rectangle(x, Height - TabHeight, w, TabHeight - 2))
          x += w
        Next
      End Using
      Return tabs
    End Function

    Protected Overrides Sub OnControlAdded(ByVal e As ControlEventArgs)
      MyBase.OnControlAdded(e)
      If mSelectedTab Is Nothing Then SelectedTab = CType(e.Control, DockControl) Else e.Control.Visible = False
    End Sub

    Protected Overrides Sub OnLayout(ByVal e As LayoutEventArgs)
      For Each c As Control In Controls
        c.Bounds = New Rectangle(0, CaptionHeight, Width, Math.Max(Height - CaptionHeight - TabHeight, 0))
      Next
      MyBase.OnLayout(e)
    End Sub

    Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
      MyBase.OnMouseDown(e)
      Dim tabs As ArrayList = GetTabBounds()
      For i As Integer = 0 To tabs.Count - 1
        If CType(tabs(i), Rectangle).Contains(e.Location) Then SelectedTab = CType(Controls(i), DockControl)
      Next
    End Sub

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
      MyBase.OnPaint(e)
      Dim colors As DockColors = CType(Parent, DockHost).Colors
      Dim gr As Graphics = e.Graphics
      Dim sf As New StringFormat
      sf.LineAlignment = StringAlignment.Center

      gr.FillRectangle(SystemBrushes.ActiveCaption, 0, 0, Width, CaptionHeight)
      gr.DrawString(mSelectedTab.Text, Font, SystemBrushes.ActiveCaptionText, New RectangleF(4, 0, Width - 4, CaptionHeight), sf)

      Using b As New SolidBrush(colors.TabStripBackColor)
        gr.FillRectangle(b, 0, Height - TabHeight, Width, TabHeight)
      End Using
      Dim tabs As ArrayList = GetTabBounds()
      For i As Integer = 0 To tabs.Count - 1
        Dim c As DockControl = CType(Controls(i), DockControl)
        Dim r As Rectangle = CType(tabs(i), Rectangle)
        If c Is mSelectedTab Then
          Using b As New SolidBrush(colors.TabHighlightColor)
            gr.FillRectangle(b, r)
          End Using
          gr.DrawRectangle(SystemPens.ControlDark, r)
        End If
        Dim x As Integer = r.Left + 6
        If c.TabImage IsNot Nothing Then
          gr.DrawImage(c.TabImage, x, r.Top + (r.Height - 16) \ 2, 16, 16)
          x += 18
        End If
        gr.DrawString(c.Text, Font, SystemBrushes.ControlText, New RectangleF(x, r.Top, r.Right - x, r.Height), sf)
      Next
    End Sub
  End Class

  ''' <summary>
  ''' One tab of a DockPanel; its Text and TabImage show on the tab.
  ''' </summary>
  Public Class DockControl
    Inherits Panel

    Public Guid As Guid
    Private mTabImage As Image

    Public Property TabImage() As Image
      Get
        Return mTabImage
      End Get
      Set(ByVal Value As Image)
        mTabImage = Value
        Parent.Invalidate()
      End Set
    End Property

    Protected Overrides Sub OnTextChanged(ByVal e As EventArgs)
      MyBase.OnTextChanged(e)
      Parent.Invalidate()
    End Sub
  End Class

End Namespace
