Imports System.Reflection
Imports LanviRio.Common
Imports LanviRio.Domain.Entity

''' <summary>
''' Shared plumbing for one property row. It builds the label and stores a help line for each
''' control. That help line is shown in the shared description box when the control is entered or
''' its label clicked.
''' </summary>
Public MustInherit Class BaseDynamicEditor
    ''' <summary>Contains the description associated to this control...</summary>
    ''' <remarks></remarks>
    Private ReadOnly controlDescription As Dictionary(Of Object, String)
    ''' <summary>
    ''' The hosting panel passes the same box to all its editors, so the control entered last
    ''' decides the text shown.
    ''' </summary>
    Protected txtDescription As TextBox

    Public Sub New(txtDescription As TextBox)
        controlDescription = New Dictionary(Of Object, String)()
        Me.txtDescription = txtDescription
    End Sub

    Public MustOverride Sub AddToTableLayoutPanel(tbl As TableLayoutPanel, att As Attribute, p As PropertyInfo, obj As Object)

    ''' <summary>
    ''' The label is registered in the description table and its Click runs Enter, so clicking the
    ''' label shows the same help as focusing the control.
    ''' </summary>
    Protected Function GetNewFieldLabel(className As String, propertyName As String) As Label
        Dim str As String = GetLocalizedPropertyName(className, propertyName)
        Dim ll As New Label()
        ll.AutoSize = True
        ll.Dock = DockStyle.Fill
        ll.Margin = New Padding(0, 6, 0, 6)
        ll.Padding = New Padding(0, 2, 0, 0)
        ll.Text = str
        AddControlDescription(ll, className, propertyName)
        AddHandler ll.Click, AddressOf Enter
        Return ll
    End Function

    ''' <summary>
    ''' Stores "name - description" for each control. Registering the same control twice throws,
    ''' because Dictionary.Add rejects duplicate keys.
    ''' </summary>
    Protected Sub AddControlDescription(c As Control, className As String, propertyName As String)
        Dim strName As String = GetLocalizedPropertyName(className, propertyName)
        Dim strDesc As String = GetLocalizedPropertyDescription(className, propertyName)
        controlDescription.Add(c, strName & " - " & strDesc)
    End Sub

    ''' <summary>
    ''' The lookup uses the sender itself, so only controls registered through AddControlDescription
    ''' show help; any other sender empties the box.
    ''' </summary>
    Protected Sub Enter(sender As Object, e As EventArgs)
        If controlDescription.ContainsKey(sender) Then
            Me.txtDescription.Text = controlDescription(sender)
        Else
            Me.txtDescription.Text = String.Empty
        End If
    End Sub

    ''' <summary>Looks up the localized string corresponding to the property name, like MyClassName_PropertyName_name </summary>
    ''' <returns>The translated string if possible, if not "propertyName" (with a trailing asterisk when not defined in my language).</returns>
    ''' <remarks></remarks>
    Private Function GetLocalizedPropertyName(className As String, propertyName As String) As String
        ' For className "Entity" and propertyName "Visible" the key is "Entity_Visible_name". If
        ' that resource is missing, the result is "Visible*".
        Dim strName As String = className & "_" & propertyName & "_name"
        Dim ret As String = My.Resources.DynamicEditorHelpResource.ResourceManager.GetString(strName)
        If ret = Nothing Then ret = propertyName & "*"
        Return ret
    End Function

    ''' <summary>Looks up the localized string corresponding to the property name, like MyClassName_PropertyName_desc </summary>
    ''' <returns>The translated string if possible, if not "NoDescriptionAvailable".</returns>
    ''' <remarks></remarks>
    Private Function GetLocalizedPropertyDescription(className As String, propertyName As String) As String
        ' Uses the same key scheme ending in "_desc". If that resource is missing, the
        ' NoDescriptionAvailable text is used.
        Dim strDesc As String = className & "_" & propertyName & "_desc"
        Dim ret As String = My.Resources.DynamicEditorHelpResource.ResourceManager.GetString(strDesc)
        If ret = Nothing Then ret = My.Resources.LangResource.NoDescriptionAvailable
        Return ret
    End Function


End Class
