Imports LanviRio.Common

Namespace Toolbar

    ''' <summary>
    ''' Defines the toolbar menu reprenting a certain business-task on the application mainscreen.
    ''' </summary>
    ''' <remarks></remarks>
    Public Interface IToolbarControlDefinition

        ''' <summary>
        ''' Gets the unique identifier for this definition.
        ''' </summary>
        ''' <value>The id.</value>
        ReadOnly Property Id() As Integer

        ''' <summary>
        ''' Gets the order within the toolbarStrip.
        ''' </summary>
        ''' <value>The order.</value>
        ReadOnly Property Order() As Integer

        ''' <summary>
        ''' Gets the key for the name which is used to present this item.
        ''' </summary>
        ''' <value>The name.</value>
        ReadOnly Property Name() As String

        ''' <summary>
        ''' Gets the list of the child toolbar items.
        ''' </summary>
        ''' <value>The toolbar item list.</value>
        ReadOnly Property ToolbarItemList() As IEnumerable(Of Toolbar.IBaseToolbarItemDefinition)

        ''' <summary>
        ''' Validates the toolbarControlDefinition by checking if all required properties are set.
        ''' </summary>
        ''' <param name="validationResult">The validationResult which is filled when errors occours</param>
        ''' <remarks></remarks>
        Sub Validate(ByVal validationResult As ValidationResult)

    End Interface

End Namespace
