''' <summary>
''' Carries the two keys every editor uses. ClassName and PropertyName are joined with underscores
''' to build the resource names of the label text and the help text.
''' </summary>
Public Class BaseDynamicEditorAttribute
    Inherits Attribute
    ''' <summary>
    ''' The full name (namespace + name) of the class from which we can get help,
    ''' typically the class of the Domain entity to update.
    ''' </summary>
    ''' <remarks></remarks>
    Private _ClassName As String
    ''' <summary>The property name on the Domain entity to update</summary>
    ''' <remarks></remarks>
    Private _PropertyName As String
    ''' <summary>
    ''' Both values are stored exactly as given; neither is checked.
    ''' </summary>
    Public Sub New(className As String, propertyName As String)
        _ClassName = className
        _PropertyName = propertyName
    End Sub
    Public ReadOnly Property ClassName As String
        Get
            Return _ClassName
        End Get
    End Property
    Public ReadOnly Property PropertyName As String
        Get
            Return _PropertyName
        End Get
    End Property
End Class
