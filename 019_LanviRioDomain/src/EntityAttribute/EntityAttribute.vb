Namespace EntityAttribute

    ''' <summary>
    ''' Marks a property with an entity name and a database table. AttributeUsage limits it to
    ''' properties, and both values are fixed when the attribute is constructed.
    ''' </summary>
    <AttributeUsage(AttributeTargets.Property)>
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
