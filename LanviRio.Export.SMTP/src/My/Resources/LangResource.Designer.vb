'------------------------------------------------------------------------------
' Strongly typed resource class for LanviRio.Export.SMTP.LangResource.resources (LangResource.resx beside this file).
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
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("LanviRio.Export.SMTP.LangResource", GetType(LangResource).Assembly)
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
        '''  Looks up a localized string similar to Could not find HTML body file.
        '''</summary>
        Friend ReadOnly Property CouldNotFindHTMLBodyFile() As String
            Get
                Return ResourceManager.GetString("CouldNotFindHTMLBodyFile", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Could not find plain text body file.
        '''</summary>
        Friend ReadOnly Property CouldNotFindPlainTextBodyFile() As String
            Get
                Return ResourceManager.GetString("CouldNotFindPlainTextBodyFile", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Could not find SMTP e-mail with id {0}.
        '''</summary>
        Friend ReadOnly Property CouldNotFindSMTPEmailWithId0() As String
            Get
                Return ResourceManager.GetString("CouldNotFindSMTPEmailWithId0", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Could not read HTML body file.
        '''</summary>
        Friend ReadOnly Property CouldNotReadHTMLBodyFile() As String
            Get
                Return ResourceManager.GetString("CouldNotReadHTMLBodyFile", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Could not read plain text body file.
        '''</summary>
        Friend ReadOnly Property CouldNotReadPlainTextBodyFile() As String
            Get
                Return ResourceManager.GetString("CouldNotReadPlainTextBodyFile", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to [Current date].
        '''</summary>
        Friend ReadOnly Property CurrentDateBrackets() As String
            Get
                Return ResourceManager.GetString("CurrentDateBrackets", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to [Current date and time].
        '''</summary>
        Friend ReadOnly Property CurrentDateTimeBrackets() As String
            Get
                Return ResourceManager.GetString("CurrentDateTimeBrackets", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to [Current time].
        '''</summary>
        Friend ReadOnly Property CurrentTimeBrackets() As String
            Get
                Return ResourceManager.GetString("CurrentTimeBrackets", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Do you want to delete this SMTP e-mail?.
        '''</summary>
        Friend ReadOnly Property DoYouWantToDeleteThisSMTPEmail() As String
            Get
                Return ResourceManager.GetString("DoYouWantToDeleteThisSMTPEmail", resourceCulture)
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
        '''  Looks up a localized string similar to Enter the e-mail address where the first e-mail will be sent to.
        '''</summary>
        Friend ReadOnly Property EnterTheEmailAddressWhereTheFirstEmailWillBeSendTo() As String
            Get
                Return ResourceManager.GetString("EnterTheEmailAddressWhereTheFirstEmailWillBeSendTo", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to HTML body and plain text body are both empty.
        '''</summary>
        Friend ReadOnly Property HTMLBodyAndPlainTextBodyAreBothEmpty() As String
            Get
                Return ResourceManager.GetString("HTMLBodyAndPlainTextBodyAreBothEmpty", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Input validation failed.
        '''</summary>
        Friend ReadOnly Property InputValidationFailed() As String
            Get
                Return ResourceManager.GetString("InputValidationFailed", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Mass e-mail multiple entities via SMTP directly.
        '''</summary>
        Friend ReadOnly Property MassEmailMultipleEntitiesViaSMTPDirectly() As String
            Get
                Return ResourceManager.GetString("MassEmailMultipleEntitiesViaSMTPDirectly", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Mass e-mail SMTP.
        '''</summary>
        Friend ReadOnly Property MassEmailSMTP() As String
            Get
                Return ResourceManager.GetString("MassEmailSMTP", resourceCulture)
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
        '''  Looks up a localized string similar to No entities provided. Export will be aborted.
        '''</summary>
        Friend ReadOnly Property NoEntitiesProvidedExportWillBeAborted() As String
            Get
                Return ResourceManager.GetString("NoEntitiesProvidedExportWillBeAborted", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Password entry cancelled.
        '''</summary>
        Friend ReadOnly Property PasswordEntryCancelled() As String
            Get
                Return ResourceManager.GetString("PasswordEntryCancelled", resourceCulture)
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
        '''  Looks up a localized string similar to SMTP mass e-mail.
        '''</summary>
        Friend ReadOnly Property SMTPMassEmail() As String
            Get
                Return ResourceManager.GetString("SMTPMassEmail", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to SMTP mass e-mail results.
        '''</summary>
        Friend ReadOnly Property SMTPMassEmailResults() As String
            Get
                Return ResourceManager.GetString("SMTPMassEmailResults", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Send test e-mail.
        '''</summary>
        Friend ReadOnly Property SendTestEmail() As String
            Get
                Return ResourceManager.GetString("SendTestEmail", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Successfully found HTML body file.
        '''</summary>
        Friend ReadOnly Property SuccesfullyFoundHTMLBodyFile() As String
            Get
                Return ResourceManager.GetString("SuccesfullyFoundHTMLBodyFile", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Successfully found plain text body file.
        '''</summary>
        Friend ReadOnly Property SuccesfullyFoundPlainTextBodyFile() As String
            Get
                Return ResourceManager.GetString("SuccesfullyFoundPlainTextBodyFile", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Successfully read HTML body file.
        '''</summary>
        Friend ReadOnly Property SuccesfullyReadHTMLBodyFile() As String
            Get
                Return ResourceManager.GetString("SuccesfullyReadHTMLBodyFile", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Successfully read plain text body file.
        '''</summary>
        Friend ReadOnly Property SuccesfullyReadPlainTextBodyFile() As String
            Get
                Return ResourceManager.GetString("SuccesfullyReadPlainTextBodyFile", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to The SMTP e-mail is no longer present in the database.
        '''</summary>
        Friend ReadOnly Property TheSMTPEmailIsNoLongerPresentInTheDatabase() As String
            Get
                Return ResourceManager.GetString("TheSMTPEmailIsNoLongerPresentInTheDatabase", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Unable to copy text to clipboard.
        '''</summary>
        Friend ReadOnly Property UnableToCopyTextToClipboard() As String
            Get
                Return ResourceManager.GetString("UnableToCopyTextToClipboard", resourceCulture)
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
