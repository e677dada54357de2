Imports System.Reflection
Imports System.Runtime.CompilerServices

''' <summary>
''' Extension methods shared by all parts: keyboard modifier tests, drawing suspension, toolbar
''' caption line breaks, string limits, form and list view sizing, localized booleans, property
''' ordering and byte hashing.
''' </summary>
Public Module Extensions

    ''' <summary>
    ''' GDI+ fails to measure or draw very long strings, so text handed to it is cut to this length.
    ''' </summary>
    Private Const GDIPLUS_MAX_LENGTH As Integer = 32000

    ''' <summary>
    ''' The code a caption uses in place of a line break, e.g. "Print\nall".
    ''' </summary>
    Private Const NEWLINE_CODE As String = "\n"

    <Extension>
    Public Function ControlOnly(e As KeyEventArgs) As Boolean
        Return e.Modifiers = Keys.Control
    End Function

    <Extension>
    Public Function AltOnly(e As KeyEventArgs) As Boolean
        Return e.Modifiers = Keys.Alt
    End Function

    <Extension>
    Public Function ControlShiftOnly(e As KeyEventArgs) As Boolean
        Return e.Modifiers = (Keys.Control Or Keys.Shift)
    End Function

    <Extension>
    Public Sub SuspendDrawing(c As Control)
        c.SuspendLayout()
    End Sub

    <Extension>
    Public Sub ResumeDrawing(c As Control)
        c.ResumeLayout(True)
        c.Invalidate(True)
    End Sub

    ''' <summary>
    ''' Turns each newline code in the captions of the strip's items into a real line break.
    ''' </summary>
    <Extension>
    Public Sub ApplyNewlines(ts As ToolStrip)
        For Each item As ToolStripItem In ts.Items
            If item.Text IsNot Nothing Then item.Text = item.Text.Replace(NEWLINE_CODE, Environment.NewLine)
        Next
    End Sub

    <Extension>
    Public Function Limit(value As String, maxLength As Integer) As String
        If value IsNot Nothing AndAlso value.Length > maxLength Then Return value.Substring(0, maxLength)
        Return value
    End Function

    ''' <summary>
    ''' Cuts the text to maxLength characters in total, the last three being "...".
    ''' </summary>
    <Extension>
    Public Function LimitWithDots(value As String, maxLength As Integer) As String
        If value IsNot Nothing AndAlso value.Length > maxLength Then Return value.Substring(0, Math.Max(0, maxLength - 3)) & "..."
        Return value
    End Function

    <Extension>
    Public Function LimitForGdiPlus(value As String) As String
        Return value.Limit(GDIPLUS_MAX_LENGTH)
    End Function

    ''' <summary>
    ''' Shrinks the form so it fits the working area of the screen it is on.
    ''' </summary>
    <Extension>
    Public Sub ClampSizeWithinCurrentScreen(f As Form)
        Dim area As Rectangle = Screen.FromControl(f).WorkingArea
        f.Size = New Size(Math.Min(f.Width, area.Width), Math.Min(f.Height, area.Height))
    End Sub

    ''' <summary>
    ''' Sizes every column to the wider of its content and its header.
    ''' </summary>
    <Extension>
    Public Sub AutoResizeColumns(lv As ListView)
        For Each col As ColumnHeader In lv.Columns
            col.AutoResize(ColumnHeaderAutoResizeStyle.ColumnContent)
            Dim contentWidth As Integer = col.Width
            col.AutoResize(ColumnHeaderAutoResizeStyle.HeaderSize)
            If contentWidth > col.Width Then col.Width = contentWidth
        Next
    End Sub

    <Extension>
    Public Function ToLocalizedString(value As Boolean) As String
        Return If(value, My.Resources.LangResource.Yes, My.Resources.LangResource.No)
    End Function

    ''' <summary>
    ''' Orders properties by name (ordinal), so reflection gives the same order on every run.
    ''' </summary>
    <Extension>
    Public Function SortByName(props As PropertyInfo()) As PropertyInfo()
        Return props.OrderBy(Function(p) p.Name, StringComparer.Ordinal).ToArray
    End Function

    ''' <summary>
    ''' SHA-1 of the bytes as 40 lower-case hex digits.
    ''' </summary>
    <Extension>
    Public Function GetHashSHA1(data As Byte()) As String
        Using sha As Security.Cryptography.SHA1 = Security.Cryptography.SHA1.Create()
            Return String.Concat(sha.ComputeHash(data).Select(Function(b) b.ToString("x2")))
        End Using
    End Function

End Module
