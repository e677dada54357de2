' Stand-in for DockPanelSuite's VS2005 theme (its theme packages are not served): a plain ThemeBase
' whose factories give DockPanel what it needs to show its panes - document and tool-window tab
' strips, tool-window captions with a close button, the strip of auto-hidden panes, splitters that
' resize the docked areas, and the indicators DockPanel uses while a pane is dragged.
Imports System.Drawing.Drawing2D

Namespace WeifenLuo.WinFormsUI.Docking

    Public Class VS2005Theme
        Inherits ThemeBase

        Public Sub New()
            Skin = New DockPanelSkin()
            Extender.DockPaneStripFactory = New PlainDockPaneStripFactory()
            Extender.DockPaneCaptionFactory = New PlainDockPaneCaptionFactory()
            Extender.AutoHideStripFactory = New PlainAutoHideStripFactory()
            Extender.AutoHideWindowFactory = New PlainAutoHideWindowFactory()
            Extender.DockWindowFactory = New PlainDockWindowFactory()
            Extender.WindowSplitterControlFactory = New PlainWindowSplitterControlFactory()
            Extender.DockPaneSplitterControlFactory = New PlainDockPaneSplitterControlFactory()
            Extender.DockIndicatorFactory = New PlainDockIndicatorFactory()
            Extender.DockOutlineFactory = New PlainDockOutlineFactory()
            Extender.PaneIndicatorFactory = New PlainPaneIndicatorFactory()
            Extender.PanelIndicatorFactory = New PlainPanelIndicatorFactory()
        End Sub

    End Class

