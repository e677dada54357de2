''' <summary>
''' Combo-box item that holds display text, an image index, tooltip text and an arbitrary Tag
''' object. A combo box shows the item through ToString, which returns Text.
''' </summary>
Public Class ComboBoxImageItem
    Private _Tag As Object
    Private _Text As String
    Private _ToolTipText As String
    Private _ImageIndex As Integer

    ''' <summary>
    ''' Sets Text to an empty string rather than Nothing, so ToString returns "" for an item built
    ''' this way; ToolTipText stays Nothing and ImageIndex stays 0.
    ''' </summary>
    Sub New()
        _Text = String.Empty
    End Sub

    ''' <summary>
    ''' Only the text is given: ImageIndex keeps its default of 0 and ToolTipText stays Nothing.
    ''' </summary>
    Sub New(ByVal text As String)
        _Text = text
    End Sub

    ''' <summary>
    ''' Sets all three display values; Tag is left Nothing and must be assigned separately.
    ''' </summary>
    Sub New(ByVal text As String, ByVal imageIndex As Integer, ByVal toolTipText As String)
        _Text = text
        _ImageIndex = imageIndex
        _ToolTipText = toolTipText
    End Sub

    ''' <summary>
    ''' Custom data or object related to the text for this specific item.
    ''' </summary>
    Property Tag() As Object
        Get
            Return _Tag
        End Get
        Set(ByVal value As Object)
            _Tag = value
        End Set
    End Property

    ''' <summary>
    ''' Property to be displayed in the combobox
    ''' </summary>
    Property Text() As String
        Get
            Return _Text
        End Get
        Set(ByVal value As String)
            _Text = value
        End Set
    End Property

    Property ToolTipText() As String
        Get
            Return _ToolTipText
        End Get
        Set(ByVal value As String)
            _ToolTipText = value
        End Set
    End Property

    Property ImageIndex() As Integer
        Get
            Return _ImageIndex
        End Get
        Set(ByVal value As Integer)
            _ImageIndex = value
        End Set
    End Property

    ''' <summary>
    ''' A combo box listing these items shows this value, so it displays Text; if Text was set to
    ''' Nothing, Nothing is returned.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Text
    End Function

End Class
