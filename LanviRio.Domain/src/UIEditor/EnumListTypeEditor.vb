Imports System.ComponentModel
Imports System.Drawing.Design
Imports System.Windows.Forms.Design

Namespace UIEditor


''' <summary>
''' Represents a <see cref="UITypeEditor" /> for enumeration.
''' </summary>
Public Class EnumListTypeEditor
    Inherits UITypeEditor

    Public Overrides Function GetEditStyle(ByVal context As ITypeDescriptorContext) _
    As UITypeEditorEditStyle
        ' Modal gives the grid an ellipsis button that opens the list dialog from EditValue.
        Return UITypeEditorEditStyle.Modal
    End Function

    Public Overrides Function EditValue(ByVal context As ITypeDescriptorContext,
                                        ByVal provider As IServiceProvider,
                                        ByVal value As Object) As Object

        ' TryCast yields Nothing when the provider offers no editor service, and then no dialog is
        ' shown.
        Dim svc = TryCast(provider.GetService(GetType(IWindowsFormsEditorService)),
                          IWindowsFormsEditorService)

        Dim v = TryCast(value, EnumKeyContainer)

        ' The dialog opens only when both the service and an EnumKeyContainer are present;
        ' otherwise value comes back unchanged.
        If svc IsNot Nothing AndAlso v IsNot Nothing Then
            ' The form writes the chosen key directly into v, so no result has to be read from it;
            ' Using disposes it after ShowDialog returns.
            Using frm As New FrmEnumListTypeEditor(v)
                svc.ShowDialog(frm)
            End Using
        End If

        ' Returns the same reference it received; the edit is visible because the container itself
        ' was changed.
        Return value

    End Function

End Class

End Namespace
