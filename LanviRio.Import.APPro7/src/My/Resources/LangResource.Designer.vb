'------------------------------------------------------------------------------
' Strongly typed resource class for LanviRio.Import.APPro7.LangResource.resources (LangResource.resx beside this file).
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
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("LanviRio.Import.APPro7.LangResource", GetType(LangResource).Assembly)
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
        '''  Looks up a localized string similar to Adressen Programma Pro 7.
        '''</summary>
        Friend ReadOnly Property APPro7Import() As String
            Get
                Return ResourceManager.GetString("APPro7Import", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to APPro7 import error.
        '''</summary>
        Friend ReadOnly Property APPro7ImportError() As String
            Get
                Return ResourceManager.GetString("APPro7ImportError", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to APPro7 addresses.
        '''</summary>
        Friend ReadOnly Property Appro7Addresses() As String
            Get
                Return ResourceManager.GetString("Appro7Addresses", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to APPro7 companies.
        '''</summary>
        Friend ReadOnly Property Appro7Companies() As String
            Get
                Return ResourceManager.GetString("Appro7Companies", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to APPro7 contacts.
        '''</summary>
        Friend ReadOnly Property Appro7Contacts() As String
            Get
                Return ResourceManager.GetString("Appro7Contacts", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to APPro7 e-mail addresses.
        '''</summary>
        Friend ReadOnly Property Appro7EmailAddresses() As String
            Get
                Return ResourceManager.GetString("Appro7EmailAddresses", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to APPro7 pictures.
        '''</summary>
        Friend ReadOnly Property Appro7Pictures() As String
            Get
                Return ResourceManager.GetString("Appro7Pictures", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Database.
        '''</summary>
        Friend ReadOnly Property Database() As String
            Get
                Return ResourceManager.GetString("Database", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Import data from an Adressen Programma Pro 7 address book (.agg).
        '''</summary>
        Friend ReadOnly Property ImportDataFromAnAPPro7Database() As String
            Get
                Return ResourceManager.GetString("ImportDataFromAnAPPro7Database", resourceCulture)
            End Get
        End Property
    End Module
End Namespace
