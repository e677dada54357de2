Imports System.ComponentModel
Imports LanviRio.Domain.Attributes
Imports LanviRio.Domain.Entity
Imports LanviRio.Domain.FieldDefinition

Namespace ExportEmailSmtp
    Partial Public Class ExportEmailSmtp : Inherits StaticEntityBase

        ''' <summary>
        ''' Only the name gets a default; SmtpServerPort starts at 0, SmtpUseSsl at False, and the
        ''' text fields stay Nothing until set.
        ''' </summary>
        Public Sub New()
            _name = My.Resources.LangResource.MySMTPEmail
        End Sub

        ''' <summary>
        ''' The same field definition becomes both the recipient address field and the recipient
        ''' display-name field. Each setter marks the settings dirty, and MarkClean then clears that
        ''' so new settings start clean.
        ''' </summary>
        Public Sub New(ByVal [field] As IBaseFieldDefinition)
            Me.New()
            Me.ToEmailAddressField = [field]
            Me.ToDisplayName = [field]
            Me.MarkClean()
        End Sub

        Public Property Name() As String
            Get
                Return _name
            End Get
            Set
                _name = Value
                MarkDirty()
                OnPropertyChanged("Name")
            End Set
        End Property

        Public Property Description() As String
            Get
                Return _description
            End Get
            Set
                _description = Value
                MarkDirty()
                OnPropertyChanged("Description")
            End Set
        End Property

        Public Property Subject() As String
            Get
                Return _subject
            End Get
            Set
                _subject = Value
                MarkDirty()
                OnPropertyChanged("Subject")
            End Set
        End Property

        ''' <summary>
        ''' Stores only the path text; whether the file exists is not checked here.
        ''' </summary>
        Public Property HtmlBodyTemplatePath() As String
            Get
                Return _htmlBodyTemplatePath
            End Get
            Set
                _htmlBodyTemplatePath = Value
                MarkDirty()
                OnPropertyChanged("HtmlBodyTemplatePath")
            End Set
        End Property

        Public Property TextBodyTemplatePath() As String
            Get
                Return _textBodyTemplatePath
            End Get
            Set
                _textBodyTemplatePath = Value
                MarkDirty()
                OnPropertyChanged("TextBodyTemplatePath")
            End Set
        End Property

        Public Property FromDisplayName() As String
            Get
                Return _fromDisplayName
            End Get
            Set
                _fromDisplayName = Value
                MarkDirty()
                OnPropertyChanged("FromDisplayName")
            End Set
        End Property

        Public Property FromEmailAddress() As String
            Get
                Return _fromEmailAddress
            End Get
            Set
                _fromEmailAddress = Value
                MarkDirty()
                OnPropertyChanged("FromEmailAddress")
            End Set
        End Property

        ''' <summary>
        ''' Despite the name, this holds a field definition rather than a literal name, so each
        ''' recipient's display name is read from that field.
        ''' </summary>
        <Browsable(False)>
        Public Property ToDisplayName() As IBaseFieldDefinition
            Get
                Return _toDisplayName
            End Get
            Set
                _toDisplayName = Value
                MarkDirty()
                OnPropertyChanged("ToDisplayName")
            End Set
        End Property

        ''' <summary>
        ''' Names the field whose values supply the recipient addresses; it is Nothing until set by
        ''' the constructor or a caller.
        ''' </summary>
        <Browsable(False)>
        Public Property ToEmailAddressField() As IBaseFieldDefinition
            Get
                Return _toEmailAddressField
            End Get
            Set
                _toEmailAddressField = Value
                MarkDirty()
                OnPropertyChanged("ToEmailAddressField")
            End Set
        End Property

        Public Property ToMailToType() As EmailAddressTypeEnum
            Get
                Return _toMailToType
            End Get
            Set
                _toMailToType = Value
                MarkDirty()
                OnPropertyChanged("ToMailToType")
            End Set
        End Property

        Public Property SmtpServerAddress() As String
            Get
                Return _smtpServerAddress
            End Get
            Set
                _smtpServerAddress = Value
                MarkDirty()
                OnPropertyChanged("SmtpServerAddress")
            End Set
        End Property

        ''' <summary>
        ''' The setter takes any integer, and the default of 0 remains until a caller assigns a
        ''' port.
        ''' </summary>
        Public Property SmtpServerPort() As Integer
            Get
                Return _smtpServerPort
            End Get
            Set
                _smtpServerPort = Value
                MarkDirty()
                OnPropertyChanged("SmtpServerPort")
            End Set
        End Property

        ''' <summary>
        ''' Type default False; the constructors never change it.
        ''' </summary>
        Public Property SmtpUseSsl() As Boolean
            Get
                Return _smtpUseSsl
            End Get
            Set
                _smtpUseSsl = Value
                MarkDirty()
                OnPropertyChanged("SmtpUseSsl")
            End Set
        End Property

        Public Property SmtpUsername() As String
            Get
                Return _smtpUsername
            End Get
            Set
                _smtpUsername = Value
                MarkDirty()
                OnPropertyChanged("SmtpUsername")
            End Set
        End Property

        Public Overrides Function ToDisplayString() As String
            Return Name
        End Function

        ''' <summary>
        ''' Only calls the base, because these settings own no child collections that need cleaning.
        ''' </summary>
        Public Overrides Sub MarkClean()
            MyBase.MarkClean()
        End Sub

    End Class
End Namespace
