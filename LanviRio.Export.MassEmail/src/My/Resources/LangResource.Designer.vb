'------------------------------------------------------------------------------
' Strongly typed resource class for LanviRio.Export.MassEmail.LangResource.resources (LangResource.resx beside this file).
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
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("LanviRio.Export.MassEmail.LangResource", GetType(LangResource).Assembly)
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
        '''  Looks up a localized string similar to BCC.
        '''</summary>
        Friend ReadOnly Property BCC() As String
            Get
                Return ResourceManager.GetString("BCC", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to CC.
        '''</summary>
        Friend ReadOnly Property CC() As String
            Get
                Return ResourceManager.GetString("CC", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Could not find e-mail application with id {0}.
        '''</summary>
        Friend ReadOnly Property CouldNotFindEmailApplicationWithId0() As String
            Get
                Return ResourceManager.GetString("CouldNotFindEmailApplicationWithId0", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Do you want to delete this e-mail application?.
        '''</summary>
        Friend ReadOnly Property DoYouWantToDeleteThisEmailApplication() As String
            Get
                Return ResourceManager.GetString("DoYouWantToDeleteThisEmailApplication", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to E-mail.
        '''</summary>
        Friend ReadOnly Property Email() As String
            Get
                Return ResourceManager.GetString("Email", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Google Gmail web application.
        '''</summary>
        Friend ReadOnly Property GoogleGMailWebApplication() As String
            Get
                Return ResourceManager.GetString("GoogleGMailWebApplication", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Mass e-mail.
        '''</summary>
        Friend ReadOnly Property MassEmail() As String
            Get
                Return ResourceManager.GetString("MassEmail", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Mass e-mail multiple entities.
        '''</summary>
        Friend ReadOnly Property MassEmailMultipleEntities() As String
            Get
                Return ResourceManager.GetString("MassEmailMultipleEntities", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Message.
        '''</summary>
        Friend ReadOnly Property Message() As String
            Get
                Return ResourceManager.GetString("Message", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to No e-mail address supplied for {0}.
        '''</summary>
        Friend ReadOnly Property NoEmailAddressSuppliedFor0() As String
            Get
                Return ResourceManager.GetString("NoEmailAddressSuppliedFor0", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to No entities provided. Export will be aborted.
        '''</summary>
        Friend ReadOnly Property NoEntitiesProvidedExportWillBeAborted() As String
            Get
                Return ResourceManager.GetString("NoEntitiesProvidedExportWillBeAborted", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Question.
        '''</summary>
        Friend ReadOnly Property Question() As String
            Get
                Return ResourceManager.GetString("Question", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Report not found.
        '''</summary>
        Friend ReadOnly Property ReportNotFound() As String
            Get
                Return ResourceManager.GetString("ReportNotFound", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Started the e-mail application for {0} addresses.
        '''</summary>
        Friend ReadOnly Property StartedEmailApplicationFor0Addresses() As String
            Get
                Return ResourceManager.GetString("StartedEmailApplicationFor0Addresses", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to The e-mail application is no longer present in the database.
        '''</summary>
        Friend ReadOnly Property TheEmailApplicationIsNoLongerPresentInTheDatabase() As String
            Get
                Return ResourceManager.GetString("TheEmailApplicationIsNoLongerPresentInTheDatabase", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Unable to start the e-mail application.
        '''</summary>
        Friend ReadOnly Property UnableToStartEmailApplication() As String
            Get
                Return ResourceManager.GetString("UnableToStartEmailApplication", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Windows default e-mail application.
        '''</summary>
        Friend ReadOnly Property WindowsDefaultEmailApplication() As String
            Get
                Return ResourceManager.GetString("WindowsDefaultEmailApplication", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Error.
        '''</summary>
        Friend ReadOnly Property _Error() As String
            Get
                Return ResourceManager.GetString("Error", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to To.
        '''</summary>
        Friend ReadOnly Property _To() As String
            Get
                Return ResourceManager.GetString("To", resourceCulture)
            End Get
        End Property
    End Module
End Namespace
