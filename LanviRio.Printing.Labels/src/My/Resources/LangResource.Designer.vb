'------------------------------------------------------------------------------
' Strongly typed resource class for LanviRio.Printing.Labels.LangResource.resources (LangResource.resx beside this file).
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
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("LanviRio.Printing.Labels.LangResource", GetType(LangResource).Assembly)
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
        '''  Looks up a localized string similar to Do you want to delete this entity label sheet?.
        '''</summary>
        Friend ReadOnly Property DoYouWantToDeleteThisEntityLabelSheet2() As String
            Get
                Return ResourceManager.GetString("DoYouWantToDeleteThisEntityLabelSheet2", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Do you want to delete this entity labelsheet?.
        '''</summary>
        Friend ReadOnly Property DoYouWantToDeleteThisEntityLabelsheet() As String
            Get
                Return ResourceManager.GetString("DoYouWantToDeleteThisEntityLabelsheet", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Enter the start position of first label.
        '''</summary>
        Friend ReadOnly Property EnterTheStartPositionOfFirstLabel() As String
            Get
                Return ResourceManager.GetString("EnterTheStartPositionOfFirstLabel", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Entity label sheet.
        '''</summary>
        Friend ReadOnly Property EntityLabelSheet() As String
            Get
                Return ResourceManager.GetString("EntityLabelSheet", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Error when creating font object.
        '''</summary>
        Friend ReadOnly Property ErrorWhenCreatingFontObject() As String
            Get
                Return ResourceManager.GetString("ErrorWhenCreatingFontObject", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Error when creating font object open labelsheet in editor to resolve error.
        '''</summary>
        Friend ReadOnly Property ErrorWhenCreatingFontObjectOpenLabelsheetInEditorToResolveError() As String
            Get
                Return ResourceManager.GetString("ErrorWhenCreatingFontObjectOpenLabelsheetInEditorToResolveError", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Labelsheet title.
        '''</summary>
        Friend ReadOnly Property LabelsheetTitle() As String
            Get
                Return ResourceManager.GetString("LabelsheetTitle", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to No font selected.
        '''</summary>
        Friend ReadOnly Property NoFontSelected() As String
            Get
                Return ResourceManager.GetString("NoFontSelected", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to No label sheet format selected.
        '''</summary>
        Friend ReadOnly Property NoLabelSheetFormatSelected() As String
            Get
                Return ResourceManager.GetString("NoLabelSheetFormatSelected", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Open labelsheet container.
        '''</summary>
        Friend ReadOnly Property OpenLabelsheetContainer() As String
            Get
                Return ResourceManager.GetString("OpenLabelsheetContainer", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Pre configured papername is too long maximum length is {0} characters.
        '''</summary>
        Friend ReadOnly Property PreConfiguredPapernameIsTooLongMaximumLengthIs0Characters() As String
            Get
                Return ResourceManager.GetString("PreConfiguredPapernameIsTooLongMaximumLengthIs0Characters", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Pre configured printer was found but pre configured paper format was not found on this computer.
        '''</summary>
        Friend ReadOnly Property PreConfiguredPrinterWasFoundButPreConfiguredPaperFormatWasNotFoundOnThisComputer() As String
            Get
                Return ResourceManager.GetString("PreConfiguredPrinterWasFoundButPreConfiguredPaperFormatWasNotFoundOnThisComputer", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Pre configured printer was not found on this computer.
        '''</summary>
        Friend ReadOnly Property PreConfiguredPrinterWasNotFoundOnThisComputer() As String
            Get
                Return ResourceManager.GetString("PreConfiguredPrinterWasNotFoundOnThisComputer", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Pre configured printername is too long maximum length is {0} characters.
        '''</summary>
        Friend ReadOnly Property PreConfiguredPrinternameIsTooLongMaximumLengthIs0Characters() As String
            Get
                Return ResourceManager.GetString("PreConfiguredPrinternameIsTooLongMaximumLengthIs0Characters", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Print with label offset.
        '''</summary>
        Friend ReadOnly Property PrintWithLabelOffset() As String
            Get
                Return ResourceManager.GetString("PrintWithLabelOffset", resourceCulture)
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
        '''  Looks up a localized string similar to Save labelsheet container.
        '''</summary>
        Friend ReadOnly Property SaveLabelsheetContainer() As String
            Get
                Return ResourceManager.GetString("SaveLabelsheetContainer", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Successfully validated entity label sheet object.
        '''</summary>
        Friend ReadOnly Property SuccesfullyValidatedEntityLabelSheetObject() As String
            Get
                Return ResourceManager.GetString("SuccesfullyValidatedEntityLabelSheetObject", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to The entity labelsheet is no longer present in the database.
        '''</summary>
        Friend ReadOnly Property TheEntityLabelsheetIsNoLongerPresentInTheDatabase() As String
            Get
                Return ResourceManager.GetString("TheEntityLabelsheetIsNoLongerPresentInTheDatabase", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Unable to preview entity labelsheet because validation failed see validation errors below.
        '''</summary>
        Friend ReadOnly Property UnableToPreviewEntityLabelsheetBecauseValidationFailedSeeValidationErrorsBelow() As String
            Get
                Return ResourceManager.GetString("UnableToPreviewEntityLabelsheetBecauseValidationFailedSeeValidationErrorsBelow", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Unable to save entity labelsheet because validation failed see validation errors below.
        '''</summary>
        Friend ReadOnly Property UnableToSaveEntityLabelsheetBecauseValidationFailedSeeValidationErrorsBelow() As String
            Get
                Return ResourceManager.GetString("UnableToSaveEntityLabelsheetBecauseValidationFailedSeeValidationErrorsBelow", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Unable to save labelsheet container.
        '''</summary>
        Friend ReadOnly Property UnableToSaveLabelsheetContainer() As String
            Get
                Return ResourceManager.GetString("UnableToSaveLabelsheetContainer", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Version of labelsheet document {0} does not match version of application {1}.
        '''</summary>
        Friend ReadOnly Property VersionOfLabelsheetDocument0DoesNotMatchVersionOfApplication1() As String
            Get
                Return ResourceManager.GetString("VersionOfLabelsheetDocument0DoesNotMatchVersionOfApplication1", resourceCulture)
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
