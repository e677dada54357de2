Imports LanviRio.Domain

Namespace Summary
Public Interface IBaseSummaryTabEditor
    Inherits Domain.Dirty.IDirtyBase
    Inherits Domain.Summary.IBaseSummaryTab

    ''' <summary>
    ''' A read-only type name that stays with the tab while it is edited.
    ''' </summary>
    ReadOnly Property FieldType As String

    ''' <summary>
    ''' Gibt einen String zurück, der den Tab in einer Listbox beschreibt
    ''' </summary>
    Function ToDisplayString() As String

End Interface

''' <summary>
''' A summary control whose tabs are edited through a mutable list of editor tabs.
''' </summary>
Public Interface ISummaryControlEditor
    Inherits Domain.Dirty.IDirtyBase
    Inherits Domain.Summary.ISummaryControl

    ReadOnly Property SummaryTabListMutable As Domain.EntityCollection(Of IBaseSummaryTabEditor)
    ''' <summary>
    ''' Shadows the inherited member and returns the domain summary control built from this editor.
    ''' </summary>
    Shadows Function ToSummaryTabControl() As Domain.Summary.ISummaryControl
End Interface
End Namespace
