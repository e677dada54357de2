Imports System.ComponentModel

Namespace Attributes

    ''' <summary>
    ''' Three attribute classes for property editors that look up their text in
    ''' PropertyLanguageResource each time it is read. Each uses the constructor string as the key,
    ''' with a fixed prefix: Cat_ for categories, Desc_ for descriptions and Property_ for display
    ''' names.
    ''' </summary>
    Public Class LocCategoryAttribute
        Inherits CategoryAttribute

        Public Sub New(ByVal c As String)
            MyBase.New(c)
        End Sub

        Protected Overrides Function GetLocalizedString(ByVal key As String) As String
            ' CategoryAttribute calls this for the key. When no Cat_ entry exists, GetString
            ' returns Nothing and the base class keeps showing the key itself.
            Return My.Resources.PropertyLanguageResource.ResourceManager.GetString("Cat_" & key)
        End Function
    End Class

    Public Class LocDescriptionAttribute
        Inherits DescriptionAttribute

        ''' <summary>
        ''' The key is kept here because the overridden Description no longer returns the base
        ''' value.
        ''' </summary>
        Private ReadOnly key As String

        Public Sub New(ByVal c As String)
            MyBase.New(c)
            key = c
        End Sub

        Public Overrides ReadOnly Property Description As String
            Get
                ' A missing Desc_ entry yields Nothing rather than the key.
                Return My.Resources.PropertyLanguageResource.ResourceManager.GetString("Desc_" & key)
            End Get
        End Property

        Public Overrides Function ToString() As String
            Return Description
        End Function
    End Class

    Public Class LocDisplayNameAttribute
        Inherits DisplayNameAttribute

        Private ReadOnly key As String

        Public Sub New(ByVal c As String)
            MyBase.New(c)
            key = c
        End Sub

        Public Overrides ReadOnly Property DisplayName As String
            Get
                Return My.Resources.PropertyLanguageResource.ResourceManager.GetString("Property_" & key)
            End Get
        End Property

        Public Overrides Function ToString() As String
            Return DisplayName
        End Function
    End Class
End Namespace
