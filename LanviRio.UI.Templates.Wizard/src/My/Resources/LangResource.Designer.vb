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
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(),  _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()>  _
    Friend Module LangResource
        
        Private resourceMan As Global.System.Resources.ResourceManager
        
        Private resourceCulture As Global.System.Globalization.CultureInfo
        
        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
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
        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set
                resourceCulture = value
            End Set
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to &lt; Back.
        '''</summary>
        Friend ReadOnly Property Back() As String
            Get
                Return ResourceManager.GetString("Back", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Cancel.
        '''</summary>
        Friend ReadOnly Property Cancel() As String
            Get
                Return ResourceManager.GetString("Cancel", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Enter at least one field.
        '''</summary>
        Friend ReadOnly Property EnterAtLeastOneField() As String
            Get
                Return ResourceManager.GetString("EnterAtLeastOneField", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Field name already present in the list. Field names must be unique.
        '''</summary>
        Friend ReadOnly Property FieldNameAlreadyPresentInListFieldNamesMustBeUnique() As String
            Get
                Return ResourceManager.GetString("FieldNameAlreadyPresentInListFieldNamesMustBeUnique", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Field name cannot be empty.
        '''</summary>
        Friend ReadOnly Property FieldNameCannotBeEmpty() As String
            Get
                Return ResourceManager.GetString("FieldNameCannotBeEmpty", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Finish.
        '''</summary>
        Friend ReadOnly Property Finish() As String
            Get
                Return ResourceManager.GetString("Finish", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to General.
        '''</summary>
        Friend ReadOnly Property General() As String
            Get
                Return ResourceManager.GetString("General", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to New database wizard.
        '''</summary>
        Friend ReadOnly Property NewDatabaseWizard() As String
            Get
                Return ResourceManager.GetString("NewDatabaseWizard", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to New database wizard.
        '''</summary>
        Friend ReadOnly Property NewDatabaseWizardText() As String
            Get
                Return ResourceManager.GetString("NewDatabaseWizardText", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Next &gt;.
        '''</summary>
        Friend ReadOnly Property [Next]() As String
            Get
                Return ResourceManager.GetString("Next", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Successfully added dummy data.
        '''</summary>
        Friend ReadOnly Property SuccesfullyAddedDummyData() As String
            Get
                Return ResourceManager.GetString("SuccesfullyAddedDummyData", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Unable to add dummy data.
        '''</summary>
        Friend ReadOnly Property UnableToAddDummyData() As String
            Get
                Return ResourceManager.GetString("UnableToAddDummyData", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Validation of the new database.
        '''</summary>
        Friend ReadOnly Property ValidationOfTheNewDatabase() As String
            Get
                Return ResourceManager.GetString("ValidationOfTheNewDatabase", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Wizard cancelled.
        '''</summary>
        Friend ReadOnly Property WizardCancelled() As String
            Get
                Return ResourceManager.GetString("WizardCancelled", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Build a new database step by step, starting from the fields you enter.
        '''</summary>
        Friend ReadOnly Property WizardDescription() As String
            Get
                Return ResourceManager.GetString("WizardDescription", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Wizard started.
        '''</summary>
        Friend ReadOnly Property WizardStarted() As String
            Get
                Return ResourceManager.GetString("WizardStarted", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Configure the fields.
        '''</summary>
        Friend ReadOnly Property WizardStepConfigureFields() As String
            Get
                Return ResourceManager.GetString("WizardStepConfigureFields", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Default columns.
        '''</summary>
        Friend ReadOnly Property WizardStepDefaultColumns() As String
            Get
                Return ResourceManager.GetString("WizardStepDefaultColumns", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Name the entity.
        '''</summary>
        Friend ReadOnly Property WizardStepEntity() As String
            Get
                Return ResourceManager.GetString("WizardStepEntity", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Enumerations.
        '''</summary>
        Friend ReadOnly Property WizardStepEnumerations() As String
            Get
                Return ResourceManager.GetString("WizardStepEnumerations", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Enter the fields.
        '''</summary>
        Friend ReadOnly Property WizardStepFields() As String
            Get
                Return ResourceManager.GetString("WizardStepFields", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Summary.
        '''</summary>
        Friend ReadOnly Property WizardStepSummary() As String
            Get
                Return ResourceManager.GetString("WizardStepSummary", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Wizard successful.
        '''</summary>
        Friend ReadOnly Property WizardSuccesfull() As String
            Get
                Return ResourceManager.GetString("WizardSuccesfull", resourceCulture)
            End Get
        End Property
    End Module
End Namespace
