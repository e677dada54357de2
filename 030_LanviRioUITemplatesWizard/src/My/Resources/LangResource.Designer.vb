'------------------------------------------------------------------------------
' Strongly typed resource class for LanviRio.UI.Templates.Wizard.LangResource.resources (LangResource.resx beside this file).
' <generated-by-resources-helper/>
'------------------------------------------------------------------------------

Option Strict On
Option Explicit On

Imports System

Namespace My.Resources
    
    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "17.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute()>  _
    Friend Class LangResource
        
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
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("LanviRio.UI.Templates.Wizard.LangResource", GetType(LangResource).Assembly)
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
        '''  Looks up a localized string similar to Field name already present in list field names must be unique.
        '''</summary>
        Friend Shared ReadOnly Property FieldNameAlreadyPresentInListFieldNamesMustBeUnique() As String
            Get
                Return ResourceManager.GetString("FieldNameAlreadyPresentInListFieldNamesMustBeUnique", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Field name cannot be empty.
        '''</summary>
        Friend Shared ReadOnly Property FieldNameCannotBeEmpty() As String
            Get
                Return ResourceManager.GetString("FieldNameCannotBeEmpty", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to General.
        '''</summary>
        Friend Shared ReadOnly Property General() As String
            Get
                Return ResourceManager.GetString("General", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to New database wizard.
        '''</summary>
        Friend Shared ReadOnly Property NewDatabaseWizard() As String
            Get
                Return ResourceManager.GetString("NewDatabaseWizard", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to New database wizard text.
        '''</summary>
        Friend Shared ReadOnly Property NewDatabaseWizardText() As String
            Get
                Return ResourceManager.GetString("NewDatabaseWizardText", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Successfully added dummy data.
        '''</summary>
        Friend Shared ReadOnly Property SuccesfullyAddedDummyData() As String
            Get
                Return ResourceManager.GetString("SuccesfullyAddedDummyData", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Unable to add dummy data.
        '''</summary>
        Friend Shared ReadOnly Property UnableToAddDummyData() As String
            Get
                Return ResourceManager.GetString("UnableToAddDummyData", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Wizard cancelled.
        '''</summary>
        Friend Shared ReadOnly Property WizardCancelled() As String
            Get
                Return ResourceManager.GetString("WizardCancelled", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Wizard description.
        '''</summary>
        Friend Shared ReadOnly Property WizardDescription() As String
            Get
                Return ResourceManager.GetString("WizardDescription", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Wizard started.
        '''</summary>
        Friend Shared ReadOnly Property WizardStarted() As String
            Get
                Return ResourceManager.GetString("WizardStarted", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Wizard successful.
        '''</summary>
        Friend Shared ReadOnly Property WizardSuccesfull() As String
            Get
                Return ResourceManager.GetString("WizardSuccesfull", resourceCulture)
            End Get
        End Property
    End Class
End Namespace
