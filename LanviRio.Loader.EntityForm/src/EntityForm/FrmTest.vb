Namespace EntityForm
Partial Public Class FrmTest
    Inherits FrmEntityBase

    ''' <summary>
    ''' Creates one tab with its table layout, builds every field against that layout and fills the
    ''' fields from the entity. Each field info carries the field's key and, for the number fields,
    ''' two extra bounds, e.g. -50 and 500.
    ''' </summary>
    Public Sub New(manifest As Domain.Manifest.IManifest, entityType As Type, ent As Domain.Entity.DynamicEntityBase, mainForm As Form)
        MyBase.New(manifest, entityType, ent, mainForm)

        tabPage1 = AddNewTabPage("Tab1")
        tabPage1Layout = AddTableLayoutPanel(tabPage1)

        ' Layout is suspended while the fields are built against the panel, so the table is laid
        ' out once at ResumeLayout.
        tabPage1Layout.SuspendLayout()


        ' Each field gets a callback that writes edited values back to the entity; ID and Modified
        ' pass Nothing, so they have no write-back.
        stringField1 = New EntityFormField.stringEntityFormField(manifest, tabPage1Layout, New EntityFormEditor.StringEntityFormFieldInfo("Veld1", 50), AddressOf stringField1_Changed)
        integerField1 = New EntityFormField.IntegerEntityFormField(manifest, tabPage1Layout, New EntityFormEditor.IntegerEntityFormFieldInfo("Veld2", -50, 500), AddressOf integerField1_Changed)
        dateTimeField1 = New EntityFormField.DateEntityFormField(manifest, tabPage1Layout, New EntityFormEditor.BaseEntityFormFieldInfo("Veld3"), AddressOf dateTimeField1_Changed)
        colorField1 = New EntityFormField.ColorEntityFormField(manifest, tabPage1Layout, New EntityFormEditor.BaseEntityFormFieldInfo("Veld3"), AddressOf colorField1_Changed)
        idField1 = New EntityFormField.IdEntityFormField(manifest, tabPage1Layout, New EntityFormEditor.BaseEntityFormFieldInfo("ID"), Nothing)
        modifiedField1 = New EntityFormField.ModifiedEntityFormField(manifest, tabPage1Layout, New EntityFormEditor.BaseEntityFormFieldInfo("Modified"), Nothing)
        doubleField1 = New EntityFormField.DoubleEntityFormField(manifest, tabPage1Layout, New EntityFormEditor.DoubleEntityFormFieldInfo("Veld2", -50, 500), AddressOf doubleField1_Changed)


        ' Must follow every field's construction, because LoadControls uses each field variable.
        LoadControls()

        tabPage1Layout.ResumeLayout()

        ' FirstEditControl is taken from the string field, so it must come after that field is
        ' built.
        FirstEditControl = stringField1.EditControl


    End Sub


    ''' <summary>
    ''' Edited values are copied straight into the entity property with no checks here.
    ''' </summary>
    Private Sub stringField1_Changed(value As String)
        Entity.z_StringTest1 = value
    End Sub

    Private Sub integerField1_Changed(value As Integer)
        Entity.z_IntegerTest1 = value
    End Sub

    Private Sub dateTimeField1_Changed(value As Date)
        Entity.z_DateTest1 = value
    End Sub

    Private Sub colorField1_Changed(value As Color)
    End Sub

    Private Sub doubleField1_Changed(value As Double)
        Entity.z_DoubleTest1 = value
    End Sub

    ''' <summary>
    ''' Pushes current entity values into the fields; ID and Modified get fixed values here rather
    ''' than entity data.
    ''' </summary>
    Public Overrides Sub LoadControls()
        stringField1.SetEntityFieldValue(Entity.z_StringTest1)
        integerField1.SetEntityFieldValue(Entity.z_IntegerTest1)
        dateTimeField1.SetEntityFieldValue(Entity.z_DateTest1)

        idField1.SetEntityFieldValue(55)
        modifiedField1.SetEntityFieldValue(Date.Now)

        doubleField1.SetEntityFieldValue(Entity.z_DoubleTest1)
    End Sub
End Class
End Namespace
