Imports System.Reflection
Imports System.Windows.Forms.VisualStyles
Imports LanviRio.UI.Editor.Attributes

Public Class CntNewField

#Region "Felder"

    ''' <summary>
    ''' Maps each row back to the field type it stands for, so the selection handler can turn a
    ''' clicked row into a Type without reading cell text.
    ''' </summary>
    Private ReadOnly listviewItemFieldTypeDict As New Dictionary(Of XPTable.Models.Row, Type)
    ''' <summary>
    ''' Keyed by each type's ordering attribute and used only to add the rows to the table in
    ''' ascending Order.
    ''' </summary>
    Private ReadOnly attributeListviewDict As New Dictionary(Of NewFieldOrderAttribute, XPTable.Models.Row)

#Region "Konstruktor"

    Sub New()
        MyBase.New()
        
        'Dieser Aufruf ist für den Windows Form-Designer erforderlich.
        InitializeComponent()

        'Fügt Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        Using glyphGraphics = CreateGraphics()
            ClnCheck.CheckSize = CheckBoxRenderer.GetGlyphSize(glyphGraphics, CheckBoxState.UncheckedNormal)
        End Using
        ' Sizes the check column to the themed check glyph plus 3 pixels of margin, so the box is
        ' never clipped.
        ClnCheck.Width = ClnCheck.CheckSize.Width + 3

        'Alle Felder in die ListView einfügen
        AddFields()

        'Kopf- und Zeilenhöhe anpassen
        LstMain.HeaderFont = LanviRio.Common.Helpers.FontSizePercentageHelper.AdjustFont(LstMain.HeaderFont)
        LstMain.Font = LanviRio.Common.Helpers.FontSizePercentageHelper.AdjustFont(LstMain.Font)

        LstMain.ColumnModel.HeaderHeight = LstMain.HeaderFont.Height
        ' Row height follows the larger of the text and the glyph; for example, a 13‑pixel font
        ' gives 18, which wins over a 13‑pixel glyph.
        LstMain.TableModel.RowHeight = Math.Max(LstMain.Font.Height + 5, ClnCheck.CheckSize.Height)
        Height = 350
    End Sub

#End Region

#End Region

#Region "Öffentliche Eigenschaften"
    Public Property SelectedFieldType As Type

    ''' <summary>
    ''' Scans every type in the executing assembly for a NewFieldOrderAttribute and returns them
    ''' sorted by Order; a type without the attribute never appears in the list.
    ''' </summary>
    Public Shared Function GetFieldTypes() As System.Collections.Generic.IDictionary(Of Type, NewFieldOrderAttribute)

        Dim fieldTypes As New Dictionary(Of Type, NewFieldOrderAttribute)

        For Each type In System.Reflection.Assembly.GetExecutingAssembly.GetTypes
            Dim attribute = type.GetCustomAttribute(Of NewFieldOrderAttribute)()

            If attribute IsNot Nothing Then fieldTypes.Add(type, attribute)
        Next

        Return fieldTypes.OrderBy(Function(x) x.Value.Order).ToDictionary(Function(x) x.Key, Function(x) x.Value)

    End Function

#End Region

#Region "Öffentliche Ereignisse"

    Public Event FieldTypeChanged(ByVal sender As Object, ByVal e As System.EventArgs)

#End Region

#Region "Private Methoden"

    Private Sub AddFields()

        'Alle Zeilen löschen
        LstMain.TableModel.Rows.Clear()
        ' Both maps are rebuilt together with the rows so that every row in the table has exactly
        ' one entry.
        listviewItemFieldTypeDict.Clear()
        attributeListviewDict.Clear()

        Dim fields = GetFieldTypes()

        'Für jeden Feldtyp eine Zeile anlegen
        For Each field In fields
            Dim NewItem As New XPTable.Models.Row

            NewItem.Cells.Add(New XPTable.Models.Cell)
            NewItem.Cells.Add(New XPTable.Models.Cell(field.Value.LocalizedFieldName))
            NewItem.Cells.Add(New XPTable.Models.Cell(field.Value.LocalizedFieldDescription))
            NewItem.Cells.Add(New XPTable.Models.Cell(field.Value.LocalizedFieldExample))

            listviewItemFieldTypeDict.Add(NewItem, field.Key)
            attributeListviewDict.Add(field.Value, NewItem)

        Next

        ' Rows are added in ascending Order, so the table's top‑to‑bottom sequence matches the
        ' attribute ordering.
        For Each orderedAdded In (From x In attributeListviewDict Order By x.Key.Order)
            LstMain.TableModel.Rows.Add(orderedAdded.Value)
        Next

        ' When at least one field kind exists, the first row becomes the default choice, and its
        ' cell is selected so the table matches SelectedFieldType.
        If LstMain.TableModel.Rows.Count > 0 Then
            SelectedFieldType = listviewItemFieldTypeDict(LstMain.TableModel.Rows(0))
            RaiseEvent FieldTypeChanged(Me, New EventArgs)
            LstMain.TableModel.Selections.AddCell(0, 0)
        End If

        'Die Breite aller Spalten anpassen
        LstMain.AutoResizeColumnWidths()

    End Sub

#End Region

#Region "Ereignishandler"

    Private Sub LstMainTableModel_SelectionChanged(sender As Object, e As XPTable.Events.SelectionEventArgs) Handles LstMainTableModel.SelectionChanged
        ' Acts only on exactly one selected row; with none or several, SelectedFieldType and the
        ' check marks stay as they were.
        If LstMain.SelectedItems.Length = 1 Then
            Dim selectedRow = LstMain.SelectedItems.First
            ' Ticks only the selected row and clears all others, so exactly one check box shows
            ' the current choice.
            For Each lRow As XPTable.Models.Row In LstMain.TableModel.Rows
                If lRow Is selectedRow Then
                    lRow.Cells(0).Checked = True
                Else
                    lRow.Cells(0).Checked = False
                End If
            Next

            SelectedFieldType = listviewItemFieldTypeDict(LstMain.SelectedItems(0))

            RaiseEvent FieldTypeChanged(Me, New EventArgs)
        End If

    End Sub

#End Region

End Class