#Region "Factories"

    Friend Class PlainDockPaneStripFactory
        Implements DockPanelExtender.IDockPaneStripFactory
        Public Function CreateDockPaneStrip(ByVal pane As DockPane) As DockPaneStripBase Implements DockPanelExtender.IDockPaneStripFactory.CreateDockPaneStrip
            Return New PlainDockPaneStrip(pane)
        End Function
    End Class

    Friend Class PlainDockPaneCaptionFactory
        Implements DockPanelExtender.IDockPaneCaptionFactory
        Public Function CreateDockPaneCaption(ByVal pane As DockPane) As DockPaneCaptionBase Implements DockPanelExtender.IDockPaneCaptionFactory.CreateDockPaneCaption
            Return New PlainDockPaneCaption(pane)
        End Function
    End Class

    Friend Class PlainAutoHideStripFactory
        Implements DockPanelExtender.IAutoHideStripFactory
        Public Function CreateAutoHideStrip(ByVal panel As DockPanel) As AutoHideStripBase Implements DockPanelExtender.IAutoHideStripFactory.CreateAutoHideStrip
            Return New PlainAutoHideStrip(panel)
        End Function
    End Class

    Friend Class PlainAutoHideWindowFactory
        Implements DockPanelExtender.IAutoHideWindowFactory
        Public Function CreateAutoHideWindow(ByVal panel As DockPanel) As DockPanel.AutoHideWindowControl Implements DockPanelExtender.IAutoHideWindowFactory.CreateAutoHideWindow
            Return New PlainAutoHideWindow(panel)
        End Function
    End Class

    ''' <summary>The window an auto-hidden pane slides out in: its splitter on the side facing the
    ''' documents, the active pane filling the rest, the other panes moved out of sight.</summary>
    Friend Class PlainAutoHideWindow
        Inherits DockPanel.AutoHideWindowControl

        Public Sub New(ByVal dockPanel As DockPanel)
            MyBase.New(dockPanel)
        End Sub

        Protected Overrides Sub OnLayout(ByVal levent As LayoutEventArgs)
            Select Case DockState
                Case DockState.DockLeftAutoHide
                    m_splitter.Dock = DockStyle.Right
                Case DockState.DockRightAutoHide
                    m_splitter.Dock = DockStyle.Left
                Case DockState.DockTopAutoHide
                    m_splitter.Dock = DockStyle.Bottom
                Case DockState.DockBottomAutoHide
                    m_splitter.Dock = DockStyle.Top
            End Select
            Dim shown As Rectangle = DisplayingRectangle
            Dim hidden As New Rectangle(-shown.Width, shown.Y, shown.Width, shown.Height)
            For Each c As Control In Controls
                Dim pane As DockPane = TryCast(c, DockPane)
                If pane Is Nothing Then Continue For
                pane.Bounds = If(pane Is ActivePane, shown, hidden)
            Next
            MyBase.OnLayout(levent)
        End Sub

    End Class

    Friend Class PlainDockWindowFactory
        Implements DockPanelExtender.IDockWindowFactory
        Public Function CreateDockWindow(ByVal dockPanel As DockPanel, ByVal dockState As DockState) As DockWindow Implements DockPanelExtender.IDockWindowFactory.CreateDockWindow
            Return New PlainDockWindow(dockPanel, dockState)
        End Function
    End Class

    Friend Class PlainWindowSplitterControlFactory
        Implements DockPanelExtender.IWindowSplitterControlFactory
        Public Function CreateSplitterControl(ByVal host As ISplitterHost) As SplitterBase Implements DockPanelExtender.IWindowSplitterControlFactory.CreateSplitterControl
            Return New PlainWindowSplitter(host)
        End Function
    End Class

    Friend Class PlainDockPaneSplitterControlFactory
        Implements DockPanelExtender.IDockPaneSplitterControlFactory
        Public Function CreateSplitterControl(ByVal pane As DockPane) As DockPane.SplitterControlBase Implements DockPanelExtender.IDockPaneSplitterControlFactory.CreateSplitterControl
            Return New DockPane.SplitterControlBase(pane)
        End Function
    End Class

    Friend Class PlainDockIndicatorFactory
        Implements DockPanelExtender.IDockIndicatorFactory
        Public Function CreateDockIndicator(ByVal dockDragHandler As DockPanel.DockDragHandler) As DockPanel.DockDragHandler.DockIndicator Implements DockPanelExtender.IDockIndicatorFactory.CreateDockIndicator
            Return New DockPanel.DockDragHandler.DockIndicator(dockDragHandler)
        End Function
    End Class

    Friend Class PlainDockOutlineFactory
        Implements DockPanelExtender.IDockOutlineFactory
        Public Function CreateDockOutline() As DockOutlineBase Implements DockPanelExtender.IDockOutlineFactory.CreateDockOutline
            Return New PlainDockOutline()
        End Function
    End Class

    Friend Class PlainPaneIndicatorFactory
        Implements DockPanelExtender.IPaneIndicatorFactory
        Public Function CreatePaneIndicator(ByVal theme As ThemeBase) As DockPanel.IPaneIndicator Implements DockPanelExtender.IPaneIndicatorFactory.CreatePaneIndicator
            Return New PlainPaneIndicator()
        End Function
    End Class

    Friend Class PlainPanelIndicatorFactory
        Implements DockPanelExtender.IPanelIndicatorFactory
        Public Function CreatePanelIndicator(ByVal style As DockStyle, ByVal theme As ThemeBase) As DockPanel.IPanelIndicator Implements DockPanelExtender.IPanelIndicatorFactory.CreatePanelIndicator
            Return New PlainPanelIndicator(style)
        End Function
    End Class

#End Region

