Imports System.Windows.Forms
Imports LanviRio.Common
Imports LanviRio.Common.Extensions
Imports LanviRio.Domain.PrintEntityLabelsheet
Imports LanviRio.UI.ItemBrowser

''' <summary>
''' Lists label sheets as entries in the shared item browser, each grouped by category and described
''' by pattern and size.
''' </summary>
Public Class FrmLabelSheetBrowser
    Inherits FrmBaseBrowser

    ReadOnly FormHelp As New FormHelpHelper(Me, FormHelpHelper.ApplicationId.LabelManagement)

    Public Sub New(ByVal labelSheets As IEnumerable(Of ILabelSheet))
        InitializeComponent()
        LoadLabelSheets(labelSheets)
    End Sub

    Private Sub LoadLabelSheets(ByVal lblsheets As IEnumerable(Of ILabelSheet))
        ' Each element is cast to LabelSheet, so an ILabelSheet of any other type throws here.
        For Each l As LabelSheet In lblsheets
            Dim bi As New BrowseItem(l.Name)
            ' Width and height go through ConvertToMm, so the text shows whole numbers only.
            bi.Description = $"{LanviRio.Common.Language.My.Resources.LangResource.Pattern}: {l.Rows} X {l.Columns} - {LanviRio.Common.Language.My.Resources.LangResource.Size}: {ConvertToMm(l.LabelSize.Width)} X {ConvertToMm(l.LabelSize.Height)} mm"
            bi.Category = l.Category
            ' The sheet object itself is kept with its entry.
            bi.Tag = l
            bi.Image = My.Resources.BitmapResource.tag_hash
            BrowsableItems.Add(bi)
        Next
    End Sub


    Private Sub FrmLabelSheetBrowser_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        Me.ClampSizeWithinCurrentScreen()
    End Sub

    Private Function ConvertToMm(ByVal val As Integer) As Integer
        ' The Double product is rounded to Integer on return, for example 400 gives 101.6 and
        ' returns 102.
        Return val * 0.254
    End Function

End Class
