Imports LanviRio.UI.Components

''' <summary>
''' A tab control whose Add functions create a page, append it to TabPages and return it. Callers
''' can then fill the page without looking it up again.
''' </summary>
Public Class SummaryTabControl

    Inherits TabControlEx 

    ''' <summary>
    ''' Painting is double-buffered and done wholly in WM_PAINT to cut flicker when the pages are
    ''' filled. UpdateStyles applies the new styles at once.
    ''' </summary>
    Public Sub New()
        SetStyle(ControlStyles.AllPaintingInWmPaint, True)
        SetStyle(ControlStyles.OptimizedDoubleBuffer, True)
        UpdateStyles()
    End Sub

    Public Overloads Function AddFieldCategoryTabPage(ByVal name As String) As FieldCategoryTabPage
        Dim tp As New FieldCategoryTabPage(name)

        TabPages.Add(tp)
        Return tp
    End Function

    Public Overloads Function AddTagsTabPage() As TagTabPage
        Dim tp As New TagTabPage()
        TabPages.Add(tp)
        Return tp
    End Function

    Public Overloads Function AddPictureTabPage(ByVal name As String) As PictureTabPage
        Dim tp As New PictureTabPage(name)
        TabPages.Add(tp)
        Return tp
    End Function

    Public Overloads Function AddTextTabPage(ByVal name As String) As TextTabPage
        Dim tp As New TextTabPage(name)
        TabPages.Add(tp)
        Return tp
    End Function

    ''' <summary>
    ''' Passes the first-show notice to every page that implements ISummaryTabPage, in tab order,
    ''' and skips other pages.
    ''' </summary>
    Public Sub FirstShown()

        For Each t As Object In TabPages
            If TypeOf t Is ISummaryTabPage Then
                CType(t, ISummaryTabPage).FirstShown()
            End If
        Next
    End Sub

End Class
