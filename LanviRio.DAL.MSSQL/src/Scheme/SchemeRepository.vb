Imports Microsoft.Data.SqlClient
Imports LanviRio.Common.Language
Imports LanviRio.Domain.Dirty

Namespace Scheme
    ''' <summary>
    ''' Every value comes in through the constructor and the class has only getters, so no member
    ''' here ever changes state that the inherited DirtyBase could track.
    ''' </summary>
    Public Class SchemeFKColumn
        Inherits DirtyBase
        ''' <summary>
        ''' These fields are set once in the constructor and never reassigned. The PK-prefixed group
        ''' holds the referenced side and the FK-prefixed group holds the referencing side.
        ''' </summary>
        Private _PKTABLE_QUALIFIER As String
        Private _PKTABLE_OWNER As String
        Private _PKTABLE_NAME As String
        Private _PKCOLUMN_NAME As String
        Private _FKTABLE_QUALIFIER As String
        Private _FKTABLE_OWNER As String
        Private _FKTABLE_NAME As String
        Private _FKCOLUMN_NAME As String
        ''' <summary>
        ''' KEY_SEQ is kept exactly as given. Nothing here checks its range or groups instances that
        ''' share FK_NAME, so callers must order multi-column keys themselves.
        ''' </summary>
        Private _KEY_SEQ As Integer
        ''' <summary>
        ''' The rule and deferrability values are stored as raw integer codes with no translation.
        ''' Callers that compare them must use the same numeric coding the source supplied.
        ''' </summary>
        Private _UPDATE_RULE As Integer
        Private _DELETE_RULE As Integer
        Private _FK_NAME As String
        Private _PK_NAME As String
        Private _DEFERRIABILITY As Integer

        ''' <summary>
        ''' Each argument is copied into its field in parameter order with no checks, so Nothing
        ''' strings, empty names and negative numbers are all kept as passed.
        ''' </summary>
        Public Sub New(PKTABLE_QUALIFIER As String, PKTABLE_OWNER As String, PKTABLE_NAME As String, PKCOLUMN_NAME As String, FKTABLE_QUALIFIER As String, FKTABLE_OWNER As String, FKTABLE_NAME As String, FKCOLUMN_NAME As String, KEY_SEQ As Integer, UPDATE_RULE As Integer, DELETE_RULE As Integer, FK_NAME As String, _
                       PK_NAME As String, DEFERRIABILITY As Integer)
            Me._PKTABLE_QUALIFIER = PKTABLE_QUALIFIER
            Me._PKTABLE_OWNER = PKTABLE_OWNER
            Me._PKTABLE_NAME = PKTABLE_NAME
            Me._PKCOLUMN_NAME = PKCOLUMN_NAME
            Me._FKTABLE_QUALIFIER = FKTABLE_QUALIFIER
            Me._FKTABLE_OWNER = FKTABLE_OWNER
            Me._FKTABLE_NAME = FKTABLE_NAME
            Me._FKCOLUMN_NAME = FKCOLUMN_NAME
            Me._KEY_SEQ = KEY_SEQ
            Me._UPDATE_RULE = UPDATE_RULE
            Me._DELETE_RULE = DELETE_RULE
            Me._FK_NAME = FK_NAME
            Me._PK_NAME = PK_NAME
            Me._DEFERRIABILITY = DEFERRIABILITY
        End Sub
        ''' <summary>
        ''' Each getter returns its stored field directly, without trimming or case folding. Name
        ''' comparisons across instances therefore depend on how the values were supplied.
        ''' </summary>
        Public ReadOnly Property PKTABLE_QUALIFIER As String
            Get
                Return Me._PKTABLE_QUALIFIER
            End Get
        End Property
        Public ReadOnly Property PKTABLE_OWNER As String
            Get
                Return Me._PKTABLE_OWNER
            End Get
        End Property
        Public ReadOnly Property PKTABLE_NAME As String
            Get
                Return Me._PKTABLE_NAME
            End Get
        End Property
        Public ReadOnly Property PKCOLUMN_NAME As String
            Get
                Return Me._PKCOLUMN_NAME
            End Get
        End Property
        Public ReadOnly Property FKTABLE_QUALIFIER As String
            Get
                Return Me._FKTABLE_QUALIFIER
            End Get
        End Property
        Public ReadOnly Property FKTABLE_OWNER As String
            Get
                Return Me._FKTABLE_OWNER
            End Get
        End Property
        Public ReadOnly Property FKTABLE_NAME As String
            Get
                Return Me._FKTABLE_NAME
            End Get
        End Property
        Public ReadOnly Property FKCOLUMN_NAME As String
            Get
                Return Me._FKCOLUMN_NAME
            End Get
        End Property
        Public ReadOnly Property KEY_SEQ As Integer
            Get
                Return Me._KEY_SEQ
            End Get
        End Property
        Public ReadOnly Property UPDATE_RULE As Integer
            Get
                Return Me._UPDATE_RULE
            End Get
        End Property
        Public ReadOnly Property DELETE_RULE As Integer
            Get
                Return Me._DELETE_RULE
            End Get
        End Property
        Public ReadOnly Property FK_NAME As String
            Get
                Return Me._FK_NAME
            End Get
        End Property
        Public ReadOnly Property PK_NAME As String
            Get
                Return Me._PK_NAME
            End Get
        End Property
        Public ReadOnly Property DEFERRIABILITY As Integer
            Get
                Return Me._DEFERRIABILITY
            End Get
        End Property


    End Class
    ''' <summary>
    ''' Like SchemeFKColumn, this class takes all its values in the constructor and exposes only
    ''' read-only properties, so an instance never changes after it is created.
    ''' </summary>
    Public Class SchemeTableColumn
        Inherits DirtyBase
        ''' <summary>
        ''' Cid is stored with no uniqueness or range check, so any ordering meaning depends on how
        ''' the caller fills it.
        ''' </summary>
        Private _Cid As Integer
        Private _Name As String
        Private _Type As String
        ''' <summary>
        ''' CharMaxLenght keeps this spelling in both the field and the property. Any sentinel value
        ''' for unbounded or non-character types passes through unchanged.
        ''' </summary>
        Private _CharMaxLenght As Integer
        ''' <summary>
        ''' NotNull and Pk are independent Booleans. The constructor enforces no relation between
        ''' them, so Pk True with NotNull False is stored as given.
        ''' </summary>
        Private _NotNull As Boolean
        ''' <summary>
        ''' DefaultValue holds text rather than a typed value. Nothing and an empty string are
        ''' stored as distinct values and returned unchanged.
        ''' </summary>
        Private _DefaultValue As String
        Private _Pk As Boolean
        Private _CollationName As String

        ''' <summary>
        ''' The eight arguments go straight into their fields without validation, so Nothing for
        ''' name, type, default or collation is accepted and later returned by the getters.
        ''' </summary>
        Public Sub New(cid As Integer, name As String, type As String, charMaxLenght As Integer, notNull As Boolean, defaultValue As String, Pk As Boolean, collationName As String)
            Me._Cid = cid
            Me._Name = name
            Me._Type = type
            Me._CharMaxLenght = charMaxLenght
            Me._NotNull = notNull
            Me._DefaultValue = defaultValue
            Me._Pk = Pk
            Me._CollationName = collationName
        End Sub

        Public ReadOnly Property Cid As Integer
            Get
                Return Me._Cid
            End Get
        End Property
        Public ReadOnly Property Name As String
            Get
                Return Me._Name
            End Get
        End Property
        Public ReadOnly Property Type As String
            Get
                Return Me._Type
            End Get
        End Property
        Public ReadOnly Property CharMaxLenght As Integer
            Get
                Return Me._CharMaxLenght
            End Get
        End Property
        Public ReadOnly Property NotNull As Boolean
            Get
                Return Me._NotNull
            End Get
        End Property
        Public ReadOnly Property DefaultValue As String
            Get
                Return Me._DefaultValue
            End Get
        End Property
        Public ReadOnly Property Pk As Boolean
            Get
                Return Me._Pk
            End Get
        End Property
        Public ReadOnly Property CollationName As String
            Get
                Return Me._CollationName
            End Get
        End Property


    End Class


End Namespace
