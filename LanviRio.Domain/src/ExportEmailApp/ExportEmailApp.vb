Imports System.ComponentModel
Imports LanviRio.Domain.Attributes
Imports LanviRio.Domain.Entity
Imports LanviRio.Domain.FieldDefinition

Namespace ExportEmailApp
    Partial Public Class ExportEmailApp : Inherits StaticEntityBase

        ''' <summary>
        ''' Both defaults are written to the fields, so construction raises no change notifications;
        ''' AddressesPerEmail starts at 80.
        ''' </summary>
        Public Sub New()
            _name = My.Resources.LangResource.MyEmailApp
            _addressesPerEmail = 80
        End Sub

        ''' <summary>
        ''' Field is assigned through its setter, which marks the settings dirty. MarkClean then
        ''' resets that, so new settings start clean. Me.New() runs first so the default name and
        ''' address count are in place.
        ''' </summary>
        Public Sub New(ByVal [field] As IBaseFieldDefinition)
            Me.New()
            Me.Field = [field]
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

        <Browsable(False)>
        Public Property Field() As IBaseFieldDefinition
            Get
                Return _field
            End Get
            Set
                _field = Value
                MarkDirty()
                OnPropertyChanged("Field")
            End Set
        End Property

        ''' <summary>
        ''' Stored as a plain Integer, while AddressType uses EmailAddressTypeEnum; the two are kept
        ''' independently.
        ''' </summary>
        Public Property MailToType() As Integer
            Get
                Return _mailToType
            End Get
            Set
                _mailToType = Value
                MarkDirty()
                OnPropertyChanged("MailToType")
            End Set
        End Property

        Public Property AddressType() As EmailAddressTypeEnum
            Get
                Return _addressType
            End Get
            Set
                _addressType = Value
                MarkDirty()
                OnPropertyChanged("AddressType")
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

        Public Property Body() As String
            Get
                Return _body
            End Get
            Set
                _body = Value
                MarkDirty()
                OnPropertyChanged("Body")
            End Set
        End Property

        ''' <summary>
        ''' The setter accepts any integer, including 0 or negative values; no range is enforced
        ''' here.
        ''' </summary>
        Public Property AddressesPerEmail() As Integer
            Get
                Return _addressesPerEmail
            End Get
            Set
                _addressesPerEmail = Value
                MarkDirty()
                OnPropertyChanged("AddressesPerEmail")
            End Set
        End Property

        Public Overrides Function ToDisplayString() As String
            Return Name
        End Function

        ''' <summary>
        ''' Adds nothing to the base behaviour, because this class holds no child collections to
        ''' clean.
        ''' </summary>
        Public Overrides Sub MarkClean()
            MyBase.MarkClean()
        End Sub

    End Class
End Namespace
