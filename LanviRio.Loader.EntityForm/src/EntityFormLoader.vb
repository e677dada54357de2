Imports System.Reflection
Imports System.Reflection.Emit
Imports LanviRio.Domain
Imports LanviRio.Domain.Entity
Imports LanviRio.Domain.FieldAttribute
Imports LanviRio.Domain.FieldDefinition
Imports LanviRio.Common
Imports LanviRio.Domain.Manifest
Imports LanviRio.Loader.EntityForm.EntityFormEditorLoader
Imports LanviRio.Loader.EntityForm.EntityForm
Imports LanviRio.Common.Exceptions
Imports System.Windows.Forms

Public Class EntityFormLoader
    ''' <summary>
    ''' Supplies the ModuleBuilder that receives the generated form type and the
    ''' EntityDefinition whose Categories drive the tabs. It is assigned only in the
    ''' constructor.
    ''' </summary>
    Private _Manifest As IManifest
    ''' <summary>
    ''' Only the runtime type of this entity is read, to list its attributed properties. Its
    ''' property values are never touched here.
    ''' </summary>
    Private _Entity As EntityBase

    Public Sub New(ent As EntityBase, manifest As IManifest)
        _Entity = ent
        _Manifest = manifest
    End Sub

    Public ReadOnly Property Manifest As IManifest
        Get
            Return _Manifest
        End Get
    End Property

    Public ReadOnly Property Entity As EntityBase
        Get
            Return _Entity
        End Get
    End Property

    ''' <summary>
    ''' Emits and returns a subclass of FrmEntityBase whose constructor forwards its four
    ''' arguments to the base constructor. That constructor then builds one tab with a layout
    ''' panel per category and lets a field loader add each field. After that it calls
    ''' LoadControls, resumes layout and sets FirstEditControl. The caller instantiates the
    ''' returned type with the same four arguments.
    ''' </summary>
    Public Function GetFormType() As Type
        Dim sortedChildNodeDict As Dictionary(Of IFieldCategoryDefinition, IOrderedEnumerable(Of PropertyInfo)) = GetSortedPropertyDict()
        Dim baseFormType As Type = GetType(FrmEntityBase)
        ' The same array is used to find the base constructor and to define the emitted one.
        ' This lets the emitted constructor pass arguments 1 to 4 straight through in the same
        ' order.
        Dim parameterTypes As Type() = {GetType(IManifest), GetType(Type), GetType(DynamicEntityBase), GetType(Form)}
        Dim baseCtor As ConstructorInfo = baseFormType.GetConstructor(
                            BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.FlattenHierarchy,
                            Nothing,
                            parameterTypes,
                            Nothing)
        ' Looked up by name, with non-public members allowed, so the emitted IL can call these
        ' base helpers on the new instance.
        Dim addNewTabPageMethod As MethodInfo = GetType(FrmEntityBase).GetMethod("AddNewTabPage", BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic)
        Dim addTableLayoutPanelMethod As MethodInfo = GetType(FrmEntityBase).GetMethod("AddTableLayoutPanel", BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic)
        Dim loadControlsMethod As MethodInfo = GetType(FrmEntityBase).GetMethod("LoadControls", BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic)

        Dim typeBuilder As TypeBuilder = Manifest.ModuleBuilder.DefineType("EntityForm", TypeAttributes.Public, GetType(FrmEntityBase))

        ' The override's IL is left open here. Field loaders append to loadControlsIL during
        ' the field loop, and the closing Ret is emitted only at the end of this method. So
        ' the base LoadControls call always runs before any per-field code.
        Dim overridedLoadControls As MethodBuilder = typeBuilder.DefineMethod("LoadControls", MethodAttributes.Family Or MethodAttributes.Virtual Or MethodAttributes.FamANDAssem, Nothing, Nothing)
        Dim loadControlsIL As ILGenerator = overridedLoadControls.GetILGenerator()
        Dim baseLoadControlsMethod As MethodInfo = baseFormType.GetMethod("LoadControls", BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.FlattenHierarchy)
        loadControlsIL.Emit(OpCodes.Ldarg_0) 'A. zasobnik 1. polozka: this - DynamicEntityForm
        loadControlsIL.Emit(OpCodes.Call, baseLoadControlsMethod) 'Volam metodu LoadControls; popping 1. polozky ze zasobniku
        loadControlsIL.Emit(OpCodes.Nop)

        'bazovy konstruktor
        Dim baseCtorBuilder As ConstructorBuilder = typeBuilder.DefineConstructor(MethodAttributes.Public, CallingConventions.Standard, parameterTypes) 'Vytvorim konstruktor v DynamicEntityForm
        Dim ctorIL As ILGenerator = baseCtorBuilder.GetILGenerator()
        ' Holds the field of the first loader in category order, then field order. It stays
        ' Nothing when no category has any attributed property.
        Dim firstEditControl As FieldBuilder = Nothing

        'A. zasobnik: 1. polozka: this / manifest / type / entityInstance
        'lze pouzit zkraceny zapis Ldarg_S 1 . . . 4 ale to se pak taky complicate
        ctorIL.Emit(OpCodes.Ldarg_0) ' 1. polozka: this - DynamicEntityForm
        ctorIL.Emit(OpCodes.Ldarg_1) ' 2. polozka: manifest - to co teoreticky chceme, pouze volame baseformu s pozadovanym manifestem
        ctorIL.Emit(OpCodes.Ldarg_2) ' 3. polozka: type - to co teoreticky chceme, pouze volame baseformu s pozadovanym manifestem
        ctorIL.Emit(OpCodes.Ldarg_3) ' 4. polozka: entity - to co teoreticky chceme, pouze volame baseformu s pozadovanym manifestem
        ctorIL.Emit(OpCodes.Ldarg_S, 4) ' 5. polozka: form - to co teoreticky chceme, pouze volame baseformu s pozadovanym manifestem
        ' The base constructor must run first because the tab and layout helpers called next
        ' operate on the base form.
        ctorIL.Emit(OpCodes.Call, baseCtor) ' Volani metodu base formy
        ctorIL.Emit(OpCodes.Nop)

        'VYTVARIM NOVE TABULKY PRO KATEGORIE
        Dim tabPageNumber As Integer = 1
        ' Maps each category to its layout-panel field. The field loop and the ResumeLayout
        ' loop use it to reach the same panel that was created here.
        Dim dictinonaryFromCategoryDpFieldToTabLayout As New Dictionary(Of IFieldCategoryDefinition, FieldBuilder)
        ' Every category gets a tab, including those with no properties, because
        ' InitPropertyDict adds every category. With three categories the fields are tabPage1
        ' to tabPage3 and tabPage1Layout to tabPage3Layout.
        For Each kvp In sortedChildNodeDict
            Dim tabPageField As FieldBuilder = typeBuilder.DefineField(String.Format("tabPage{0}", tabPageNumber), GetType(TabPage), FieldAttributes.Private)
            Dim tableLayoutField As FieldBuilder = typeBuilder.DefineField(String.Format("tabPage{0}Layout", tabPageNumber), GetType(TableLayoutPanel), FieldAttributes.Private)
            tabPageNumber += 1
            ' Two copies of this are pushed: the inner one is the instance for AddNewTabPage
            ' with the category name, and the outer one is the target of Stfld that stores the
            ' returned page.
            ctorIL.Emit(OpCodes.Ldarg_0)
            ctorIL.Emit(OpCodes.Ldarg_0)
            ctorIL.Emit(OpCodes.Ldstr, kvp.Key.Name)
            ctorIL.Emit(OpCodes.Call, addNewTabPageMethod)
            ctorIL.Emit(OpCodes.Stfld, tabPageField)

            ' Three copies of this are pushed: for Stfld, as the instance for
            ' AddTableLayoutPanel, and for Ldfld to pass the new tab page as its argument.
            ctorIL.Emit(OpCodes.Ldarg_0)
            ctorIL.Emit(OpCodes.Ldarg_0)
            ctorIL.Emit(OpCodes.Ldarg_0)
            ctorIL.Emit(OpCodes.Ldfld, tabPageField)
            ctorIL.Emit(OpCodes.Call, addTableLayoutPanelMethod)
            ctorIL.Emit(OpCodes.Stfld, tableLayoutField)

            ' Layout is suspended on every panel before any field controls are added. It is
            ' resumed only after LoadControls, so controls are laid out once.
            ctorIL.Emit(OpCodes.Ldarg_0)
            ctorIL.Emit(OpCodes.Ldfld, tableLayoutField)
            ctorIL.Emit(OpCodes.Callvirt, GetType(TableLayoutPanel).GetMethod("SuspendLayout"))

            dictinonaryFromCategoryDpFieldToTabLayout.Add(kvp.Key, tableLayoutField)
        Next

        'VYTVARIM NOVE DP FIELDS
        For Each kvp In sortedChildNodeDict
            Dim dpTabLayout As FieldBuilder = dictinonaryFromCategoryDpFieldToTabLayout.Item(kvp.Key) 'Tohle je asi zbytecne a bylo potreba v pripade kdy jsem pouzival node a ne tab page
            For Each pi As PropertyInfo In kvp.Value
                ' The loader is chosen by the exact runtime type of the property's attribute.
                ' GetSortedPropertyDict only passes properties with that attribute.
                ' SwitchGetFieldLoader either returns a loader or throws, so this check never
                ' skips a property.
                Dim fieldLoader As IEntityFormFieldLoader = SwitchGetFieldLoader(pi.GetCustomAttribute(Of BaseFieldAttribute)().GetType())
                If (fieldLoader IsNot Nothing) Then
                    ' Each loader may define fields on typeBuilder and appends IL both to the
                    ' constructor and to the open LoadControls override, using dpTabLayout as
                    ' the target panel.
                    fieldLoader.AddFieldToEntityForm(typeBuilder, ctorIL, loadControlsIL, pi, dpTabLayout, baseFormType)
                    If firstEditControl Is Nothing Then
                        firstEditControl = fieldLoader.LocalField
                    End If
                End If
            Next
        Next

        ' Callvirt dispatches to the emitted override, so the base LoadControls and the
        ' per-field code appended by the loaders run after all constructor field setup.
        ctorIL.Emit(OpCodes.Ldarg_0)
        ctorIL.Emit(OpCodes.Callvirt, loadControlsMethod) 'dynamicForm.LoadControls

        ' Iterates the categories again, in the same order as the creation loop, so every
        ' suspended panel is resumed.
        For Each kvp In sortedChildNodeDict
            Dim tab As FieldBuilder = dictinonaryFromCategoryDpFieldToTabLayout.Item(kvp.Key)
            ctorIL.Emit(OpCodes.Ldarg_0)
            ctorIL.Emit(OpCodes.Ldfld, tab)
            ctorIL.Emit(OpCodes.Callvirt, GetType(TableLayoutPanel).GetMethod("ResumeLayout", Type.EmptyTypes))
        Next

        ' With no fields at all, FirstEditControl keeps whatever the base form assigns.
        If firstEditControl IsNot Nothing Then
            ctorIL.Emit(OpCodes.Nop)
            ctorIL.Emit(OpCodes.Ldarg_0)
            ' Stack: this as the Stfld target, then this.firstEditControl, whose EditControl
            ' getter result is stored into the base field FirstEditControl.
            ctorIL.Emit(OpCodes.Ldarg_0) 'this. pro set first edit control
            ctorIL.Emit(OpCodes.Ldfld, firstEditControl)
            ctorIL.Emit(OpCodes.Callvirt, GetType(IEntityFormField).GetProperty("EditControl").GetMethod) ' / set first edit control

            ctorIL.Emit(OpCodes.Stfld, baseFormType.GetField("FirstEditControl", BindingFlags.Instance Or BindingFlags.NonPublic))
        End If
        ctorIL.Emit(OpCodes.Nop)
        ctorIL.Emit(OpCodes.Ret) 'konec konstruktoru

        'koneec loadContorls metody
        loadControlsIL.Emit(OpCodes.Nop)
        ' Closes LoadControls only now that every loader has finished appending to it.
        loadControlsIL.Emit(OpCodes.Ret)


        ' CreateType completes the type on the manifest's module, and the constructor and
        ' LoadControls IL can no longer change.
        Return typeBuilder.CreateType()
    End Function

    ''' <summary>
    ''' Returns a new loader instance on every call. The match uses exact type equality, so a
    ''' subclass of a listed attribute falls through to the exception.
    ''' </summary>
    Public Shared Function SwitchGetFieldLoader(attType As Type) As IEntityFormFieldLoader
        Dim attributeType As Type = attType
        Dim obj As IEntityFormFieldLoader
        If (attributeType = GetType(IdFieldAttribute)) Then
            obj = New IdEntityFormEditorLoader
        ElseIf (attributeType = GetType(ModifiedFieldAttribute)) Then
            obj = New ModifiedEntityFormEditorLoader
        ElseIf (attributeType = GetType(StringFieldAttribute)) Then
            obj = New StringEntityFormEditorLoader
        ElseIf (attributeType = GetType(IntegerFieldAttribute)) Then
            obj = New IntegerEntityFormEditorLoader
        ElseIf (attributeType = GetType(DoubleFieldAttribute)) Then
            obj = New DoubleEntityFormEditorLoader
        ElseIf (attributeType = GetType(DateFieldAttribute)) Then
            obj = New DateEntityFormEditorLoader
        ElseIf (attributeType = GetType(TimeFieldAttribute)) Then
            obj = New TimeEntityFormEditorLoader
        ElseIf (attributeType = GetType(ColorFieldAttribute)) Then
            obj = New ColorEntityFormEditorLoader
        ElseIf (attributeType = GetType(BooleanFieldAttribute)) Then
            obj = New BooleanEntityFormEditorLoader
        ElseIf (attributeType = GetType(PictureFieldAttribute)) Then
            obj = New PictureEntityFormEditorLoader
        ElseIf (attributeType = GetType(EnumFieldAttribute)) Then
            obj = New EnumEntityFormEditorLoader
        ElseIf (attributeType = GetType(TextFieldAttribute)) Then
            obj = New TextEntityFormEditorLoader
        ElseIf (attributeType = GetType(AgeFieldAttribute)) Then
            obj = New AgeEntityFormEditorLoader
        ElseIf (attributeType = GetType(ConcatFieldAttribute)) Then
            obj = New ConcatEntityFormEditorLoader
        ElseIf (attributeType = GetType(AnniversaryFieldAttribute)) Then
            obj = New AnniversaryEntityFormEditorLoader
        Else
            ' The message carries the unmatched attribute type's name.
            Throw New SelectCaseNotImplementedException(String.Format("Type '{0}' is not implemented", attType.Name))
        End If
        Return obj
    End Function

    ''' <summary>
    ''' Groups the entity's attributed properties by category, with categories in configured
    ''' Order. Each group is sorted by the attribute's Order. OrderBy is stable, so properties
    ''' with equal Order keep the sequence SortByName produced.
    ''' </summary>
    Private Function GetSortedPropertyDict() As Dictionary(Of IFieldCategoryDefinition, IOrderedEnumerable(Of PropertyInfo))
        Dim dict = InitPropertyDict()
        For Each pi As PropertyInfo In Entity.GetType().GetProperties().SortByName()
            Dim dpfieldAttr As BaseFieldAttribute = pi.GetCustomAttribute(Of BaseFieldAttribute)()
            'if no attributes, not created with property generator, implamented in interface, etc.
            If dpfieldAttr IsNot Nothing Then
                ' CategoryIndex indexes the manifest's Categories. The resulting category must
                ' be a key InitPropertyDict added, otherwise Item throws, as it also does for
                ' an index out of range.
                dict.Item(Manifest.EntityDefinition.Categories(dpfieldAttr.CategoryIndex)).Add(pi)
            End If
        Next
        Return SortPropertyOrder(dict)
    End Function

    ''' <summary>
    ''' Adds the categories in ascending Order; the later loops enumerate these keys in the
    ''' order the dictionary yields them to create the tabs.
    ''' </summary>
    Private Function InitPropertyDict() As Dictionary(Of IFieldCategoryDefinition, IList(Of PropertyInfo))
        Dim dict As New Dictionary(Of IFieldCategoryDefinition, IList(Of PropertyInfo))
        For Each kvp In Manifest.EntityDefinition.Categories.OrderBy(Function(x) x.Order)
            dict.Add(kvp, New List(Of PropertyInfo))
        Next
        Return dict
    End Function

    Private Function SortPropertyOrder(dict As Dictionary(Of IFieldCategoryDefinition, IList(Of PropertyInfo))) As Dictionary(Of IFieldCategoryDefinition, IOrderedEnumerable(Of PropertyInfo))
        Dim newdict As New Dictionary(Of IFieldCategoryDefinition, IOrderedEnumerable(Of PropertyInfo))
        For Each kvp In dict
            ' OrderBy is deferred, so the sort runs when GetFormType enumerates the group. For
            ' example, Order values 2, 1, 2 on properties A, B, C give B, A, C.
            newdict.Add(kvp.Key, kvp.Value.OrderBy(Function(x) x.GetCustomAttribute(Of BaseFieldAttribute)().Order))
        Next
        Return newdict
    End Function

End Class
