Imports LanviRio.Domain.Entity

''' <summary>
''' Shows one test record in three tab controls. Each has a field page with the same four rows: two
''' strings, a colour and a date. The second page of each control differs: tags, a picture, or the
''' first string as text.
''' </summary>
Public Class TestSummaryControl
    Inherits BaseSummaryControl

#Region "Private form components"

    Private ReadOnly tabControl1 As SummaryTabControl
    Private ReadOnly tabControl1Tab1 As FieldCategoryTabPage
    Private ReadOnly tabControl1Tab2 As TagTabPage

    Private ReadOnly tabControl2 As SummaryTabControl
    Private ReadOnly tabControl2Tab1 As FieldCategoryTabPage
    Private ReadOnly tabControl2Tab2 As PictureTabPage

    Private ReadOnly tabControl3 As SummaryTabControl
    Private ReadOnly tabControl3Tab1 As FieldCategoryTabPage
    Private ReadOnly tabControl3Tab2 As TextTabPage
#End Region


    ''' <summary>
    ''' The tab controls are created in the order tabControl3, tabControl2, tabControl1. Only
    ''' tabControl3 passes True to AddTabControl. Each Add*TabPage call returns the new page, so the
    ''' read-only fields keep typed references for ClearSummary and LoadSummary.
    ''' </summary>
    Public Sub New()

        tabControl3 = AddTabControl(True)
        tabControl3Tab1 = tabControl3.AddFieldCategoryTabPage("Test5")
        tabControl3Tab2 = tabControl3.AddTextTabPage("Test6")

        tabControl2 = AddTabControl(False)
        tabControl2Tab1 = tabControl2.AddFieldCategoryTabPage("Test3")
        tabControl2Tab2 = tabControl2.AddPictureTabPage("Test4")

        tabControl1 = AddTabControl(False)
        tabControl1Tab1 = tabControl1.AddFieldCategoryTabPage("Test1")
        tabControl1Tab2 = tabControl1.AddTagsTabPage()

    End Sub

    ''' <summary>
    ''' Setting Entity to Nothing also disables the copy item on every field page, because its
    ''' context menu is enabled only while the summary control's Entity is set.
    ''' </summary>
    Public Overrides Sub ClearSummary()
        Entity = Nothing
        tabControl1Tab1.Clear()
        tabControl1Tab2.Clear()

        tabControl2Tab1.Clear()
        tabControl2Tab2.Clear()

        tabControl3Tab1.Clear()
        tabControl3Tab2.Clear()
    End Sub

    ''' <summary>
    ''' Every page is cleared first, so loading another record replaces the rows rather than
    ''' appending to them. ent is read directly, so it must not be Nothing.
    ''' </summary>
    Public Overrides Sub LoadSummary(ByVal ent As DynamicEntityBase)
        tabControl1Tab1.Clear()
        tabControl1Tab2.Clear()

        tabControl2Tab1.Clear()
        tabControl2Tab2.Clear()

        tabControl3Tab1.Clear()
        tabControl3Tab2.Clear()

        ' Entity is set before any row is added, so the copy menu works once loading is done.
        Entity = ent
        tabControl1Tab1.AddStringRow("Test name", ent.z_StringTest1)
        tabControl1Tab1.AddStringRow("Entity ID", ent.z_StringTest2)
        tabControl1Tab1.AddColorRow("Kleur", ent.z_ColorTest1)
        tabControl1Tab1.AddDateRow("Entity Modified date", ent.z_DateTest1)
        tabControl1Tab2.LoadTags(ent)

        tabControl2Tab1.AddStringRow("Test name", ent.z_StringTest1)
        tabControl2Tab1.AddStringRow("Entity ID", ent.z_StringTest2)
        tabControl2Tab1.AddColorRow("Kleur", ent.z_ColorTest1)
        tabControl2Tab1.AddDateRow("Entity Modified date", ent.z_DateTest1)
        tabControl2Tab2.SetPicture(ent.z_PictureTest1)


        tabControl3Tab1.AddStringRow("Test name", ent.z_StringTest1)
        tabControl3Tab1.AddStringRow("Entity ID", ent.z_StringTest2)
        tabControl3Tab1.AddColorRow("Kleur", ent.z_ColorTest1)
        tabControl3Tab1.AddDateRow("Entity Modified date", ent.z_DateTest1)
        tabControl3Tab2.SetText(ent.z_StringTest1)

    End Sub

End Class
