Imports System.Reflection
Imports System.Reflection.Emit

Namespace EntityFormEditorLoader
Public Interface IEntityFormFieldLoader
    ''' <summary>
    ''' Adds one field to a form type under construction, emitting into the constructor and
    ''' LoadControls IL generators; LocalField returns the defined field.
    ''' </summary>
    Sub AddFieldToEntityForm(ByRef tb As TypeBuilder, ByRef ctor0IL As ILGenerator, ByRef loadControlMethodIL As ILGenerator, ByRef entityPropertyInfo As PropertyInfo, ByRef locTbl As FieldBuilder, ByRef baseFormType As Type)
    ReadOnly Property LocalField As FieldBuilder
End Interface
End Namespace
