Imports LanviRio.Common.Attributes
Imports LanviRio.Domain.Manifest
Imports LanviRio.Loader.EntityForm.EntityFormEditor
Imports LanviRio.UI.Components.Controls.ExtendedBasis

Namespace EntityFormField

    ''' <summary>
    ''' Read-only display of a modification timestamp; the Date is kept in a field, the text box
    ''' only shows it, and changedEvent is never subscribed.
    ''' </summary>
    Public Class ModifiedEntityFormField

        Inherits BaseEntityFormField(Of Date)

        Private ReadOnly txt As TextBox
        ''' <summary>
        ''' Source of GetEntityFieldValue, so reading returns the exact Date that was set rather
        ''' than a parse of the shown text.
        ''' </summary>
        Private modifiedDate As Date

        <InfoConstructor>
        Public Sub New(manifest As IManifest, tbl As TableLayoutPanel, info As BaseEntityFormFieldInfo, changedEvent As ValueChangedEventHandler)

            MyBase.New(manifest)

            Dim row = tbl.RowCount - 1
            Dim lbl = GetNewFieldLabel(info.Name)
            txt = New TextBoxReadOnly With {
                .Dock = DockStyle.Fill,
                .Margin = New Padding(2, 4, 2, 5),
                .ReadOnly = True,
                .BorderStyle = BorderStyle.FixedSingle
            }
            tbl.Controls.Add(lbl, 0, row)
            tbl.Controls.Add(txt, 1, row)
            tbl.RowCount += 1

        End Sub

        Public Overrides ReadOnly Property EditControl As Control
            Get
                Return txt
            End Get
        End Property

        Public Overrides Function GetEntityFieldValue() As Date
            Return modifiedDate
        End Function

        Public Overrides Sub SetEntityFieldValue(value As Date)
            SuspressChangedEvents = True
            modifiedDate = value
            ' Nothing here is the default Date, taken as "no date" and shown as empty text.
            If modifiedDate = Nothing Then
                txt.Text = String.Empty
            Else
                ' Formatting affects only the display; modifiedDate keeps the full value including
                ' seconds.
                txt.Text = value.ToString(Common.Helpers.GlobalizationHelper.ShortDateTimePattern)
            End If
            SuspressChangedEvents = False
        End Sub

    End Class

End Namespace
