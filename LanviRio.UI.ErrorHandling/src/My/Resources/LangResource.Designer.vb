'------------------------------------------------------------------------------
' Strongly typed resource class for LanviRio.UI.ErrorHandling.LangResource.resources (LangResource.resx beside this file).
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
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("LanviRio.UI.ErrorHandling.LangResource", GetType(LangResource).Assembly)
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
        '''  Looks up a localized string similar to Anonymous.
        '''</summary>
        Friend ReadOnly Property Anonymous() As String
            Get
                Return ResourceManager.GetString("Anonymous", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Please describe what you were doing when the error occurred.
        '''</summary>
        Friend ReadOnly Property DescribeWhatYouWereDoingWhenTheErrorOccurred() As String
            Get
                Return ResourceManager.GetString("DescribeWhatYouWereDoingWhenTheErrorOccurred", resourceCulture)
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
        '''  Looks up a localized string similar to Message:.
        '''</summary>
        Friend ReadOnly Property MessageErrorReport() As String
            Get
                Return ResourceManager.GetString("MessageErrorReport", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to No address for error reports and feedback is set (setting ErrorReportUrl); nothing was sent.
        '''</summary>
        Friend ReadOnly Property NoAddressForReportsIsSetNothingWasSent() As String
            Get
                Return ResourceManager.GetString("NoAddressForReportsIsSetNothingWasSent", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Please fill the e-mail field.
        '''</summary>
        Friend ReadOnly Property PleaseFillTheEmailField() As String
            Get
                Return ResourceManager.GetString("PleaseFillTheEmailField", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Please fill the name field.
        '''</summary>
        Friend ReadOnly Property PleaseFillTheNameField() As String
            Get
                Return ResourceManager.GetString("PleaseFillTheNameField", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Send error report.
        '''</summary>
        Friend ReadOnly Property SendErrorReport() As String
            Get
                Return ResourceManager.GetString("SendErrorReport", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Stack trace:.
        '''</summary>
        Friend ReadOnly Property StacktraceErrorReport() As String
            Get
                Return ResourceManager.GetString("StacktraceErrorReport", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Thank you for sharing your feedback.
        '''</summary>
        Friend ReadOnly Property ThankYouForSharingYourFeedback() As String
            Get
                Return ResourceManager.GetString("ThankYouForSharingYourFeedback", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Thank you for your error report.
        '''</summary>
        Friend ReadOnly Property ThankYouForYourErrorReport() As String
            Get
                Return ResourceManager.GetString("ThankYouForYourErrorReport", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to The application will be closed.
        '''</summary>
        Friend ReadOnly Property TheApplicationWillBeClosed() As String
            Get
                Return ResourceManager.GetString("TheApplicationWillBeClosed", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Unable to send the report: {0}.
        '''</summary>
        Friend ReadOnly Property UnableToSendTheReport0() As String
            Get
                Return ResourceManager.GetString("UnableToSendTheReport0", resourceCulture)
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
    End Module
End Namespace
