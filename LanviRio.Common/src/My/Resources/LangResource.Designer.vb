'------------------------------------------------------------------------------
' Strongly typed resource class for LanviRio.Common.LangResource.resources (LangResource.resx beside this file).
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
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("LanviRio.Common.LangResource", GetType(LangResource).Assembly)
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
        '''  Looks up a localized string similar to A desktop shortcut for {0} has been created.
        '''</summary>
        Friend ReadOnly Property DesktopShortcutCreated0() As String
            Get
                Return ResourceManager.GetString("DesktopShortcutCreated0", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Do you want to close the application?.
        '''</summary>
        Friend ReadOnly Property DoYouWantToCloseTheApplication() As String
            Get
                Return ResourceManager.GetString("DoYouWantToCloseTheApplication", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Do you want to close the application without saving the pending changes? The changes will be lost.
        '''</summary>
        Friend ReadOnly Property DoYouWantToCloseTheApplicationWithoutSavingThePendingChangesTheChangesWillBeLost() As String
            Get
                Return ResourceManager.GetString("DoYouWantToCloseTheApplicationWithoutSavingThePendingChangesTheChangesWillBeLost", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Do you want to close the database without saving the pending changes? The changes will be lost.
        '''</summary>
        Friend ReadOnly Property DoYouWantToCloseTheDatabaseWithoutSavingThePendingChangesTheChangesWillBeLost() As String
            Get
                Return ResourceManager.GetString("DoYouWantToCloseTheDatabaseWithoutSavingThePendingChangesTheChangesWillBeLost", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Do you want to launch {0}?.
        '''</summary>
        Friend ReadOnly Property DoYouWantToLaunch0() As String
            Get
                Return ResourceManager.GetString("DoYouWantToLaunch0", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Do you want to launch online help?.
        '''</summary>
        Friend ReadOnly Property DoYouWantToLaunchOnlineHelp() As String
            Get
                Return ResourceManager.GetString("DoYouWantToLaunchOnlineHelp", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Do you want to save the current changes?.
        '''</summary>
        Friend ReadOnly Property DoYouWantToSaveTheCurrentChanges() As String
            Get
                Return ResourceManager.GetString("DoYouWantToSaveTheCurrentChanges", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Error when launching exported file {0}.
        '''</summary>
        Friend ReadOnly Property ErrorWhenLaunchingExportedFile0() As String
            Get
                Return ResourceManager.GetString("ErrorWhenLaunchingExportedFile0", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Error when launching exported folder {0}.
        '''</summary>
        Friend ReadOnly Property ErrorWhenLaunchingExportedFolder0() As String
            Get
                Return ResourceManager.GetString("ErrorWhenLaunchingExportedFolder0", resourceCulture)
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
        '''  Looks up a localized string similar to No.
        '''</summary>
        Friend ReadOnly Property No() As String
            Get
                Return ResourceManager.GetString("No", resourceCulture)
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
        '''  Looks up a localized string similar to Online help.
        '''</summary>
        Friend ReadOnly Property OnlineHelp() As String
            Get
                Return ResourceManager.GetString("OnlineHelp", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Open exported file.
        '''</summary>
        Friend ReadOnly Property OpenExportedFile() As String
            Get
                Return ResourceManager.GetString("OpenExportedFile", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Open exported folder.
        '''</summary>
        Friend ReadOnly Property OpenExportedFolder() As String
            Get
                Return ResourceManager.GetString("OpenExportedFolder", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to PID: {0}.
        '''</summary>
        Friend ReadOnly Property PID0() As String
            Get
                Return ResourceManager.GetString("PID0", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Unable to create the desktop shortcut: {0}.
        '''</summary>
        Friend ReadOnly Property UnableToCreateDesktopShortcut0() As String
            Get
                Return ResourceManager.GetString("UnableToCreateDesktopShortcut0", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Yes.
        '''</summary>
        Friend ReadOnly Property Yes() As String
            Get
                Return ResourceManager.GetString("Yes", resourceCulture)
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
        '''  Looks up a localized string similar to New.
        '''</summary>
        Friend ReadOnly Property _New() As String
            Get
                Return ResourceManager.GetString("New", resourceCulture)
            End Get
        End Property
    End Module
End Namespace
