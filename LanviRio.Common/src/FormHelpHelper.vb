Imports LanviRio.Common.Language
Imports System.Globalization
Imports System.Web

''' <summary>
''' Opens context help for a form. Holding the form WithEvents hooks its KeyDown, so F1 asks
''' whether to open the online help page. FormatUrl builds the page address from the application
''' id, the form name plus an optional appendix, and the UI language. F1 typed inside child
''' controls reaches KeyDown only when the form's KeyPreview is on.
''' </summary>
Public Class FormHelpHelper

    Public Enum ApplicationId
        NA = 0
        Viewer = 1
        Editor = 2
        ' Further names the forms pass: None and Default name no program, the Editor's forms and
        ' property editors the Editor, every other form (the Viewer and its plug-ins) the Viewer.
        None = NA
        [Default] = NA
        EditorApplication = Editor
        Configuration = Editor
        Domain = Editor
        UiViewer = Viewer
        DatabaseApplicationProViewer = Viewer
        Main = Viewer
        MainApplication = Viewer
        ActualApp = Viewer
        LanviRio = Viewer
        ADMINISTRATION = Viewer
        BookKeeper = Viewer
        Csv_table_designer = Viewer
        DesktopApp = Viewer
        DpLabels = Viewer
        EntityForm = Viewer
        ExportCSV = Viewer
        FrmReportBrowser = Viewer
        Functione = Viewer
        IMANAGE = Viewer
        Import = Viewer
        LabelEditorLabelSheetContainer = Viewer
        LabelManagement = Viewer
        Labeling = Viewer
        LanviRioOrganizer = Viewer
        Printing = Viewer
        Smtp = Viewer
        Template = Viewer
        UiComponents = Viewer
    End Enum

    Private Const CONST_URL As String = "https://docs.vendor.example/help.php?app={0}&form={1}&lang={2}"

    Private WithEvents Form As Form
    Private ReadOnly AppId As ApplicationId = ApplicationId.NA
    Private ReadOnly FormAppendix As String = String.Empty

    ''' <summary>
    ''' AppId stays NA (0) and the appendix stays empty.
    ''' </summary>
    Public Sub New(form As Form)
        Me.Form = form
    End Sub

    Public Sub New(form As Form, appId As ApplicationId)
        Me.Form = form
        Me.AppId = appId
    End Sub

    ''' <summary>
    ''' formAppendix must not be Nothing, since FormatUrl lower-cases it.
    ''' </summary>
    Public Sub New(form As Form, appId As ApplicationId, formAppendix As String)
        Me.Form = form
        Me.AppId = appId
        Me.FormAppendix = formAppendix
    End Sub

    Private Sub Form_KeyDown(sender As Object, e As KeyEventArgs) Handles Form.KeyDown
        'Launch on F1 key
        If e.KeyCode = Keys.F1 Then
            LaunchHelpPrompt()
        End If
    End Sub

    Public Sub LaunchHelpPrompt()
        Dim msgResult As DialogResult = MessageBox.Show(My.Resources.LangResource.DoYouWantToLaunchOnlineHelp, My.Resources.LangResource.OnlineHelp, MessageBoxButtons.YesNo, MessageBoxIcon.Question)
        If msgResult = DialogResult.Yes Then
            Dim ph As New Extern.ProcessStartHelper(False, String.Format(FormatUrl()), Nothing)
            ph.Start()
        End If
    End Sub

    Public Function FormatUrl() As String
        Dim ci As CultureInfo = CultureInfo.CurrentUICulture
        Dim langId As String = "en"
        If Not ci Is Nothing Then
            langId = ci.TwoLetterISOLanguageName
        End If
        Dim formName As String = Form.Name
        ' Form "CustomerEdit" with appendix "_Detail", Editor and de-DE gives app=2,
        ' form=customeredit_detail and lang=de. UrlEncode escapes spaces and reserved
        ' characters in the name.
        Return String.Format(CONST_URL, CInt(AppId), HttpUtility.UrlEncode(formName.ToLower & FormAppendix.ToLower), langId)
    End Function

End Class
