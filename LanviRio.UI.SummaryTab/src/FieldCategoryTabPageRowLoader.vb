Imports System.Reflection
Imports System.Reflection.Emit

''' <summary>
''' Emits the IL for one summary row into the generated load method, reading the tab page from the
''' field given at construction. A single instance serves every row of a category.
''' </summary>
Public Class FieldCategoryTabPageRowLoader

    Private _MethodIL As ILGenerator
    Private _LocTab As FieldBuilder

    Public Sub New(ByVal methodIL As ILGenerator, ByVal locTab As FieldBuilder)
        _MethodIL = methodIL
        _LocTab = locTab
    End Sub

    ''' <summary>
    ''' Gets the IL generatior of the LoadSummary() method
    ''' </summary>
    ''' <value>The IL generatior of the LoadSummary() method</value>
    ''' <returns>The IL generatior of the LoadSummary() method</returns>
    Public ReadOnly Property MethodIL() As System.Reflection.Emit.ILGenerator
        Get
            Return _MethodIL
        End Get
    End Property

    ''' <summary>
    ''' Gets the field that holds the tab page
    ''' </summary>
    ''' <value>The field that holds the tab page</value>
    ''' <returns>The field that holds the tab page</returns>
    Public ReadOnly Property LocTab() As System.Reflection.Emit.FieldBuilder
        Get
            Return _LocTab
        End Get
    End Property

    ''' <summary>
    ''' The emitted stack holds this.&lt;LocTab&gt;, then the row caption, then the value of
    ''' argument 1's property read through its getter, and the AddRow call consumes all three.
    ''' Argument 1 must be an instance of the type that declares EntityPropertyInfo.
    ''' addRowMethodName must name exactly one public method of FieldCategoryTabPage, because
    ''' GetMethod by name alone throws when the name is overloaded.
    ''' </summary>
    Public Sub AppendSummaryRow(ByVal PropertyName As String, ByVal EntityPropertyInfo As PropertyInfo, ByVal addRowMethodName As String)
        MethodIL.Emit(OpCodes.Ldarg_0)
        MethodIL.Emit(OpCodes.Ldfld, LocTab)
        'add property name to stack
        MethodIL.Emit(OpCodes.Ldstr, PropertyName)

        'add property value to stack
        MethodIL.Emit(OpCodes.Ldarg_1)
        Dim m_AddRow As MethodInfo = GetType(FieldCategoryTabPage).GetMethod(addRowMethodName)
        MethodIL.Emit(OpCodes.Callvirt, EntityPropertyInfo.GetMethod)

        'call the add row method
        MethodIL.Emit(OpCodes.Callvirt, m_AddRow)
        MethodIL.Emit(OpCodes.Nop)
    End Sub

End Class
