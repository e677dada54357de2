''' <summary>
''' Lists the rules of a validation result as table rows, filtered by three toolbar toggles. The
''' toolbar captions are format templates that also show a count per kind.
''' </summary>
Public Class ValidationResultList

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.LstResults.NoItemsText = String.Empty

        ' Fonts are adjusted first because the header height and row height below are read from
        ' the adjusted fonts.
        Me.TlbMain.Font = Common.Helpers.FontSizePercentageHelper.AdjustFont(Me.TlbMain.Font)
        Me.LstResults.HeaderFont = Common.Helpers.FontSizePercentageHelper.AdjustFont(Me.LstResults.HeaderFont)
        Me.LstResults.Font = Common.Helpers.FontSizePercentageHelper.AdjustFont(Me.LstResults.Font)
        Me.LstResults.ColumnModel.HeaderHeight = LstResults.HeaderFont.Height

        Me.LstResults.TableModel.RowHeight = Me.LstResults.Font.Height

        ' The designer captions are kept as String.Format templates with a {0} placeholder.
        ' LoadList overwrites Text on every reload, so the templates must be captured here, before
        ' any reload.
        Me.TextErrors = Me.TlbMainErrors.Text
        Me.TextWarnings = Me.TlbMainWarnings.Text
        Me.TextMessages = Me.TlbMainMessages.Text

        Me.TlbMainErrors.Image = Me.ImgImages.Images(CONST_IMG_ERROR)
        Me.TlbMainWarnings.Image = Me.ImgImages.Images(CONST_IMG_WARNING)
        Me.TlbMainMessages.Image = Me.ImgImages.Images(CONST_IMG_INFO)

        ' The toolbar buttons use the unscaled ImgImages, while table rows take their icons from
        ' ImgImagesScaled.
        Using GrH As Graphics = Me.CreateGraphics
            Common.Helpers.ImageScalingHelper.ScaleImageList(ImgImages, Me.ImgImagesScaled, GrH)
            Common.Helpers.ImageScalingHelper.ScaleToolStrip(Me.TlbMain, GrH)
        End Using
        Me.RowIcons = Me.ImgImagesScaled.Images.Cast(Of Image)().ToArray()

        ' The guard stops UpdateToolbarState's own Checked assignments from re-entering the Show*
        ' setters. Without it, each sync would trigger extra LoadList calls.
        AddHandler Me.TlbMainErrors.CheckedChanged, Sub() If Not Me.updatingToolbarState Then ShowErrors = Me.TlbMainErrors.Checked
        AddHandler Me.TlbMainWarnings.CheckedChanged, Sub() If Not Me.updatingToolbarState Then ShowWarnings = Me.TlbMainWarnings.Checked
        AddHandler Me.TlbMainMessages.CheckedChanged, Sub() If Not Me.updatingToolbarState Then ShowMessages = Me.TlbMainMessages.Checked

        ' Syncs the buttons with the defaults, all shown. The guard means this does not load the
        ' list.
        Me.UpdateToolbarState()

    End Sub


    Private updatingToolbarState As Boolean = False

    ''' <summary>
    ''' Indices into both image lists, matching the key order set in the designer: cross_circle,
    ''' error, information.
    ''' </summary>
    Private Const CONST_IMG_ERROR As Integer = 0
    Private Const CONST_IMG_WARNING As Integer = 1
    Private Const CONST_IMG_INFO As Integer = 2
    Private ReadOnly TextErrors As String
    Private ReadOnly TextWarnings As String
    Private ReadOnly TextMessages As String
    ''' <summary>
    ''' One copy of each scaled icon, shared by all rows: every read of ImageList.Images makes a
    ''' new bitmap.
    ''' </summary>
    Private ReadOnly RowIcons As Image()

    ''' <summary>
    ''' Maps each row that has a view button to its exception so a button click can find it. It is
    ''' cleared on every reload because the rows are rebuilt.
    ''' </summary>
    Private ReadOnly RowExDict As New Generic.Dictionary(Of XPTable.Models.Row, Exception)

    ''' <summary>
    ''' Set when rows are added while the table is hidden, so the scroll to the last row waits until
    ''' VisibleChanged.
    ''' </summary>
    Private scrollDownOnVisible As Boolean

    ''' <summary>
    ''' Assigning this does not refresh the table; the caller must call LoadList afterwards.
    ''' </summary>
    Public Property ValidationResult As Common.ValidationResult

    Private _showErrors As Boolean = True
    ''' <summary>
    ''' Every assignment reloads the whole list, even when the value is unchanged.
    ''' </summary>
    Public Property ShowErrors As Boolean
        Get
            Return Me._showErrors
        End Get
        Set(value As Boolean)
            Me._showErrors = value
            Me.UpdateToolbarState()
            Me.LoadList()
        End Set
    End Property

    Private _showWarnings As Boolean = True
    Public Property ShowWarnings As Boolean
        Get
            Return Me._showWarnings
        End Get
        Set(value As Boolean)
            Me._showWarnings = value
            Me.UpdateToolbarState()
            Me.LoadList()
        End Set
    End Property

    Private _showMessages As Boolean = True
    Public Property ShowMessages As Boolean
        Get
            Return Me._showMessages
        End Get
        Set(value As Boolean)
            Me._showMessages = value
            Me.UpdateToolbarState()
            Me.LoadList()
        End Set
    End Property

    Private _ShowObjectColumn As Boolean = False
    <System.ComponentModel.Browsable(True)>
    Public Property ShowObjectColumn As Boolean
        Get
            Return Me._ShowObjectColumn
        End Get
        Set(value As Boolean)
            Me._ShowObjectColumn = value
        End Set
    End Property

    ''' <summary>
    ''' Rebuilds the table from scratch. The counts cover all rules whatever the filters: with 3
    ''' failures and ShowErrors off, the errors button still reads 3 but no error rows appear.
    ''' </summary>
    Public Sub LoadList()
        Me.RowExDict.Clear()
        Me.LstResults.TableModel.Rows.Clear()
        Me.LstResults.VerticalScrollBar.Visible = True

        ' With no result, the counts show 0 and the table stays empty.
        If Me.ValidationResult Is Nothing Then
            Me.TlbMainErrors.Text = String.Format(Me.TextErrors, "0")
            Me.TlbMainWarnings.Text = String.Format(Me.TextWarnings, "0")
            Me.TlbMainMessages.Text = String.Format(Me.TextMessages, "0")
            Return
        End If

        Me.TlbMainErrors.Text = String.Format(Me.TextErrors, Me.ValidationResult.Rules.Where(Function(x) TypeOf x Is Common.ValidationRuleFailed).Count)
        Me.TlbMainWarnings.Text = String.Format(Me.TextWarnings, Me.ValidationResult.Rules.Where(Function(x) TypeOf x Is Common.ValidationRuleWarning).Count)
        Me.TlbMainMessages.Text = String.Format(Me.TextMessages, Me.ValidationResult.Rules.Where(Function(x) TypeOf x Is Common.ValidationRuleSucces).Count)

        For Each Rule In Me.ValidationResult.Rules
            ' Uses the non-short-circuit And and Or, so every test is evaluated. A rule of none of
            ' the three kinds is never added.
            If ((Me.ShowMessages And TypeOf Rule Is Common.ValidationRuleSucces) _
                    Or (Me.ShowWarnings And TypeOf Rule Is Common.ValidationRuleWarning) _
                    Or (Me.ShowErrors And TypeOf Rule Is Common.ValidationRuleFailed)) Then

                Dim Rw As New XPTable.Models.Row
                Dim Cell As XPTable.Models.Cell = Nothing
                If TypeOf Rule Is Common.ValidationRuleSucces Then
                    Cell = New XPTable.Models.Cell(String.Empty, Me.RowIcons(CONST_IMG_INFO))
                ElseIf TypeOf Rule Is Common.ValidationRuleWarning Then
                    Cell = New XPTable.Models.Cell(String.Empty, Me.RowIcons(CONST_IMG_WARNING))
                ElseIf TypeOf Rule Is Common.ValidationRuleFailed Then
                    Cell = New XPTable.Models.Cell(String.Empty, Me.RowIcons(CONST_IMG_ERROR))
                End If
                ' Every icon cell takes the width of the info image, so all three icons are
                ' treated as the same size.
                Cell.ContentWidth = Me.RowIcons(CONST_IMG_INFO).Width
                Rw.Cells.Add(Cell)

                ' The measured text widths become each cell's ContentWidth, which
                ' AutoResizeColumnWidths uses to size the columns.
                Using GrH As Graphics = Me.CreateGraphics
                    Rw.Cells.Add(New XPTable.Models.Cell(Rule.ModuleLocalized) With {.ContentWidth = CInt(GrH.MeasureString(Rule.ModuleLocalized, Me.LstResults.Font).Width)})
                    Rw.Cells.Add(New XPTable.Models.Cell(Rule.MessageLocalized) With {.ContentWidth = CInt(GrH.MeasureString(Rule.MessageLocalized, Me.LstResults.Font).Width)})
                    Rw.Cells.Add(New XPTable.Models.Cell(Rule.ObjectLocalized) With {.ContentWidth = CInt(GrH.MeasureString(Rule.ObjectLocalized, Me.LstResults.Font).Width)})
                End Using

                ' Only failed rules with an inner exception get a fifth cell in the button column.
                ' All other rows have four cells and so show no button.
                If TypeOf Rule Is Common.ValidationRuleFailed Then
                    Dim RuleFailed As Common.ValidationRuleFailed = DirectCast(Rule, Common.ValidationRuleFailed)
                    If RuleFailed.InnerException IsNot Nothing Then
                        Me.RowExDict.Add(Rw, RuleFailed.InnerException)
                        Rw.Cells.Add(New XPTable.Models.Cell(Common.Language.My.Resources.LangResource.ViewException))
                    End If
                End If
                Me.LstResults.TableModel.Rows.Add(Rw)
                ' Columns are resized after each added row, not once at the end.
                Me.LstResults.AutoResizeColumnWidths()

                If Me.LstResults.Visible Then
                    Me.EnsureLastRowVisible()
                Else
                    Me.scrollDownOnVisible = True
                End If
            End If
        Next
    End Sub
    ''' <summary>
    ''' The width is a share of the whole control. For example, width 800 and percentage 40 give
    ''' 320. Other columns are not changed.
    ''' </summary>
    Public Sub SetMessageColumnWidth(ByVal percentage As Integer)
        Me.ClnDesc.Width = CInt(Me.Width * (percentage / 100))
    End Sub

    ''' <summary>
    ''' Raises the guard flag while setting Checked so the CheckedChanged handlers ignore these
    ''' changes.
    ''' </summary>
    Private Sub UpdateToolbarState()
        Me.updatingToolbarState = True
        Me.TlbMainErrors.Checked = Me.ShowErrors
        Me.TlbMainWarnings.Checked = Me.ShowWarnings
        Me.TlbMainMessages.Checked = Me.ShowMessages
        Me.updatingToolbarState = False
    End Sub

    Private Sub ValidationResultList_VisibleChanged(sender As Object, e As System.EventArgs) Handles MyBase.VisibleChanged
        ' Performs the scroll deferred by LoadList only once, then clears the flag.
        If Me.Visible And Me.scrollDownOnVisible Then
            Me.scrollDownOnVisible = False
            Me.EnsureLastRowVisible()
        End If
    End Sub
    Private Sub EnsureLastRowVisible()
        If Me.LstResults.TableModel.Rows.Count > 0 Then
            ' Targets column 1 of the last row; an empty table is skipped because index -1 would
            ' be invalid.
            Me.LstResults.EnsureVisible(New XPTable.Models.CellPos(Me.LstResults.TableModel.Rows.Count - 1, 1))
        End If
    End Sub

    Private Sub LstResults_CellButtonClicked(sender As Object, e As XPTable.Events.CellButtonEventArgs) Handles LstResults.CellButtonClicked
        ' Only rows recorded in RowExDict open the error dialog, with the exception stored for
        ' that row.
        If Me.RowExDict.ContainsKey(e.Cell.Row) Then
            UI.ErrorHandling.ErrorLogging.ShowDialogNonCritical(Me.RowExDict(e.Cell.Row))
        End If
    End Sub
End Class