#Region "Tab strip of a pane"

    ''' <summary>Tabs of a pane: documents on top with their icon and a close button for the active
    ''' one; tool windows at the bottom, shown only when a pane holds more than one.</summary>
    Friend Class PlainDockPaneStrip
        Inherits DockPaneStripBase

        Private Const CloseSize As Integer = 16
        Private _offset As Integer

        Public Sub New(ByVal pane As DockPane)
            MyBase.New(pane)
            SetStyle(ControlStyles.ResizeRedraw Or ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer, True)
        End Sub

        Private ReadOnly Property IsDocument As Boolean
            Get
                Return Appearance = DockPane.AppearanceStyle.Document
            End Get
        End Property

        Private ReadOnly Property ShowIcons As Boolean
            Get
                Return IsDocument AndAlso DockPane.DockPanel.ShowDocumentIcon
            End Get
        End Property

        Protected Overrides Function MeasureHeight() As Integer
            If Not IsDocument AndAlso Tabs.Count <= 1 Then Return 0
            Return Math.Max(Font.Height, If(ShowIcons, 16, 0)) + 8
        End Function

        Private Function TabWidth(ByVal tab As Tab) As Integer
            Return TextRenderer.MeasureText(tab.Content.DockHandler.TabText, Font).Width + 12 + If(ShowIcons, 20, 0)
        End Function

        Private ReadOnly Property TabAreaWidth As Integer
            Get
                Return Math.Max(0, Width - If(IsDocument, CloseSize + 6, 0))
            End Get
        End Property

        ''' <summary>Bounds of every tab, documents shifted by the scroll offset.</summary>
        Private Function TabRectangles() As List(Of Rectangle)
            Dim result As New List(Of Rectangle)
            Dim x As Integer = If(IsDocument, 2 - _offset, 0)
            For i As Integer = 0 To Tabs.Count - 1
                Dim w As Integer = TabWidth(Tabs(i))
                If IsDocument Then
                    result.Add(New Rectangle(x, 2, w, Height - 2))
                Else
                    result.Add(New Rectangle(x, 0, w, Height - 2))
                End If
                x += w
            Next
            Return result
        End Function

        Private Function CloseRectangle() As Rectangle
            Return New Rectangle(Width - CloseSize - 4, (Height - CloseSize) \ 2, CloseSize, CloseSize)
        End Function

        Private Function ActiveHandler() As DockContentHandler
            If DockPane.ActiveContent Is Nothing Then Return Nothing
            Return DockPane.ActiveContent.DockHandler
        End Function

        Protected Overrides Sub EnsureTabVisible(ByVal content As IDockContent)
            If Not IsDocument Then Return
            Dim index As Integer = Tabs.IndexOf(content)
            If index < 0 Then Return
            Dim r As Rectangle = TabRectangles()(index)
            Dim left As Integer = r.X + _offset
            If r.X < 0 Then
                _offset = left - 2
            ElseIf r.Right > TabAreaWidth Then
                _offset = Math.Max(0, left + r.Width - TabAreaWidth)
            End If
            Invalidate()
        End Sub

        Protected Overloads Overrides Function HitTest(ByVal point As Point) As Integer
            Dim rects As List(Of Rectangle) = TabRectangles()
            For i As Integer = 0 To rects.Count - 1
                If rects(i).Contains(point) AndAlso (Not IsDocument OrElse point.X < TabAreaWidth) Then Return i
            Next
            Return -1
        End Function

        Protected Overrides Function GetTabBounds(ByVal tab As Tab) As Rectangle
            Dim index As Integer = Tabs.IndexOf(tab)
            If index < 0 Then Return Rectangle.Empty
            Return TabRectangles()(index)
        End Function

        Public Overrides Function GetOutline(ByVal index As Integer) As GraphicsPath
            Dim path As New GraphicsPath()
            If index >= 0 AndAlso index < Tabs.Count Then path.AddRectangle(RectangleToScreen(TabRectangles()(index)))
            Return path
        End Function

        Protected Overrides Sub OnRefreshChanges()
            MyBase.OnRefreshChanges()
            Invalidate()
            SyncActiveDocument()
        End Sub

        ''' <summary>Where DockPanel runs no focus hooks (Mono), it learns which document is active
        ''' only when it resumes its layout; when another tab of a document pane becomes active, a
        ''' suspend/resume of the panel brings its ActiveDocument up to date.</summary>
        Private Sub SyncActiveDocument()
            If _syncing OrElse Not IsDocument OrElse DockPane.ActiveContent Is Nothing Then Return
            Dim panel As DockPanel = DockPane.DockPanel
            If panel Is Nothing OrElse panel.ActiveDocument Is DockPane.ActiveContent Then Return
            _syncing = True
            Try
                panel.SuspendLayout(True)
                panel.ResumeLayout(True, True)
            Finally
                _syncing = False
            End Try
        End Sub
        Private _syncing As Boolean

        ''' <summary>
        ''' Tabs are drawn as flat rectangles with no scroll buttons and no window-list button,
        ''' unlike DockPanelSuite's VS2005 document strip, which has a window-list button. Document
        ''' tabs past TabAreaWidth are clipped, and they come into view only when EnsureTabVisible
        ''' shifts _offset for a tab that has been made active.
        ''' </summary>
        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            Dim g As Graphics = e.Graphics
            g.Clear(SystemColors.Control)
            Dim rects As List(Of Rectangle) = TabRectangles()
            If IsDocument Then
                g.DrawLine(SystemPens.ControlDark, 0, Height - 1, Width, Height - 1)
                g.SetClip(New Rectangle(0, 0, TabAreaWidth, Height))
            End If
            For i As Integer = 0 To Tabs.Count - 1
                Dim handler As DockContentHandler = Tabs(i).Content.DockHandler
                Dim r As Rectangle = rects(i)
                Dim isActive As Boolean = Tabs(i).Content Is DockPane.ActiveContent
                If isActive Then
                    g.FillRectangle(SystemBrushes.Window, r)
                    g.DrawRectangle(SystemPens.ControlDark, r.X, r.Y, r.Width - 1, r.Height - If(IsDocument, 0, 1))
                Else
                    g.DrawLine(SystemPens.ControlDark, r.Right - 1, r.Y + 3, r.Right - 1, r.Bottom - 3)
                End If
                Dim textRect As New Rectangle(r.X + 6, r.Y, r.Width - 12, r.Height)
                If ShowIcons AndAlso handler.Icon IsNot Nothing Then
                    g.DrawIcon(handler.Icon, New Rectangle(r.X + 4, r.Y + (r.Height - 16) \ 2, 16, 16))
                    textRect = New Rectangle(r.X + 24, r.Y, r.Width - 30, r.Height)
                End If
                TextRenderer.DrawText(g, handler.TabText, Font, textRect, If(isActive, SystemColors.ControlText, SystemColors.GrayText),
                                      TextFormatFlags.VerticalCenter Or TextFormatFlags.SingleLine Or TextFormatFlags.EndEllipsis Or TextFormatFlags.NoPrefix)
            Next
            g.ResetClip()
            Dim active As DockContentHandler = ActiveHandler()
            If IsDocument AndAlso active IsNot Nothing AndAlso active.CloseButtonVisible Then
                DrawCross(g, CloseRectangle(), If(active.CloseButton, SystemColors.ControlText, SystemColors.GrayText))
            End If
        End Sub

        Friend Shared Sub DrawCross(ByVal g As Graphics, ByVal r As Rectangle, ByVal color As Color)
            Using p As New Pen(color, 2)
                g.DrawLine(p, r.X + 4, r.Y + 4, r.Right - 5, r.Bottom - 5)
                g.DrawLine(p, r.Right - 5, r.Y + 4, r.X + 4, r.Bottom - 5)
            End Using
        End Sub

        Protected Overrides Sub OnMouseUp(ByVal e As MouseEventArgs)
            Dim active As DockContentHandler = ActiveHandler()
            If IsDocument AndAlso e.Button = MouseButtons.Left AndAlso active IsNot Nothing AndAlso active.CloseButtonVisible AndAlso
               active.CloseButton AndAlso CloseRectangle().Contains(e.Location) Then
                Dim index As Integer = Tabs.IndexOf(DockPane.ActiveContent)
                If index >= 0 Then TryCloseTab(index)
                Return
            End If
            MyBase.OnMouseUp(e)
        End Sub

    End Class

