Imports System.Windows.Forms
Imports System.ComponentModel
Imports LanviRio.Common.Helpers

''' <summary>
''' Base for the viewer's dock panels; the designer part builds the tab menu, and this part scales
''' it and routes its three close items to PanelPoolManager.
''' </summary>
Public Class PanBase

    ''' <summary>
    ''' Close(True) sets this flag, while Close(False) leaves it as it was.
    ''' </summary>
    Friend ignoreCloseReason As Boolean

    Public Sub New()

        ' Optimize for rendering to avoid flickering on resize and redraw
        SetStyle(ControlStyles.DoubleBuffer Or ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint, True)

        InitializeComponent()

        ' Apply font size adjustment to context menu
        CmsHeader.Font = FontSizePercentageHelper.AdjustFont(CmsHeader.Font)

        ' Apply icon scaling to context menu AFTER all items are added
        Dim g As Graphics = CreateGraphics()
        ' Scaling runs after InitializeComponent has added the three close items, so items added
        ' later through TabPageContextMenuStripAddition are not scaled by this call.
        ImageScalingHelper.ScaleContextMenuStrip(CmsHeader, g)
        g.Dispose()

        ' PanelPoolManager must be set before any of these items is clicked, because the handlers
        ' call it without a null check; Dispose removes these handlers again.
        AddHandler CmsHeaderClose.Click, AddressOf CmsHeaderClose_Click
        AddHandler CmsHeaderCloseAll.Click, AddressOf CmsHeaderCloseAll_Click
        AddHandler CmsHeaderCloseAllButThis.Click, AddressOf CmsHeaderCloseAllButThis_Click

    End Sub

#Region "properties"
    'Pool manager for the document panel
    Public Property PanelPoolManager As DocumentPanelManager

    Private Property _iconBitmap As System.Drawing.Bitmap

    Private Declare Function DestroyIcon Lib "user32.dll" (hIcon As IntPtr) As Boolean

    <Browsable(True)>
    Public Property IconBitmap() As System.Drawing.Bitmap
        Get
            Return _iconBitmap
        End Get
        Set(value As System.Drawing.Bitmap)
            ' Assigning Nothing clears both the stored bitmap and the tab icon; otherwise the icon
            ' is built from the bitmap's HICON.
            If value Is Nothing Then
                _iconBitmap = Nothing
                MyBase.Icon = Nothing
            Else
                _iconBitmap = value
                Dim hIcon As IntPtr = value.GetHicon
                Using ico As System.Drawing.Icon = System.Drawing.Icon.FromHandle(hIcon)
                    MyBase.Icon = CType(ico.Clone(), System.Drawing.Icon)
                End Using
                ' user32 is not at hand under Mono on Linux, where GetHicon gives no Windows icon handle.
                If Environment.OSVersion.Platform <> PlatformID.Unix Then DestroyIcon(hIcon)
            End If
        End Set
    End Property

    Private _TabPageContextMenuStripAddition As ContextMenuStrip
    <Browsable(True)>
    Public Property TabPageContextMenuStripAddition As ContextMenuStrip
        Get
            Return _TabPageContextMenuStripAddition
        End Get
        Set(value As ContextMenuStrip)
            _TabPageContextMenuStripAddition = value
            ' Each non-null assignment appends another separator and item set, so assigning twice
            ' doubles them; assigning Nothing keeps the items already added.
            If Not (value Is Nothing Or CmsHeader Is Nothing) Then
                CmsHeader.Items.Add(New ToolStripSeparator)
                CmsHeader.Items.AddRange(_TabPageContextMenuStripAddition.Items)
            End If
        End Set
    End Property
#End Region


    'override this for handling specific key events in panels
    Public Overridable Sub ExternalKeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs)

    End Sub

    Public Overridable Sub UpdateAppearance()

    End Sub

#Region "Header buttons"
    Private Sub CmsHeaderClose_Click(sender As Object, e As EventArgs)
        ' No panel is passed, so PanelPoolManager decides which panel is closed.
        PanelPoolManager.CloseCurrent()
    End Sub

    Private Sub CmsHeaderCloseAll_Click(sender As Object, e As EventArgs)
        PanelPoolManager.CloseAll()
    End Sub

    Private Sub CmsHeaderCloseAllButThis_Click(sender As Object, e As EventArgs)
        PanelPoolManager.CloseAllButCurrent()
    End Sub
#End Region
    ''' <summary>
    ''' Close(False) does not clear a flag set by an earlier Close(True).
    ''' </summary>
    Public Overloads Sub Close(ignoreCloseReason As Boolean)
        If ignoreCloseReason Then Me.ignoreCloseReason = ignoreCloseReason
        MyBase.Close()
    End Sub
End Class
