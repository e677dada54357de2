Imports System.Collections.Generic
Imports System.Linq
Imports LanviRio.Common
Imports LanviRio.Common.Language
Public Partial Class EntityListsToolStripMenuItem : Inherits ToolStripMenuItem

#Region "Fields"

    ''' <summary>
    ''' Holds only the items that LoadEntityLists adds, so the next opening removes exactly these
    ''' and keeps the close commands and separator built by InitializeComponent.
    ''' </summary>
    Private ReadOnly openLists As New List(Of ToolStripMenuItem)

#End Region

#Region "Constructor"

    Public Sub New()
        MyBase.New()

        Me.Font = Helpers.FontSizePercentageHelper.AdjustFont(Me.Font) ' Adjust the font size safely according to the accessibility option

        InitializeComponent()

        ' Each handler reads DocumentPanelManager when clicked, so a manager assigned after
        ' construction is used; while it is Nothing, LoadEntityLists disables these items.
        AddHandler MnuCloseAll.Click, Sub() Me.DocumentPanelManager.CloseAll()
        AddHandler MnuCloseCurrent.Click, Sub() Me.DocumentPanelManager.CloseCurrent()
        AddHandler MnuCloseAllButCurrent.Click, Sub() Me.DocumentPanelManager.CloseAllButCurrent()
        ' The panel list is rebuilt on every opening, so it always matches the panels present at
        ' that moment.
        AddHandler Me.DropDownOpening, Sub() LoadEntityLists()
    End Sub

#End Region

#Region "Properties"

    Public Property DocumentPanelManager As DocumentPanelManager

#End Region

#Region "Private methods"

    Private Sub LoadEntityLists()
        Dim item As ToolStripMenuItem

        ' Delete previous items from the menu
        For Each item In openLists
            Me.DropDownItems.Remove(item)
            Dim oldImage As Image = item.Image
            item.Dispose()
            If oldImage IsNot Nothing Then oldImage.Dispose()
        Next
        openLists.Clear()

        Dim withPanels As Boolean = (Me.DocumentPanelManager IsNot Nothing)
        MnuCloseAll.Enabled = withPanels
        MnuCloseAllButCurrent.Enabled = withPanels
        MnuCloseCurrent.Enabled = withPanels

        Dim documents As IEnumerable(Of PanBase) = Nothing

        If Me.DocumentPanelManager IsNot Nothing Then
            Dim index = 1

            documents = Me.DocumentPanelManager.Panels


            For Each doc In documents
                ' Each item captures its own doc, so clicking it shows that panel.
                Dim itemLista As New ToolStripMenuItem(Nothing, doc.Icon.ToBitmap,
                                                       Sub(s, e) doc.Show())

                ' Only the first nine panels get a digit accelerator; for example, the third
                ' becomes "&3 - " plus its text, and the tenth onward show plain text.
                If index < 10 Then
                    itemLista.Text = String.Format("&{0} - {1}", index, doc.Text)
                    index += 1
                Else
                    itemLista.Text = doc.Text
                End If

                Me.DropDownItems.Add(itemLista)
                openLists.Add(itemLista)
            Next
        End If

        ' The placeholder covers both a missing manager and a manager with no panels; it is
        ' enabled only in the second case and is tracked in openLists so it is removed on the next
        ' opening.
        If documents Is Nothing OrElse Not documents.Any Then
            Dim item2 As ToolStripMenuItem = New ToolStripMenuItem(Language.My.Resources.LangResource.NoItemsPresent)
            item2.Enabled = withPanels
            item2.Font = Helpers.FontSizePercentageHelper.AdjustFont(New System.Drawing.Font(item2.Font, FontStyle.Italic)) ' Adjust the font size safely according to the accessibility option

            Me.DropDownItems.Add(item2)
            openLists.Add(item2)
        End If
    End Sub

#End Region

End Class