#End Region

#Region "Caption of a tool-window pane"

    ''' <summary>Title bar of a tool-window pane with its caption text and a close button.</summary>
    Friend Class PlainDockPaneCaption
        Inherits DockPaneCaptionBase

        Private Const ButtonSize As Integer = 16

        Public Sub New(ByVal pane As DockPane)
            MyBase.New(pane)
            SetStyle(ControlStyles.ResizeRedraw Or ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer, True)
        End Sub

        Protected Overrides Function MeasureHeight() As Integer
            Return Math.Max(Font.Height, ButtonSize) + 6
        End Function

        ''' <summary>
        ''' Only a close button is drawn and hit-tested here. DockPanelSuite's VS2005 caption also
        ''' has an auto-hide (pin) button and an options button, so in this stub a tool-window pane
        ''' cannot be pinned or unpinned from its caption.
        ''' </summary>
        Private Function CloseRectangle() As Rectangle
            Return New Rectangle(Width - ButtonSize - 3, (Height - ButtonSize) \ 2, ButtonSize, ButtonSize)
        End Function

        Private Function ShowsClose() As Boolean
            Return DockPane.ActiveContent IsNot Nothing AndAlso DockPane.ActiveContent.DockHandler.CloseButtonVisible
        End Function

        Protected Overrides Sub OnRefreshChanges()
            MyBase.OnRefreshChanges()
            Invalidate()
        End Sub

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            Dim g As Graphics = e.Graphics
            Dim activated As Boolean = DockPane.IsActivated
            g.Clear(If(activated, SystemColors.ActiveCaption, SystemColors.Control))
            Dim textColor As Color = If(activated, SystemColors.ActiveCaptionText, SystemColors.ControlText)
            Dim textRect As New Rectangle(4, 0, Width - 8 - If(ShowsClose(), ButtonSize + 3, 0), Height)
            TextRenderer.DrawText(g, DockPane.CaptionText, Font, textRect, textColor,
                                  TextFormatFlags.VerticalCenter Or TextFormatFlags.SingleLine Or TextFormatFlags.EndEllipsis Or TextFormatFlags.NoPrefix)
            If ShowsClose() Then
                PlainDockPaneStrip.DrawCross(g, CloseRectangle(), If(DockPane.ActiveContent.DockHandler.CloseButton, textColor, SystemColors.GrayText))
            End If
            If Not activated Then g.DrawRectangle(SystemPens.ControlDark, 0, 0, Width - 1, Height - 1)
        End Sub

        Protected Overrides Sub OnMouseUp(ByVal e As MouseEventArgs)
            If e.Button = MouseButtons.Left AndAlso ShowsClose() AndAlso DockPane.ActiveContent.DockHandler.CloseButton AndAlso CloseRectangle().Contains(e.Location) Then
                DockPane.CloseActiveContent()
                Return
            End If
            MyBase.OnMouseUp(e)
        End Sub

    End Class

