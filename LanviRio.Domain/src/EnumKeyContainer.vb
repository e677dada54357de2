Imports LanviRio.Domain.Dirty

Partial Public Class EnumKeyContainer : Inherits DirtyBase

    ''' <summary>
    ''' Assigning through the property rather than the field means a new container starts out
    ''' dirty and raises PropertyChanged for Key.
    ''' </summary>
    Public Sub New(ByVal key As Integer)
        Me.Key = key
    End Sub

    Public Property Key() As Integer
        Get
            Return _key
        End Get
        Set
            _key = Value
            MarkDirty()
            OnPropertyChanged("Key")
        End Set
    End Property

    ''' <summary>
    ''' Must be set before ToDisplayString is called. Replacing it does not mark the container
    ''' dirty.
    ''' </summary>
    Public Property EnumValues() As Dictionary(Of Integer, String)
        Get
            Return _EnumValues
        End Get
        Set
            _EnumValues = Value
        End Set
    End Property

    ''' <summary>
    ''' Example: with EnumValues {1: "Open"} and Key 2, the key is not found and the localized
    ''' UnknownKey text is returned instead of throwing.
    ''' </summary>
    Public Function ToDisplayString() As String
        If EnumValues Is Nothing Then
            Throw New NoNullAllowedException("EnumValues is not initialized")
        End If
        If EnumValues.ContainsKey(Key) Then
            Return EnumValues.Item(Key)
        Else
            'If the value is unknown (e.g. not existing anymore) return unknown.
            Return My.Resources.LangResource.UnknownKey
        End If
    End Function

End Class
