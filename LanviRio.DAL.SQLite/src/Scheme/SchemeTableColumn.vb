Imports LanviRio.Domain.Dirty

Namespace Scheme

    ''' <summary>
    ''' Holds one column of a table's schema: its position, name, declared type, not-null flag,
    ''' default value and primary-key flag. Every property is read-only after construction.
    ''' </summary>
    Public Class SchemeTableColumn
        Inherits DirtyBase

        Private _Cid As Integer
        Private _Name As String
        Private _Type As String
        Private _NotNull As Boolean
        ''' <summary>
        ''' Holds Nothing when the schema row has no default, because the converter passes Nothing
        ''' when that field is null.
        ''' </summary>
        Private _DefaultValue As String
        Private _Pk As Boolean

        ''' <summary>
        ''' The argument order matches the field order that SchemeTableResultToEntityConverter
        ''' reads: 0, 1, 2, 3, 4, 5.
        ''' </summary>
        Public Sub New(cid As Integer, name As String, type As String, notNull As Boolean, defaultValue As String, Pk As Boolean)
            _Cid = cid
            _Name = name
            _Type = type
            _NotNull = notNull
            _DefaultValue = defaultValue
            _Pk = Pk
        End Sub

        Public ReadOnly Property Cid As Integer
            Get
                Return _Cid
            End Get
        End Property

        Public ReadOnly Property Name As String
            Get
                Return _Name
            End Get
        End Property

        Public ReadOnly Property Type As String
            Get
                Return _Type
            End Get
        End Property

        Public ReadOnly Property NotNull As Boolean
            Get
                Return _NotNull
            End Get
        End Property

        Public ReadOnly Property DefaultValue As String
            Get
                Return _DefaultValue
            End Get
        End Property

        Public ReadOnly Property Pk As Boolean
            Get
                Return _Pk
            End Get
        End Property
    End Class

End Namespace