#End Region

#Region "Strip of auto-hidden panes"

    ''' <summary>Tabs of the auto-hidden panes along the edges of the DockPanel; hovering or
    ''' clicking one slides its pane out (done by the base class through HitTest).</summary>
    Friend Class PlainAutoHideStrip
        Inherits AutoHideStripBase

        Private Shared ReadOnly States As DockState() = {DockState.DockLeftAutoHide, DockState.DockRightAutoHide, DockState.DockTopAutoHide, DockState.DockBottomAutoHide}

        Public Sub New(ByVal panel As DockPanel)
            MyBase.New(panel)
            SetStyle(ControlStyles.ResizeRedraw Or ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer, True)
        End Sub

        Protected Overrides Function MeasureHeight() As Integer
            Return Font.Height + 8
        End Function

        ' DockPanel sizes this strip to its whole client area and clips it to the strips with a
        ' Region, which Mono's child windows do not honour. Kept behind the dock windows (which never
        ' cover the strips) it shows the same.
        Protected Overrides Sub OnParentChanged(ByVal e As EventArgs)
            MyBase.OnParentChanged(e)
            If Parent IsNot Nothing Then AddHandler Parent.Layout, AddressOf KeepBehind
        End Sub

        Private Sub KeepBehind(ByVal sender As Object, ByVal e As LayoutEventArgs)
            Dim owner As Control = TryCast(sender, Control)
            If owner Is Nothing OrElse owner IsNot Parent Then Return
            If owner.Controls.GetChildIndex(Me) <> owner.Controls.Count - 1 Then owner.Controls.SetChildIndex(Me, owner.Controls.Count - 1)
        End Sub

        Private Shared Function IsVertical(ByVal state As DockState) As Boolean
            Return state = DockState.DockLeftAutoHide OrElse state = DockState.DockRightAutoHide
        End Function

        ''' <summary>Every auto-hide tab with its bounds and the side it sits on.</summary>
        Private Iterator Function TabLayout() As IEnumerable(Of Tuple(Of Tab, Rectangle, DockState))
            For Each state As DockState In States
                Dim strip As Rectangle = GetTabStripRectangle(state)
                Dim pos As Integer = 0
                For Each pane As Pane In GetPanes(state)
                    For Each tab As Tab In pane.AutoHideTabs
                        Dim length As Integer = TextRenderer.MeasureText(tab.Content.DockHandler.TabText, Font).Width + 16
                        If IsVertical(state) Then
                            Yield Tuple.Create(tab, New Rectangle(strip.X, strip.Y + pos, strip.Width, length), state)
                        Else
                            Yield Tuple.Create(tab, New Rectangle(strip.X + pos, strip.Y, length, strip.Height), state)
                        End If
                        pos += length
                    Next
                    pos += 6
                Next
            Next
        End Function

        Protected Overrides Function GetTabBounds(ByVal tab As Tab) As Rectangle
            For Each t In TabLayout()
                If t.Item1 Is tab Then Return t.Item2
            Next
            Return Rectangle.Empty
        End Function

        Protected Overrides Function HitTest(ByVal point As Point) As IDockContent
            For Each t In TabLayout()
                If t.Item2.Contains(point) Then Return t.Item1.Content
            Next
            Return Nothing
        End Function

        Protected Overrides Sub OnRefreshChanges()
            MyBase.OnRefreshChanges()
            Invalidate()
        End Sub

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            Dim g As Graphics = e.Graphics
            g.Clear(SystemColors.Control)
            For Each t In TabLayout()
                Dim r As Rectangle = t.Item2
                g.DrawRectangle(SystemPens.ControlDark, r.X, r.Y, r.Width - 1, r.Height - 1)
                Dim text As String = t.Item1.Content.DockHandler.TabText
                If IsVertical(t.Item3) Then
                    ' Turned a quarter round about the tab's centre, the text runs down the tab.
                    Dim saved As GraphicsState = g.Save()
                    g.TranslateTransform(r.X + r.Width / 2.0F, r.Y + r.Height / 2.0F)
                    g.RotateTransform(90)
                    Using f As New StringFormat(StringFormatFlags.NoWrap) With {.Alignment = StringAlignment.Center, .LineAlignment = StringAlignment.Center}
                        g.DrawString(text, Font, SystemBrushes.ControlText, New RectangleF(-r.Height / 2.0F, -r.Width / 2.0F, r.Height, r.Width), f)
                    End Using
                    g.Restore(saved)
                Else
                    TextRenderer.DrawText(g, text, Font, r, SystemColors.ControlText, TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter Or TextFormatFlags.SingleLine)
                End If
            Next
        End Sub

    End Class

#End Region

#Region "Windows and splitters"

    Friend Class PlainDockWindow
        Inherits DockWindow

        Public Sub New(ByVal dockPanel As DockPanel, ByVal dockState As DockState)
            MyBase.New(dockPanel, dockState)
        End Sub

    End Class

    ''' <summary>The bar between a docked area and the documents; dragging it resizes the area.</summary>
    Friend Class PlainWindowSplitter
        Inherits SplitterBase

        Private ReadOnly _host As ISplitterHost

        Public Sub New(ByVal host As ISplitterHost)
            _host = host
        End Sub

        Protected Overrides ReadOnly Property SplitterSize As Integer
            Get
                Dim measures As Measures = _host.DockPanel.Theme.Measures
                Return If(_host.IsDockWindow, measures.SplitterSize, measures.AutoHideSplitterSize)
            End Get
        End Property

        Protected Overrides Sub StartDrag()
            Dim source As ISplitterDragSource = TryCast(_host, ISplitterDragSource)
            If source IsNot Nothing AndAlso Parent IsNot Nothing Then _host.DockPanel.BeginDrag(source, Parent.RectangleToScreen(Bounds))
        End Sub

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            e.Graphics.Clear(SystemColors.Control)
        End Sub

    End Class

#End Region

#Region "Drag indicators"

    ''' <summary>The outline of where a dragged pane would dock. DockPanel shows the docking result
    ''' itself once the drag ends; this theme draws no preview on the way.</summary>
    Friend Class PlainDockOutline
        Inherits DockOutlineBase

        Protected Overrides Sub OnShow()
        End Sub

        Protected Overrides Sub OnClose()
        End Sub

    End Class

    ''' <summary>A square arrow button at an edge of the DockPanel: dropping on it docks to that edge.</summary>
    Friend Class PlainPanelIndicator
        Inherits Control
        Implements DockPanel.IPanelIndicator

        Private ReadOnly _style As DockStyle
        Private _status As DockStyle = DockStyle.None

        Public Sub New(ByVal style As DockStyle)
            _style = style
            Size = New Size(32, 32)
            SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer, True)
        End Sub

        Public Property Status As DockStyle Implements DockPanel.IHitTest.Status
            Get
                Return _status
            End Get
            Set(ByVal value As DockStyle)
                _status = value
                Invalidate()
            End Set
        End Property

        Public Function HitTest(ByVal pt As Point) As DockStyle Implements DockPanel.IHitTest.HitTest
            Return If(Visible AndAlso ClientRectangle.Contains(PointToClient(pt)), _style, DockStyle.None)
        End Function

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            PlainPaneIndicator.DrawTarget(e.Graphics, ClientRectangle, _style, _status = _style)
        End Sub

        Private Property Location1 As Point Implements DockPanel.IPanelIndicator.Location
            Get
                Return Location
            End Get
            Set(ByVal value As Point)
                Location = value
            End Set
        End Property

        Private Property Visible1 As Boolean Implements DockPanel.IPanelIndicator.Visible
            Get
                Return Visible
            End Get
            Set(ByVal value As Boolean)
                Visible = value
            End Set
        End Property

        Private ReadOnly Property Bounds1 As Rectangle Implements DockPanel.IPanelIndicator.Bounds
            Get
                Return Bounds
            End Get
        End Property

        Private ReadOnly Property Width1 As Integer Implements DockPanel.IPanelIndicator.Width
            Get
                Return Width
            End Get
        End Property

        Private ReadOnly Property Height1 As Integer Implements DockPanel.IPanelIndicator.Height
            Get
                Return Height
            End Get
        End Property

    End Class

    ''' <summary>The five-way cross over a pane: dropping on a side docks beside it, on the middle
    ''' into it.</summary>
    Friend Class PlainPaneIndicator
        Inherits Control
        Implements DockPanel.IPaneIndicator

        Private Const Cell As Integer = 30
        Private _status As DockStyle = DockStyle.None

        Public Sub New()
            Size = New Size(Cell * 3, Cell * 3)
            SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer, True)
        End Sub

        Private Shared Function Parts() As Dictionary(Of DockStyle, Rectangle)
            Return New Dictionary(Of DockStyle, Rectangle) From {
                {DockStyle.Top, New Rectangle(Cell, 0, Cell, Cell)},
                {DockStyle.Left, New Rectangle(0, Cell, Cell, Cell)},
                {DockStyle.Fill, New Rectangle(Cell, Cell, Cell, Cell)},
                {DockStyle.Right, New Rectangle(Cell * 2, Cell, Cell, Cell)},
                {DockStyle.Bottom, New Rectangle(Cell, Cell * 2, Cell, Cell)}}
        End Function

        Public Property Status As DockStyle Implements DockPanel.IHitTest.Status
            Get
                Return _status
            End Get
            Set(ByVal value As DockStyle)
                _status = value
                Invalidate()
            End Set
        End Property

        Public Function HitTest(ByVal pt As Point) As DockStyle Implements DockPanel.IHitTest.HitTest
            If Not Visible Then Return DockStyle.None
            Dim p As Point = PointToClient(pt)
            For Each part In Parts()
                If part.Value.Contains(p) Then Return part.Key
            Next
            Return DockStyle.None
        End Function

        Public ReadOnly Property DisplayingGraphicsPath As GraphicsPath Implements DockPanel.IPaneIndicator.DisplayingGraphicsPath
            Get
                Dim path As New GraphicsPath()
                For Each part In Parts()
                    path.AddRectangle(part.Value)
                Next
                Return path
            End Get
        End Property

        ''' <summary>
        ''' Each target is drawn as a flat square with a filled half or centre by DrawTarget.
        ''' DockPanelSuite's VS2005 theme draws its dock indicators from bitmap images of arrows
        ''' instead.
        ''' </summary>
        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            For Each part In Parts()
                DrawTarget(e.Graphics, part.Value, part.Key, _status = part.Key)
            Next
        End Sub

        Friend Shared Sub DrawTarget(ByVal g As Graphics, ByVal r As Rectangle, ByVal style As DockStyle, ByVal hot As Boolean)
            g.FillRectangle(If(hot, SystemBrushes.Highlight, SystemBrushes.Control), r)
            g.DrawRectangle(SystemPens.ControlDark, r.X, r.Y, r.Width - 1, r.Height - 1)
            Dim inner As Rectangle = Rectangle.Inflate(r, -r.Width \ 4, -r.Height \ 4)
            Select Case style
                Case DockStyle.Top
                    inner.Height \= 2
                Case DockStyle.Bottom
                    inner = New Rectangle(inner.X, inner.Y + inner.Height \ 2, inner.Width, inner.Height \ 2)
                Case DockStyle.Left
                    inner.Width \= 2
                Case DockStyle.Right
                    inner = New Rectangle(inner.X + inner.Width \ 2, inner.Y, inner.Width \ 2, inner.Height)
            End Select
            g.FillRectangle(SystemBrushes.ControlDark, inner)
        End Sub

        Private Property Location1 As Point Implements DockPanel.IPaneIndicator.Location
            Get
                Return Location
            End Get
            Set(ByVal value As Point)
                Location = value
            End Set
        End Property

        Private Property Visible1 As Boolean Implements DockPanel.IPaneIndicator.Visible
            Get
                Return Visible
            End Get
            Set(ByVal value As Boolean)
                Visible = value
            End Set
        End Property

        Private ReadOnly Property Left1 As Integer Implements DockPanel.IPaneIndicator.Left
            Get
                Return Left
            End Get
        End Property

        Private ReadOnly Property Top1 As Integer Implements DockPanel.IPaneIndicator.Top
            Get
                Return Top
            End Get
        End Property

        Private ReadOnly Property Right1 As Integer Implements DockPanel.IPaneIndicator.Right
            Get
                Return Right
            End Get
        End Property

        Private ReadOnly Property Bottom1 As Integer Implements DockPanel.IPaneIndicator.Bottom
            Get
                Return Bottom
            End Get
        End Property

        Private ReadOnly Property ClientRectangle1 As Rectangle Implements DockPanel.IPaneIndicator.ClientRectangle
            Get
                Return ClientRectangle
            End Get
        End Property

        Private ReadOnly Property Width1 As Integer Implements DockPanel.IPaneIndicator.Width
            Get
                Return Width
            End Get
        End Property

        Private ReadOnly Property Height1 As Integer Implements DockPanel.IPaneIndicator.Height
            Get
                Return Height
            End Get
        End Property

    End Class

#End Region

End Namespace
