Imports System.Reflection

''' <summary>
''' Edits a string property in a plain text box and copies every text change straight back to
''' the property. The box's length limit, line mode and height come from the attribute. The
''' property and object are stored in fields when the row is built, so the TextChanged handler
''' can reach them.
''' </summary>
Public Class TextboxDynamicEditor
    Inherits BaseDynamicEditor

    Private txt As TextBox
    Private p As PropertyInfo
    Private obj As Object

    Public Sub New(txtHelp As TextBox)
        MyBase.New(txtHelp)
    End Sub

    Public Overrides Sub AddToTableLayoutPanel(tbl As TableLayoutPanel, att As Attribute, p As PropertyInfo, obj As Object)
        Me.p = p
        Me.obj = obj

        Dim attribute As TextboxDynamicEditorAttribute = att
        Dim row As Integer = tbl.RowCount - 1
        Dim lblField As Label = GetNewFieldLabel(attribute.ClassName, attribute.PropertyName)
        
        txt = New TextBox()
        txt.Dock = DockStyle.Fill
        txt.Margin = New Padding(2, 4, 2, 5)
        ' The attribute's limit restricts how much the user can type into the box.
        txt.MaxLength = attribute.MaxLength
        txt.Multiline = attribute.Multiline
        txt.BorderStyle = BorderStyle.FixedSingle

        ' Height is applied only in multiline mode. A single-line box keeps its font-based
        ' height, so the attribute's Height is ignored there.
        If attribute.Multiline Then
            txt.ScrollBars = ScrollBars.Both
            txt.Height = attribute.Height
        End If

        tbl.Controls.Add(lblField, 0, row)
        tbl.Controls.Add(txt, 1, row)

        AddControlDescription(txt, attribute.ClassName, attribute.PropertyName)

        tbl.RowCount += 1

        ' The loaded text is set before AddHandler, so the initial fill is not written back. A
        ' Nothing value shows as an empty box.
        txt.Text = CType(p.GetValue(obj), String)
        AddHandler txt.TextChanged, AddressOf TextChanged
        AddHandler txt.Enter, AddressOf Enter
    End Sub

    Private Sub TextChanged(sender As Object, e As EventArgs)
        ' Every keystroke writes through, so the object holds the box's current text at all
        ' times.
        p.SetValue(obj, txt.Text)

    End Sub
End Class

''' <summary>
''' Holds the text-box settings for one row. Height only takes effect when Multiline is True.
''' </summary>
Public Class TextboxDynamicEditorAttribute
    Inherits BaseDynamicEditorAttribute

    Private _MaxLength As Integer
    Private _Multiline As Boolean
    Private _Height As Integer

    Public Sub New(className As String, propertyName As String, maxLength As Integer, multiline As Boolean, height As Integer)
        MyBase.New(className, propertyName)
        _MaxLength = maxLength
        _Multiline = multiline
        _Height = height
    End Sub

    Public ReadOnly Property MaxLength() As Integer
        Get
            Return _MaxLength
        End Get
    End Property

    Public ReadOnly Property Multiline() As Boolean
        Get
            Return _Multiline
        End Get
    End Property

    Public ReadOnly Property Height() As Integer
        Get
            Return _Height
        End Get
    End Property
End Class
