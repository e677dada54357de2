Namespace AutoUpdate

''' <summary>
''' Represents a version of the application
''' </summary>
Public Class VersionInformation

    ''' <summary>
    ''' Holds the version number; it stays Nothing when the parameterless constructor is used and
    ''' nothing assigns it later.
    ''' </summary>
    Private _Version As System.Version
    ''' <summary>
    ''' The version number
    ''' </summary>
    Public Property Version() As System.Version
        Get
            Return _Version
        End Get
        Set(value As System.Version)
            _Version = value
        End Set
    End Property

    ''' <summary>
    ''' No constructor except the two-argument one sets this, so otherwise it keeps Date's default
    ''' value.
    ''' </summary>
    Private _PublishDate As Date
    ''' <summary>
    ''' Gets or sets the publish date. 
    ''' </summary>
    Public Property PublishDate() As Date
        Get
            Return _PublishDate
        End Get
        Set(value As Date)
            _PublishDate = value
        End Set
    End Property

    ''' <summary>
    ''' Every constructor assigns a new empty list, so Changes is never Nothing unless a caller
    ''' passes Nothing to the setter.
    ''' </summary>
    Private _Changes As IList(Of ChangeMessage)
    ''' <summary>
    ''' List of changes
    ''' </summary>
    Public Property Changes() As IList(Of ChangeMessage)
        Get
            Return _Changes
        End Get
        Set(value As IList(Of ChangeMessage))
            _Changes = value
        End Set
    End Property

    ''' <summary>
    ''' No constructor sets the URL; it is Nothing until assigned.
    ''' </summary>
    Private _URL As String
    ''' <summary>
    ''' Gets or sets the URL where this app can be found
    ''' </summary>
    Public Property URL() As String
        Get
            Return _URL
        End Get
        Set(value As String)
            _URL = value
        End Set
    End Property

    ''' <summary>
    ''' Creates a new VersionInformation object
    ''' </summary>
    Public Sub New()
        MyBase.New()
        ' Goes through the property setter, so the list is created before any caller can reach
        ' Changes.
        Changes = New List(Of ChangeMessage)
    End Sub

    ''' <summary>
    ''' Creates a new VersionInformation object
    ''' </summary>
    ''' <param name="version">Version number</param>
    Public Sub New(ByVal version As System.Version)
        MyBase.New()
        Changes = New List(Of ChangeMessage)
        ' Me. is required because Visual Basic names are case-insensitive and the parameter
        ' version hides the Version property.
        Me.Version = version
    End Sub

    ''' <summary>
    ''' Creates a new VersionInformation object
    ''' </summary>
    ''' <param name="version">Version number</param>
    ''' <param name="publishDate">Publish date</param>
    Public Sub New(ByVal version As System.Version, ByVal publishDate As Date)
        MyBase.New()
        Changes = New List(Of ChangeMessage)
        Me.Version = version
        Me.PublishDate = publishDate
    End Sub

End Class

End Namespace
