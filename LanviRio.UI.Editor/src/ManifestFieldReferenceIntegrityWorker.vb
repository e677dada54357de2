Imports LanviRio.Common
Imports LanviRio.Domain.ConcatFieldString
Imports LanviRio.Domain.FieldDefinition
Imports LanviRio.UI.Editor.ConcatFieldString
Imports LanviRio.UI.Editor.EntityAction
Imports LanviRio.UI.Editor.FieldDefinition
Imports LanviRio.UI.Editor.Manifest
Imports LanviRio.UI.Editor.Summary

''' <summary>
''' Removes or clears every reference from the manifest editor's entity definition to a field or
''' field category that is no longer in the definition's own field and category lists.
''' CheckAndCorrect takes a snapshot of both lists once. It then checks these against the snapshot:
''' the display name field, the age and anniversary source fields, concat string elements, action
''' arguments, summary tabs, the default table columns and the sort column. A single-valued
''' reference is set to Nothing, and a list entry is removed from its mutable list. Nothing is ever
''' added or replaced.
''' </summary>
Public Class ManifestFieldReferenceIntegrityWorker
    ReadOnly Property ManifestEditor As ManifestEditor

    Sub New(manifestEditor As ManifestEditor)
        _ManifestEditor = manifestEditor
    End Sub

    Sub CheckAndCorrect()
        ' Membership is tested with List.Contains, which uses Equals on the definitions. A
        ' reference that is already Nothing is not found unless the list holds Nothing, so it is
        ' just set to Nothing again.
        Dim fieldList As List(Of IBaseFieldDefinition) = ManifestEditor.EntityDefinition.Fields.ToList
        Dim fieldCategoryList As List(Of IFieldCategoryDefinition) = ManifestEditor.EntityDefinition.Categories.ToList

        If Not fieldList.Contains(ManifestEditor.EntityDefinition.DisplayNameField) Then
            ManifestEditor.EntityDefinition.DisplayNameField = Nothing
        End If

        For Each field In fieldList
            If TypeOf field Is AgeFieldDefinitionEditor Then
                Dim ageField = DirectCast(field, AgeFieldDefinitionEditor)
                If Not fieldList.Contains(ageField.AgeSourceFieldDefinition) Then
                    ageField.AgeSourceFieldDefinition = Nothing
                End If
            End If

            If TypeOf field Is AnniversaryFieldDefinitionEditor Then
                Dim anniversaryField = DirectCast(field, AnniversaryFieldDefinitionEditor)
                If Not fieldList.Contains(anniversaryField.AnniversarySourceFieldDefinition) Then
                    anniversaryField.AnniversarySourceFieldDefinition = Nothing
                End If
            End If

            If TypeOf field Is ConcatFieldDefinitionEditor Then
                Dim concatfield = DirectCast(field, ConcatFieldDefinitionEditor)
                ' ToArray iterates a copy, so removing from ConcatStringElementsMutable inside the
                ' loop does not break the enumeration. Only field-type elements are checked, and
                ' other element kinds always stay.
                For Each stringElement In concatfield.ConcatStringElementsMutable.ToArray
                    If TypeOf stringElement Is ConcatFieldStringFieldEditor Then
                        Dim fieldString = DirectCast(stringElement, ConcatFieldStringFieldEditor)
                        If Not fieldList.Contains(fieldString.Field) Then
                            concatfield.ConcatStringElementsMutable.Remove(fieldString)
                        End If
                    End If
                Next
            End If
        Next

        ' Actions themselves are never removed, so the live action list can be enumerated
        ' directly. Only each action's argument list is changed, through a copy.
        For Each actionDefinitionEditor As EntityActionDefinitionEditor In ManifestEditor.EntityDefinition.ActionsMutable
            For Each argument In actionDefinitionEditor.ArgumentListMutable.ToArray
                If TypeOf argument Is FieldActionElementEditor Then
                    Dim fieldString = DirectCast(argument, FieldActionElementEditor)
                    If Not fieldList.Contains(fieldString.Field) Then
                        actionDefinitionEditor.ArgumentListMutable.Remove(argument)
                    End If
                End If
            Next
        Next

        ' Summary controls left with no tabs are collected here and removed after the loop,
        ' because removing from SummaryControlsMutable while enumerating it would break the loop.
        ' For example, a control with one category tab and one text tab, both pointing at deleted
        ' items, loses both tabs and then itself. A control that already had no tabs is removed
        ' too.
        Dim removeSummaryControl As New List(Of ISummaryControlEditor)
        For Each summaryForm In ManifestEditor.EntityDefinition.SummaryControlsMutable
            For Each tab As IBaseSummaryTabEditor In summaryForm.SummaryTabListMutable.ToArray
                ' Category tabs are checked against the category snapshot, and picture and text
                ' tabs against the field snapshot. Other tab kinds are never removed.
                If TypeOf tab Is FieldCategorySummaryTabEditor Then
                    Dim typedTab = DirectCast(tab, FieldCategorySummaryTabEditor)
                    If Not fieldCategoryList.Contains(typedTab.FieldCategory) Then
                        summaryForm.SummaryTabListMutable.Remove(tab)
                    End If
                ElseIf TypeOf tab Is PictureFieldSummaryTabEditor Then
                    Dim typedTab = DirectCast(tab, PictureFieldSummaryTabEditor)
                    If Not fieldList.Contains(typedTab.PictureField) Then
                        summaryForm.SummaryTabListMutable.Remove(tab)
                    End If
                ElseIf TypeOf tab Is TextFieldSummaryTabEditor Then
                    Dim typedTab = DirectCast(tab, TextFieldSummaryTabEditor)
                    If Not fieldList.Contains(typedTab.TextField) Then
                        summaryForm.SummaryTabListMutable.Remove(tab)
                    End If
                End If
            Next
            If Not summaryForm.SummaryTabListMutable.Any Then
                removeSummaryControl.Add(summaryForm)
            End If
        Next

        For Each summaryFormRemove In removeSummaryControl
            ManifestEditor.EntityDefinition.SummaryControlsMutable.Remove(summaryFormRemove)
        Next

        ' Columns are checked on a copy so they can be removed from ColumnsMutable during the
        ' loop.
        For Each field In ManifestEditor.EntityDefinition.DefaultColumnsEntityTableMutable.ColumnsMutable.ToArray
            If Not fieldList.Contains(field.Field) Then
                ManifestEditor.EntityDefinition.DefaultColumnsEntityTableMutable.ColumnsMutable.Remove(field)
            End If
        Next

        ' The null check keeps the Field access from running when there is no sort column. The
        ' sort column is checked on its own, whether or not a matching column was removed above,
        ' and it is cleared, not replaced, so the table is left unsorted.
        If ManifestEditor.EntityDefinition.DefaultColumnsEntityTableMutable.SortColumnMutable IsNot Nothing AndAlso Not fieldList.Contains(ManifestEditor.EntityDefinition.DefaultColumnsEntityTableMutable.SortColumn.Field) Then
            ManifestEditor.EntityDefinition.DefaultColumnsEntityTableMutable.SortColumnMutable = Nothing
        End If
    End Sub

End Class
