Imports System

Namespace My.Resources
    
    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "17.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute()>  _
    Friend Class FieldNameResource
        
        Private Shared resourceMan As Global.System.Resources.ResourceManager
        
        Private Shared resourceCulture As Global.System.Globalization.CultureInfo
        
        <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")>  _
        Friend Sub New()
            MyBase.New
        End Sub
        
        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("LanviRio.UI.Editor.FieldNameResource", GetType(FieldNameResource).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property
        
        '''<summary>
        '''  Overrides the current thread's CurrentUICulture property for all
        '''  resource lookups using this strongly typed resource class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Shared Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set
                resourceCulture = value
            End Set
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Specifies how the field is calculated and contents displayed on a Date.
        '''</summary>
        Friend Shared ReadOnly Property AgeFieldDefinitionEditor_desc() As String
            Get
                Return ResourceManager.GetString("AgeFieldDefinitionEditor_desc", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to 20.
        '''</summary>
        Friend Shared ReadOnly Property AgeFieldDefinitionEditor_example() As String
            Get
                Return ResourceManager.GetString("AgeFieldDefinitionEditor_example", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Age.
        '''</summary>
        Friend Shared ReadOnly Property AgeFieldDefinitionEditor_name() As String
            Get
                Return ResourceManager.GetString("AgeFieldDefinitionEditor_name", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Specifies the name and type of the field.
        '''</summary>
        Friend Shared ReadOnly Property AnniversaryFieldDefinitionEditor_desc() As String
            Get
                Return ResourceManager.GetString("AnniversaryFieldDefinitionEditor_desc", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Anniversary.
        '''</summary>
        Friend Shared ReadOnly Property AnniversaryFieldDefinitionEditor_example() As String
            Get
                Return ResourceManager.GetString("AnniversaryFieldDefinitionEditor_example", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Anniversary.
        '''</summary>
        Friend Shared ReadOnly Property AnniversaryFieldDefinitionEditor_name() As String
            Get
                Return ResourceManager.GetString("AnniversaryFieldDefinitionEditor_name", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Field used to hold the value true or false.
        '''</summary>
        Friend Shared ReadOnly Property BooleanFieldDefinitionEditor_desc() As String
            Get
                Return ResourceManager.GetString("BooleanFieldDefinitionEditor_desc", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to YES / NO.
        '''</summary>
        Friend Shared ReadOnly Property BooleanFieldDefinitionEditor_example() As String
            Get
                Return ResourceManager.GetString("BooleanFieldDefinitionEditor_example", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Bool.
        '''</summary>
        Friend Shared ReadOnly Property BooleanFieldDefinitionEditor_name() As String
            Get
                Return ResourceManager.GetString("BooleanFieldDefinitionEditor_name", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Specifies how the color can be selected.
        '''</summary>
        Friend Shared ReadOnly Property ColorFieldDefinitionEditor_desc() As String
            Get
                Return ResourceManager.GetString("ColorFieldDefinitionEditor_desc", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Predefined.
        '''</summary>
        Friend Shared ReadOnly Property ColorFieldDefinitionEditor_example() As String
            Get
                Return ResourceManager.GetString("ColorFieldDefinitionEditor_example", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Color.
        '''</summary>
        Friend Shared ReadOnly Property ColorFieldDefinitionEditor_name() As String
            Get
                Return ResourceManager.GetString("ColorFieldDefinitionEditor_name", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Fields value result from combining the value of other fields or content.
        '''</summary>
        Friend Shared ReadOnly Property ConcatFieldDefinitionEditor_desc() As String
            Get
                Return ResourceManager.GetString("ConcatFieldDefinitionEditor_desc", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Smith, John.
        '''</summary>
        Friend Shared ReadOnly Property ConcatFieldDefinitionEditor_example() As String
            Get
                Return ResourceManager.GetString("ConcatFieldDefinitionEditor_example", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Concat.
        '''</summary>
        Friend Shared ReadOnly Property ConcatFieldDefinitionEditor_name() As String
            Get
                Return ResourceManager.GetString("ConcatFieldDefinitionEditor_name", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Specifies how an optional predefined date can be entered. The formating of the string shown is relative to the cultural standard.
        '''</summary>
        Friend Shared ReadOnly Property DateFieldDefinitionEditor_desc() As String
            Get
                Return ResourceManager.GetString("DateFieldDefinitionEditor_desc", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to 4/21/1999.
        '''</summary>
        Friend Shared ReadOnly Property DateFieldDefinitionEditor_example() As String
            Get
                Return ResourceManager.GetString("DateFieldDefinitionEditor_example", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Date.
        '''</summary>
        Friend Shared ReadOnly Property DateFieldDefinitionEditor_name() As String
            Get
                Return ResourceManager.GetString("DateFieldDefinitionEditor_name", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Specifies the rounding format applied to the value. the displayed format is relative to the cultural standard.
        '''</summary>
        Friend Shared ReadOnly Property DoubleFieldDefinitionEditor_desc() As String
            Get
                Return ResourceManager.GetString("DoubleFieldDefinitionEditor_desc", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to 3,14.
        '''</summary>
        Friend Shared ReadOnly Property DoubleFieldDefinitionEditor_example() As String
            Get
                Return ResourceManager.GetString("DoubleFieldDefinitionEditor_example", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Decimal.
        '''</summary>
        Friend Shared ReadOnly Property DoubleFieldDefinitionEditor_name() As String
            Get
                Return ResourceManager.GetString("DoubleFieldDefinitionEditor_name", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Specifies how the enum is displayed.
        '''</summary>
        Friend Shared ReadOnly Property EnumFieldDefinitionEditor_desc() As String
            Get
                Return ResourceManager.GetString("EnumFieldDefinitionEditor_desc", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Netherlands.
        '''</summary>
        Friend Shared ReadOnly Property EnumFieldDefinitionEditor_example() As String
            Get
                Return ResourceManager.GetString("EnumFieldDefinitionEditor_example", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Enum.
        '''</summary>
        Friend Shared ReadOnly Property EnumFieldDefinitionEditor_name() As String
            Get
                Return ResourceManager.GetString("EnumFieldDefinitionEditor_name", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Specifies the name and unique if of the field.
        '''</summary>
        Friend Shared ReadOnly Property IdFieldDefinitionEditor_desc() As String
            Get
                Return ResourceManager.GetString("IdFieldDefinitionEditor_desc", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to 2.
        '''</summary>
        Friend Shared ReadOnly Property IdFieldDefinitionEditor_example() As String
            Get
                Return ResourceManager.GetString("IdFieldDefinitionEditor_example", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Id.
        '''</summary>
        Friend Shared ReadOnly Property IdFieldDefinitionEditor_name() As String
            Get
                Return ResourceManager.GetString("IdFieldDefinitionEditor_name", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Specifies the rounding format applied to the value. The string shown is relative to the cultural standard.
        '''</summary>
        Friend Shared ReadOnly Property IntegerFieldDefinitionEditor_desc() As String
            Get
                Return ResourceManager.GetString("IntegerFieldDefinitionEditor_desc", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to 1000.
        '''</summary>
        Friend Shared ReadOnly Property IntegerFieldDefinitionEditor_example() As String
            Get
                Return ResourceManager.GetString("IntegerFieldDefinitionEditor_example", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Integer.
        '''</summary>
        Friend Shared ReadOnly Property IntegerFieldDefinitionEditor_name() As String
            Get
                Return ResourceManager.GetString("IntegerFieldDefinitionEditor_name", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Specifies the how the date is automatically updated when the entity is updated.
        '''</summary>
        Friend Shared ReadOnly Property ModifiedFieldDefinitionEditor_desc() As String
            Get
                Return ResourceManager.GetString("ModifiedFieldDefinitionEditor_desc", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to OnDateChange.
        '''</summary>
        Friend Shared ReadOnly Property ModifiedFieldDefinitionEditor_example() As String
            Get
                Return ResourceManager.GetString("ModifiedFieldDefinitionEditor_example", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Modified.
        '''</summary>
        Friend Shared ReadOnly Property ModifiedFieldDefinitionEditor_name() As String
            Get
                Return ResourceManager.GetString("ModifiedFieldDefinitionEditor_name", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Specifies how the image is displayed on the form and table.
        '''</summary>
        Friend Shared ReadOnly Property PictureFieldDefinitionEditor_desc() As String
            Get
                Return ResourceManager.GetString("PictureFieldDefinitionEditor_desc", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to 2 x 2cm square.
        '''</summary>
        Friend Shared ReadOnly Property PictureFieldDefinitionEditor_example() As String
            Get
                Return ResourceManager.GetString("PictureFieldDefinitionEditor_example", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Image.
        '''</summary>
        Friend Shared ReadOnly Property PictureFieldDefinitionEditor_name() As String
            Get
                Return ResourceManager.GetString("PictureFieldDefinitionEditor_name", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Defines a string.
        '''</summary>
        Friend Shared ReadOnly Property StringFieldDefinitionEditor_desc() As String
            Get
                Return ResourceManager.GetString("StringFieldDefinitionEditor_desc", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to John Smith.
        '''</summary>
        Friend Shared ReadOnly Property StringFieldDefinitionEditor_example() As String
            Get
                Return ResourceManager.GetString("StringFieldDefinitionEditor_example", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to String.
        '''</summary>
        Friend Shared ReadOnly Property StringFieldDefinitionEditor_name() As String
            Get
                Return ResourceManager.GetString("StringFieldDefinitionEditor_name", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Defines a multiline text.
        '''</summary>
        Friend Shared ReadOnly Property TextFieldDefinitionEditor_desc() As String
            Get
                Return ResourceManager.GetString("TextFieldDefinitionEditor_desc", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Hello. 
        '''How are you?.
        '''</summary>
        Friend Shared ReadOnly Property TextFieldDefinitionEditor_example() As String
            Get
                Return ResourceManager.GetString("TextFieldDefinitionEditor_example", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Text.
        '''</summary>
        Friend Shared ReadOnly Property TextFieldDefinitionEditor_name() As String
            Get
                Return ResourceManager.GetString("TextFieldDefinitionEditor_name", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Specifies how time should be displayed and optionally if it should be available in searches.
        '''</summary>
        Friend Shared ReadOnly Property TimeFieldDefinitionEditor_desc() As String
            Get
                Return ResourceManager.GetString("TimeFieldDefinitionEditor_desc", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to 1.14 PM.
        '''</summary>
        Friend Shared ReadOnly Property TimeFieldDefinitionEditor_example() As String
            Get
                Return ResourceManager.GetString("TimeFieldDefinitionEditor_example", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Time.
        '''</summary>
        Friend Shared ReadOnly Property TimeFieldDefinitionEditor_name() As String
            Get
                Return ResourceManager.GetString("TimeFieldDefinitionEditor_name", resourceCulture)
            End Get
        End Property
    End Class
End Namespace
