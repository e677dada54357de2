Namespace My.Resources

    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "17.0.0.0"),
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>
    Friend Class DynamicEditorHelpResource

        Private Shared resourceMan As Global.System.Resources.ResourceManager

        Private Shared resourceCulture As Global.System.Globalization.CultureInfo

        Friend Sub New()
        End Sub

        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>
        Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("LanviRio.UI.Editor.DynamicEditorHelpResource", GetType(DynamicEditorHelpResource).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property

        '''<summary>
        '''  Overrides the current thread's CurrentUICulture property for all
        '''  resource lookups using this strongly typed resource class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>
        Friend Shared Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set
                resourceCulture = value
            End Set
        End Property

        Friend Shared ReadOnly Property AgeFieldDefinitionEditor_AgeSourceFieldDefinition_desc() As String
            Get
                Return ResourceManager.GetString("AgeFieldDefinitionEditor_AgeSourceFieldDefinition_desc", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property AgeFieldDefinitionEditor_AgeSourceFieldDefinition_name() As String
            Get
                Return ResourceManager.GetString("AgeFieldDefinitionEditor_AgeSourceFieldDefinition_name", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property AgeFieldDefinitionEditor_DateFieldDefinition_desc() As String
            Get
                Return ResourceManager.GetString("AgeFieldDefinitionEditor_DateFieldDefinition_desc", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property AgeFieldDefinitionEditor_DateFieldDefinition_name() As String
            Get
                Return ResourceManager.GetString("AgeFieldDefinitionEditor_DateFieldDefinition_name", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property AnniversaryFieldDefinitionEditor_AnniversarySourceFieldDefinition_desc() As String
            Get
                Return ResourceManager.GetString("AnniversaryFieldDefinitionEditor_AnniversarySourceFieldDefinition_desc", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property AnniversaryFieldDefinitionEditor_AnniversarySourceFieldDefinition_name() As String
            Get
                Return ResourceManager.GetString("AnniversaryFieldDefinitionEditor_AnniversarySourceFieldDefinition_name", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property BaseFieldDefinitionEditor_DatabaseColumn_desc() As String
            Get
                Return ResourceManager.GetString("BaseFieldDefinitionEditor_DatabaseColumn_desc", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property BaseFieldDefinitionEditor_DatabaseColumn_name() As String
            Get
                Return ResourceManager.GetString("BaseFieldDefinitionEditor_DatabaseColumn_name", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property BaseFieldDefinitionEditor_DefaultColumnWidth_desc() As String
            Get
                Return ResourceManager.GetString("BaseFieldDefinitionEditor_DefaultColumnWidth_desc", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property BaseFieldDefinitionEditor_DefaultColumnWidth_name() As String
            Get
                Return ResourceManager.GetString("BaseFieldDefinitionEditor_DefaultColumnWidth_name", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property BaseFieldDefinitionEditor_EntityListHeaderText_desc() As String
            Get
                Return ResourceManager.GetString("BaseFieldDefinitionEditor_EntityListHeaderText_desc", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property BaseFieldDefinitionEditor_EntityListHeaderText_name() As String
            Get
                Return ResourceManager.GetString("BaseFieldDefinitionEditor_EntityListHeaderText_name", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property BaseFieldDefinitionEditor_FieldType_desc() As String
            Get
                Return ResourceManager.GetString("BaseFieldDefinitionEditor_FieldType_desc", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property BaseFieldDefinitionEditor_FieldType_name() As String
            Get
                Return ResourceManager.GetString("BaseFieldDefinitionEditor_FieldType_name", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property BaseFieldDefinitionEditor_Id_desc() As String
            Get
                Return ResourceManager.GetString("BaseFieldDefinitionEditor_Id_desc", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property BaseFieldDefinitionEditor_Id_name() As String
            Get
                Return ResourceManager.GetString("BaseFieldDefinitionEditor_Id_name", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property BaseFieldDefinitionEditor_Name_desc() As String
            Get
                Return ResourceManager.GetString("BaseFieldDefinitionEditor_Name_desc", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property BaseFieldDefinitionEditor_Name_name() As String
            Get
                Return ResourceManager.GetString("BaseFieldDefinitionEditor_Name_name", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property BooleanFieldDefinitionEditor_DefaultValue_desc() As String
            Get
                Return ResourceManager.GetString("BooleanFieldDefinitionEditor_DefaultValue_desc", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property BooleanFieldDefinitionEditor_DefaultValue_name() As String
            Get
                Return ResourceManager.GetString("BooleanFieldDefinitionEditor_DefaultValue_name", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ColorFieldDefinitionEditor_DefaultValue_desc() As String
            Get
                Return ResourceManager.GetString("ColorFieldDefinitionEditor_DefaultValue_desc", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ColorFieldDefinitionEditor_DefaultValue_name() As String
            Get
                Return ResourceManager.GetString("ColorFieldDefinitionEditor_DefaultValue_name", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ConcatFieldDefinitionEditor_ConcatStringElementsMutable_desc() As String
            Get
                Return ResourceManager.GetString("ConcatFieldDefinitionEditor_ConcatStringElementsMutable_desc", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ConcatFieldDefinitionEditor_ConcatStringElementsMutable_name() As String
            Get
                Return ResourceManager.GetString("ConcatFieldDefinitionEditor_ConcatStringElementsMutable_name", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ConcatFieldStringFieldEditor_Field_desc() As String
            Get
                Return ResourceManager.GetString("ConcatFieldStringFieldEditor_Field_desc", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ConcatFieldStringFieldEditor_Field_name() As String
            Get
                Return ResourceManager.GetString("ConcatFieldStringFieldEditor_Field_name", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ConcatFieldStringFieldEditor_Postfix_desc() As String
            Get
                Return ResourceManager.GetString("ConcatFieldStringFieldEditor_Postfix_desc", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ConcatFieldStringFieldEditor_Postfix_name() As String
            Get
                Return ResourceManager.GetString("ConcatFieldStringFieldEditor_Postfix_name", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ConcatFieldStringFieldEditor_Prefix_desc() As String
            Get
                Return ResourceManager.GetString("ConcatFieldStringFieldEditor_Prefix_desc", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ConcatFieldStringFieldEditor_Prefix_name() As String
            Get
                Return ResourceManager.GetString("ConcatFieldStringFieldEditor_Prefix_name", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ConcatFieldStringStaticEditor_Text_desc() As String
            Get
                Return ResourceManager.GetString("ConcatFieldStringStaticEditor_Text_desc", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ConcatFieldStringStaticEditor_Text_name() As String
            Get
                Return ResourceManager.GetString("ConcatFieldStringStaticEditor_Text_name", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property DateFieldDefinitionEditor_DefaultValue_desc() As String
            Get
                Return ResourceManager.GetString("DateFieldDefinitionEditor_DefaultValue_desc", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property DateFieldDefinitionEditor_DefaultValue_name() As String
            Get
                Return ResourceManager.GetString("DateFieldDefinitionEditor_DefaultValue_name", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property DoubleFieldDefinitionEditor_DefaultValue_desc() As String
            Get
                Return ResourceManager.GetString("DoubleFieldDefinitionEditor_DefaultValue_desc", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property DoubleFieldDefinitionEditor_DefaultValue_name() As String
            Get
                Return ResourceManager.GetString("DoubleFieldDefinitionEditor_DefaultValue_name", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property DoubleFieldDefinitionEditor_Max_desc() As String
            Get
                Return ResourceManager.GetString("DoubleFieldDefinitionEditor_Max_desc", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property DoubleFieldDefinitionEditor_Max_name() As String
            Get
                Return ResourceManager.GetString("DoubleFieldDefinitionEditor_Max_name", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property DoubleFieldDefinitionEditor_Min_desc() As String
            Get
                Return ResourceManager.GetString("DoubleFieldDefinitionEditor_Min_desc", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property DoubleFieldDefinitionEditor_Min_name() As String
            Get
                Return ResourceManager.GetString("DoubleFieldDefinitionEditor_Min_name", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EntityActionDefinitionEditor_ArgumentListMutable_desc() As String
            Get
                Return ResourceManager.GetString("EntityActionDefinitionEditor_ArgumentListMutable_desc", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EntityActionDefinitionEditor_ArgumentListMutable_name() As String
            Get
                Return ResourceManager.GetString("EntityActionDefinitionEditor_ArgumentListMutable_name", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EntityActionDefinitionEditor_AskConfirmation_desc() As String
            Get
                Return ResourceManager.GetString("EntityActionDefinitionEditor_AskConfirmation_desc", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EntityActionDefinitionEditor_AskConfirmation_name() As String
            Get
                Return ResourceManager.GetString("EntityActionDefinitionEditor_AskConfirmation_name", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EntityActionDefinitionEditor_Filename_desc() As String
            Get
                Return ResourceManager.GetString("EntityActionDefinitionEditor_Filename_desc", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EntityActionDefinitionEditor_Filename_name() As String
            Get
                Return ResourceManager.GetString("EntityActionDefinitionEditor_Filename_name", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EntityActionDefinitionEditor_Id_desc() As String
            Get
                Return ResourceManager.GetString("EntityActionDefinitionEditor_Id_desc", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EntityActionDefinitionEditor_Id_name() As String
            Get
                Return ResourceManager.GetString("EntityActionDefinitionEditor_Id_name", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EntityActionDefinitionEditor_Name_desc() As String
            Get
                Return ResourceManager.GetString("EntityActionDefinitionEditor_Name_desc", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EntityActionDefinitionEditor_Name_name() As String
            Get
                Return ResourceManager.GetString("EntityActionDefinitionEditor_Name_name", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EntityDefinitionEditor_DatabaseTable_desc() As String
            Get
                Return ResourceManager.GetString("EntityDefinitionEditor_DatabaseTable_desc", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EntityDefinitionEditor_DatabaseTable_name() As String
            Get
                Return ResourceManager.GetString("EntityDefinitionEditor_DatabaseTable_name", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EntityDefinitionEditor_DisplayNameField_desc() As String
            Get
                Return ResourceManager.GetString("EntityDefinitionEditor_DisplayNameField_desc", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EntityDefinitionEditor_DisplayNameField_name() As String
            Get
                Return ResourceManager.GetString("EntityDefinitionEditor_DisplayNameField_name", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EntityDefinitionEditor_EntitylistRowHeight_desc() As String
            Get
                Return ResourceManager.GetString("EntityDefinitionEditor_EntitylistRowHeight_desc", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EntityDefinitionEditor_EntitylistRowHeight_name() As String
            Get
                Return ResourceManager.GetString("EntityDefinitionEditor_EntitylistRowHeight_name", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EntityDefinitionEditor_Name_desc() As String
            Get
                Return ResourceManager.GetString("EntityDefinitionEditor_Name_desc", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EntityDefinitionEditor_Name_name() As String
            Get
                Return ResourceManager.GetString("EntityDefinitionEditor_Name_name", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EntityDefinitionEditor_NamePlural_desc() As String
            Get
                Return ResourceManager.GetString("EntityDefinitionEditor_NamePlural_desc", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EntityDefinitionEditor_NamePlural_name() As String
            Get
                Return ResourceManager.GetString("EntityDefinitionEditor_NamePlural_name", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EntityListColumnCollectionEditor_ColumnsMutable_desc() As String
            Get
                Return ResourceManager.GetString("EntityListColumnCollectionEditor_ColumnsMutable_desc", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EntityListColumnCollectionEditor_ColumnsMutable_name() As String
            Get
                Return ResourceManager.GetString("EntityListColumnCollectionEditor_ColumnsMutable_name", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EntityListColumnCollectionEditor_RowHeight_desc() As String
            Get
                Return ResourceManager.GetString("EntityListColumnCollectionEditor_RowHeight_desc", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EntityListColumnCollectionEditor_RowHeight_name() As String
            Get
                Return ResourceManager.GetString("EntityListColumnCollectionEditor_RowHeight_name", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EntityListColumnCollectionEditor_SortColumnMutable_desc() As String
            Get
                Return ResourceManager.GetString("EntityListColumnCollectionEditor_SortColumnMutable_desc", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EntityListColumnCollectionEditor_SortColumnMutable_name() As String
            Get
                Return ResourceManager.GetString("EntityListColumnCollectionEditor_SortColumnMutable_name", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EntityListColumnCollectionEditor_SortOrder_desc() As String
            Get
                Return ResourceManager.GetString("EntityListColumnCollectionEditor_SortOrder_desc", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EntityListColumnCollectionEditor_SortOrder_name() As String
            Get
                Return ResourceManager.GetString("EntityListColumnCollectionEditor_SortOrder_name", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EntityListColumnInfoEditor_Field_desc() As String
            Get
                Return ResourceManager.GetString("EntityListColumnInfoEditor_Field_desc", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EntityListColumnInfoEditor_Field_name() As String
            Get
                Return ResourceManager.GetString("EntityListColumnInfoEditor_Field_name", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EntityListColumnInfoEditor_Id_desc() As String
            Get
                Return ResourceManager.GetString("EntityListColumnInfoEditor_Id_desc", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EntityListColumnInfoEditor_Id_name() As String
            Get
                Return ResourceManager.GetString("EntityListColumnInfoEditor_Id_name", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EntityListColumnInfoEditor_Width_desc() As String
            Get
                Return ResourceManager.GetString("EntityListColumnInfoEditor_Width_desc", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EntityListColumnInfoEditor_Width_name() As String
            Get
                Return ResourceManager.GetString("EntityListColumnInfoEditor_Width_name", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EnumBulkAddInfo_ItemsRaw_desc() As String
            Get
                Return ResourceManager.GetString("EnumBulkAddInfo_ItemsRaw_desc", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EnumBulkAddInfo_ItemsRaw_name() As String
            Get
                Return ResourceManager.GetString("EnumBulkAddInfo_ItemsRaw_name", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EnumFieldDefinitionEditor_DefaultValueKey_desc() As String
            Get
                Return ResourceManager.GetString("EnumFieldDefinitionEditor_DefaultValueKey_desc", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EnumFieldDefinitionEditor_DefaultValueKey_name() As String
            Get
                Return ResourceManager.GetString("EnumFieldDefinitionEditor_DefaultValueKey_name", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EnumFieldDefinitionEditor_EnumList_desc() As String
            Get
                Return ResourceManager.GetString("EnumFieldDefinitionEditor_EnumList_desc", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EnumFieldDefinitionEditor_EnumList_name() As String
            Get
                Return ResourceManager.GetString("EnumFieldDefinitionEditor_EnumList_name", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EnumFieldItemEditor_Key_desc() As String
            Get
                Return ResourceManager.GetString("EnumFieldItemEditor_Key_desc", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EnumFieldItemEditor_Key_name() As String
            Get
                Return ResourceManager.GetString("EnumFieldItemEditor_Key_name", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EnumFieldItemEditor_Value_desc() As String
            Get
                Return ResourceManager.GetString("EnumFieldItemEditor_Value_desc", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EnumFieldItemEditor_Value_name() As String
            Get
                Return ResourceManager.GetString("EnumFieldItemEditor_Value_name", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EnumFieldListEditor_DatabaseTable_desc() As String
            Get
                Return ResourceManager.GetString("EnumFieldListEditor_DatabaseTable_desc", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EnumFieldListEditor_DatabaseTable_name() As String
            Get
                Return ResourceManager.GetString("EnumFieldListEditor_DatabaseTable_name", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EnumFieldListEditor_Id_desc() As String
            Get
                Return ResourceManager.GetString("EnumFieldListEditor_Id_desc", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EnumFieldListEditor_Id_name() As String
            Get
                Return ResourceManager.GetString("EnumFieldListEditor_Id_name", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EnumFieldListEditor_ItemsMutable_desc() As String
            Get
                Return ResourceManager.GetString("EnumFieldListEditor_ItemsMutable_desc", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EnumFieldListEditor_ItemsMutable_name() As String
            Get
                Return ResourceManager.GetString("EnumFieldListEditor_ItemsMutable_name", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EnumFieldListEditor_Name_desc() As String
            Get
                Return ResourceManager.GetString("EnumFieldListEditor_Name_desc", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EnumFieldListEditor_Name_name() As String
            Get
                Return ResourceManager.GetString("EnumFieldListEditor_Name_name", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property FieldActionElementEditor_Field_desc() As String
            Get
                Return ResourceManager.GetString("FieldActionElementEditor_Field_desc", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property FieldActionElementEditor_Field_name() As String
            Get
                Return ResourceManager.GetString("FieldActionElementEditor_Field_name", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property FieldActionElementEditor_Postfix_desc() As String
            Get
                Return ResourceManager.GetString("FieldActionElementEditor_Postfix_desc", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property FieldActionElementEditor_Postfix_name() As String
            Get
                Return ResourceManager.GetString("FieldActionElementEditor_Postfix_name", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property FieldActionElementEditor_Prefix_desc() As String
            Get
                Return ResourceManager.GetString("FieldActionElementEditor_Prefix_desc", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property FieldActionElementEditor_Prefix_name() As String
            Get
                Return ResourceManager.GetString("FieldActionElementEditor_Prefix_name", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property FieldCategoryDefinitionEditor_Id_desc() As String
            Get
                Return ResourceManager.GetString("FieldCategoryDefinitionEditor_Id_desc", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property FieldCategoryDefinitionEditor_Id_name() As String
            Get
                Return ResourceManager.GetString("FieldCategoryDefinitionEditor_Id_name", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property FieldCategoryDefinitionEditor_Name_desc() As String
            Get
                Return ResourceManager.GetString("FieldCategoryDefinitionEditor_Name_desc", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property FieldCategoryDefinitionEditor_Name_name() As String
            Get
                Return ResourceManager.GetString("FieldCategoryDefinitionEditor_Name_name", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property FieldCategoryDefinitionEditor_ShowInSummary_desc() As String
            Get
                Return ResourceManager.GetString("FieldCategoryDefinitionEditor_ShowInSummary_desc", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property FieldCategoryDefinitionEditor_ShowInSummary_name() As String
            Get
                Return ResourceManager.GetString("FieldCategoryDefinitionEditor_ShowInSummary_name", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property IntegerFieldDefinitionEditor_DefaultValue_desc() As String
            Get
                Return ResourceManager.GetString("IntegerFieldDefinitionEditor_DefaultValue_desc", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property IntegerFieldDefinitionEditor_DefaultValue_name() As String
            Get
                Return ResourceManager.GetString("IntegerFieldDefinitionEditor_DefaultValue_name", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property IntegerFieldDefinitionEditor_Max_desc() As String
            Get
                Return ResourceManager.GetString("IntegerFieldDefinitionEditor_Max_desc", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property IntegerFieldDefinitionEditor_Max_name() As String
            Get
                Return ResourceManager.GetString("IntegerFieldDefinitionEditor_Max_name", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property IntegerFieldDefinitionEditor_Min_desc() As String
            Get
                Return ResourceManager.GetString("IntegerFieldDefinitionEditor_Min_desc", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property IntegerFieldDefinitionEditor_Min_name() As String
            Get
                Return ResourceManager.GetString("IntegerFieldDefinitionEditor_Min_name", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ManifestInfoEditor_Administrator_desc() As String
            Get
                Return ResourceManager.GetString("ManifestInfoEditor_Administrator_desc", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ManifestInfoEditor_Administrator_name() As String
            Get
                Return ResourceManager.GetString("ManifestInfoEditor_Administrator_name", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ManifestInfoEditor_AllowDatabaseOverwrite_desc() As String
            Get
                Return ResourceManager.GetString("ManifestInfoEditor_AllowDatabaseOverwrite_desc", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ManifestInfoEditor_AllowDatabaseOverwrite_name() As String
            Get
                Return ResourceManager.GetString("ManifestInfoEditor_AllowDatabaseOverwrite_name", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ManifestInfoEditor_Description_desc() As String
            Get
                Return ResourceManager.GetString("ManifestInfoEditor_Description_desc", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ManifestInfoEditor_Description_name() As String
            Get
                Return ResourceManager.GetString("ManifestInfoEditor_Description_name", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ManifestInfoEditor_Id_desc() As String
            Get
                Return ResourceManager.GetString("ManifestInfoEditor_Id_desc", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ManifestInfoEditor_Id_name() As String
            Get
                Return ResourceManager.GetString("ManifestInfoEditor_Id_name", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ManifestInfoEditor_Name_desc() As String
            Get
                Return ResourceManager.GetString("ManifestInfoEditor_Name_desc", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ManifestInfoEditor_Name_name() As String
            Get
                Return ResourceManager.GetString("ManifestInfoEditor_Name_name", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property NewFieldDefinitionInfo_Category_desc() As String
            Get
                Return ResourceManager.GetString("NewFieldDefinitionInfo_Category_desc", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property NewFieldDefinitionInfo_Category_name() As String
            Get
                Return ResourceManager.GetString("NewFieldDefinitionInfo_Category_name", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property NewFieldDefinitionInfo_FieldType_desc() As String
            Get
                Return ResourceManager.GetString("NewFieldDefinitionInfo_FieldType_desc", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property NewFieldDefinitionInfo_FieldType_name() As String
            Get
                Return ResourceManager.GetString("NewFieldDefinitionInfo_FieldType_name", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property NewFieldDefinitionInfo_Name_desc() As String
            Get
                Return ResourceManager.GetString("NewFieldDefinitionInfo_Name_desc", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property NewFieldDefinitionInfo_Name_name() As String
            Get
                Return ResourceManager.GetString("NewFieldDefinitionInfo_Name_name", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PictureFieldDefinitionEditor_AutoResize_desc() As String
            Get
                Return ResourceManager.GetString("PictureFieldDefinitionEditor_AutoResize_desc", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PictureFieldDefinitionEditor_AutoResize_name() As String
            Get
                Return ResourceManager.GetString("PictureFieldDefinitionEditor_AutoResize_name", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PictureFieldDefinitionEditor_MaximumHeight_desc() As String
            Get
                Return ResourceManager.GetString("PictureFieldDefinitionEditor_MaximumHeight_desc", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PictureFieldDefinitionEditor_MaximumHeight_name() As String
            Get
                Return ResourceManager.GetString("PictureFieldDefinitionEditor_MaximumHeight_name", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PictureFieldDefinitionEditor_MaximumWidth_desc() As String
            Get
                Return ResourceManager.GetString("PictureFieldDefinitionEditor_MaximumWidth_desc", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PictureFieldDefinitionEditor_MaximumWidth_name() As String
            Get
                Return ResourceManager.GetString("PictureFieldDefinitionEditor_MaximumWidth_name", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property SqliteDataAccessConnectionInfoEditor_Directory_desc() As String
            Get
                Return ResourceManager.GetString("SqliteDataAccessConnectionInfoEditor_Directory_desc", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property SqliteDataAccessConnectionInfoEditor_Directory_name() As String
            Get
                Return ResourceManager.GetString("SqliteDataAccessConnectionInfoEditor_Directory_name", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property SqliteDataAccessConnectionInfoEditor_Driver_desc() As String
            Get
                Return ResourceManager.GetString("SqliteDataAccessConnectionInfoEditor_Driver_desc", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property SqliteDataAccessConnectionInfoEditor_Driver_name() As String
            Get
                Return ResourceManager.GetString("SqliteDataAccessConnectionInfoEditor_Driver_name", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property SqliteDataAccessConnectionInfoEditor_FileName_desc() As String
            Get
                Return ResourceManager.GetString("SqliteDataAccessConnectionInfoEditor_FileName_desc", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property SqliteDataAccessConnectionInfoEditor_FileName_name() As String
            Get
                Return ResourceManager.GetString("SqliteDataAccessConnectionInfoEditor_FileName_name", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property StaticActionElementEditor_Text_desc() As String
            Get
                Return ResourceManager.GetString("StaticActionElementEditor_Text_desc", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property StaticActionElementEditor_Text_name() As String
            Get
                Return ResourceManager.GetString("StaticActionElementEditor_Text_name", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property StringFieldDefinitionEditor_DefaultText_desc() As String
            Get
                Return ResourceManager.GetString("StringFieldDefinitionEditor_DefaultText_desc", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property StringFieldDefinitionEditor_DefaultText_name() As String
            Get
                Return ResourceManager.GetString("StringFieldDefinitionEditor_DefaultText_name", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property StringFieldDefinitionEditor_MaxLenght_desc() As String
            Get
                Return ResourceManager.GetString("StringFieldDefinitionEditor_MaxLenght_desc", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property StringFieldDefinitionEditor_MaxLenght_name() As String
            Get
                Return ResourceManager.GetString("StringFieldDefinitionEditor_MaxLenght_name", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property TextFieldDefinitionEditor_DefaultText_desc() As String
            Get
                Return ResourceManager.GetString("TextFieldDefinitionEditor_DefaultText_desc", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property TextFieldDefinitionEditor_DefaultText_name() As String
            Get
                Return ResourceManager.GetString("TextFieldDefinitionEditor_DefaultText_name", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property TextFieldDefinitionEditor_EditorHeight_desc() As String
            Get
                Return ResourceManager.GetString("TextFieldDefinitionEditor_EditorHeight_desc", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property TextFieldDefinitionEditor_EditorHeight_name() As String
            Get
                Return ResourceManager.GetString("TextFieldDefinitionEditor_EditorHeight_name", resourceCulture)
            End Get
        End Property
    End Class
End Namespace
