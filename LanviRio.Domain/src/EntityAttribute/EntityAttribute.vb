Namespace EntityAttribute

    ''' <summary>
    ''' Marks an entity type with its entity name and database table; the DALs read the table name
    ''' from the entity type. Both values are fixed when the attribute is constructed.
    ''' </summary>
    <AttributeUsage(AttributeTargets.Class)>
    Public Class EntityAttribute
        Inherits Attribute

        Private _Name As String
        Private _DatabaseTable As String

        <Common.Attributes.InfoConstructor()>
        Public Sub New(name As String, DatabaseTable As String)
            Me._Name = name
            Me._DatabaseTable = DatabaseTable
        End Sub

        Public ReadOnly Property Name As String
            Get
                Return Me._Name
            End Get
        End Property
        Public ReadOnly Property DatabaseTable As String
            Get
                Return Me._DatabaseTable
            End Get
        End Property

    End Class

End Namespace
