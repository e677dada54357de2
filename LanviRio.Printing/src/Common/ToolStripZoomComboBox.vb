Imports System.ComponentModel
Imports System.Windows.Forms
Imports LanviRio.Printing.My.Resources

Namespace Common
    ''' <summary>
    ''' Drop-down of zoom levels. A selection is applied to the attached PrintPreviewControl and
    ''' also reported through ZoomChanged.
    ''' </summary>
    Public Class ToolStripZoomComboBox
        Inherits ToolStripComboBox

#Region "Events"

        Public Event ZoomChanged(sender As Object, e As ZoomChangedEventArgs)

#End Region 'Events

#Region "Constructors"

        Public Sub New()
            ' DropDownList limits the text to the listed entries, so SelectionChanged only ever
            ' sees the auto entry or a percentage.
            Me.DropDownStyle = ComboBoxStyle.DropDownList
        End Sub 'New

#End Region 'Constructors

#Region "Properties"

        Private _PrintPreviewControl As System.Windows.Forms.PrintPreviewControl
        <Browsable(True)>
        Public Property PrintPreviewControl() As System.Windows.Forms.PrintPreviewControl
            Get
                Return Me._PrintPreviewControl
            End Get
            Set(value As System.Windows.Forms.PrintPreviewControl)
                Me._PrintPreviewControl = value
            End Set
        End Property

#End Region 'Properties

#Region "Methods"

        ''' <summary>
        ''' Must be called to fill the list. Selecting index 0 raises SelectedIndexChanged, so the
        ''' preview starts on auto zoom.
        ''' </summary>
        Public Sub LoadZoomLevels()
            Me.Items.Clear()
            Me.Items.AddRange(New Object() {LangResource._Auto, "500%", "200%", "150%", "100%", "75%", "50%"})
            Me.SelectedIndex = 0
        End Sub

        Private Sub SelectionChanged() Handles Me.SelectedIndexChanged

            ' For example, "150%" becomes "150", which parses as an integer and gives a zoom of
            ' 1.5. The auto entry does not parse, so it produces AutoZoom True with a zoom of 0.
            Dim s As String = Me.Text.Replace("%", Nothing).Trim
            Dim args As ZoomChangedEventArgs
            Dim i As Integer
            Dim d As Double

            If Integer.TryParse(s, i) Then
                ' Custom percentage selected
                d = CType(s, Double) / 100
                args = New ZoomChangedEventArgs(d, False)
            Else
                args = New ZoomChangedEventArgs(0, True)
            End If

            ' The preview control is optional; ZoomChanged is raised either way.
            If Me.PrintPreviewControl Is Nothing = False Then

                Me.PrintPreviewControl.AutoZoom = args.AutoZoom

                ' Zoom is set only for fixed levels, since with AutoZoom the preview sizes the
                ' page itself.
                If args.AutoZoom = False Then
                    Me.PrintPreviewControl.Zoom = args.Zoom
                End If

            End If

            RaiseEvent ZoomChanged(Me, args)

        End Sub

#End Region 'Methods

    End Class

    ''' <summary>
    ''' Immutable result of a selection: a zoom factor where 1.0 is 100%, or the auto flag with a
    ''' zoom of 0.
    ''' </summary>
    Public Class ZoomChangedEventArgs
        Inherits EventArgs

#Region "Constructors"

        Public Sub New(zoom As Double, autoZoom As Boolean)
            MyBase.New()
            _Zoom = zoom
            _AutoZoom = autoZoom
        End Sub 'New

#End Region 'Constructors

#Region "Properties"

        Private _Zoom As Double
        Public ReadOnly Property Zoom() As Double
            Get
                Return Me._Zoom
            End Get
        End Property

        Private _AutoZoom As Boolean
        Public ReadOnly Property AutoZoom() As Boolean
            Get
                Return Me._AutoZoom
            End Get
        End Property

#End Region 'Properties

    End Class
End Namespace
