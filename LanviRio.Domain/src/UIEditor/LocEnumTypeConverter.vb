Imports System.ComponentModel
Imports System.Globalization
Imports System.Reflection

Namespace UIEditor

Friend Class LocEnumTypeConverter
    Inherits EnumConverter

    ''' <summary>
    ''' The enum type whose members and DescriptionAttribute texts are mapped in both directions.
    ''' </summary>
    Private ReadOnly enumTypeLocal As Type

    Sub New(ByVal type As Type)
        MyBase.New(type)
        enumTypeLocal = type
    End Sub

    Public Overrides Function CanConvertTo(ByVal context As ITypeDescriptorContext,
                                           ByVal destType As Type) As Boolean
        ' Only String is reported as a target, so no other conversions are offered.
        Return destType Is GetType(String)
    End Function

    Public Overrides Function ConvertTo(ByVal context As ITypeDescriptorContext,
                                        ByVal culture As CultureInfo,
                                        ByVal value As Object,
                                        ByVal destType As Type) _
    As Object

        ' Enum.GetName finds the member name, for example "B" for value 2 when B = 2; GetField
        ' then gets that member so its attributes can be read.
        Dim memberName As String = [Enum].GetName(enumTypeLocal, value)
        If memberName Is Nothing Then Return value.ToString()
        Dim fi As FieldInfo = enumTypeLocal.GetField(memberName)
        Dim dna As System.ComponentModel.DescriptionAttribute =
            DirectCast(
                Attribute.GetCustomAttribute(fi, GetType(System.ComponentModel.DescriptionAttribute)),
                System.ComponentModel.DescriptionAttribute)

        ' A member with a DescriptionAttribute is shown by its description; any other member falls
        ' back to ToString, which gives its name.
        If dna IsNot Nothing Then
            Return dna.Description
        Else
            Return value.ToString()
        End If

    End Function

    Public Overrides Function CanConvertFrom(ByVal context As ITypeDescriptorContext,
                                             ByVal srcType As Type) As Boolean
        Return srcType Is GetType(String)
    End Function


    ''' <summary>
    ''' Reverses ConvertTo by first matching the text against member descriptions, then treating it
    ''' as a member name.
    ''' </summary>
    Public Overrides Function ConvertFrom(ByVal context As ITypeDescriptorContext,
                                          ByVal culture As CultureInfo,
                                          ByVal value As Object) As Object
        For Each fi As FieldInfo In enumTypeLocal.GetFields()
            Dim dna As System.ComponentModel.DescriptionAttribute =
                DirectCast(Attribute.GetCustomAttribute(
                    fi, GetType(System.ComponentModel.DescriptionAttribute)),
                    System.ComponentModel.DescriptionAttribute)

            ' The first field in GetFields order whose description equals the text wins, so if two
            ' members share a description, only one of them is ever returned.
            If dna IsNot Nothing AndAlso CStr(value) = dna.Description Then
                Return [Enum].Parse(enumTypeLocal, fi.Name)
            End If
        Next

        ' Enum.Parse also accepts numeric text, so "2" gives the value 2; text that matches no
        ' member throws ArgumentException.
        Return [Enum].Parse(enumTypeLocal, CStr(value))

    End Function

End Class

End Namespace
