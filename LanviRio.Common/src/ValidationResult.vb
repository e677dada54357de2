Imports System.Collections.ObjectModel
Imports System.Collections.Specialized

Public Class ValidationResult
    ''' <summary>
    ''' Starts True, so an empty result, or one with only warnings and successes, is valid.
    ''' </summary>
    Private _Valid As Boolean = True

    Public ReadOnly Property Valid As Boolean
        Get
            Return _Valid
        End Get
    End Property

    ''' <summary>
    ''' WithEvents wires CollectionChanged to ItemAdded, so every change made through Rules keeps
    ''' _Valid current.
    ''' </summary>
    Private WithEvents _rules As New ObservableCollection(Of IValidationRule)

    ''' <summary>
    ''' Returns the live collection, not a copy, so changes made through it update Valid.
    ''' </summary>
    Public ReadOnly Property Rules As IList(Of IValidationRule)
        Get
            Return _rules
        End Get
    End Property

    Public ReadOnly Property HasWarnings As Boolean
        Get
            For Each rule In Rules
                If TypeOf rule Is ValidationRuleWarning Then Return True
            Next
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Nothing is ignored; rules are appended one at a time, and each raises its own change event.
    ''' </summary>
    Public Sub Add(v As ValidationResult)
        If v Is Nothing Then Return
        For Each i In v.Rules
            Rules.Add(i)
        Next
    End Sub

    ''' <summary>
    ''' Adds update the flag incrementally: once a ValidationRuleFailed arrives, Valid stays False
    ''' on later adds. Any other action, such as Remove or Clear, rescans all rules, so removing the
    ''' last failure restores True.
    ''' </summary>
    Private Sub ItemAdded(sender As Object, e As NotifyCollectionChangedEventArgs) Handles _rules.CollectionChanged
        If e.Action = NotifyCollectionChangedAction.Add Then
            ' New item added
            If _Valid Then
                ' Until now, everything was valid
                ' Now, it is only valid if the added item is not a failed validation item
                Dim v = _Valid
                For Each i As Object In e.NewItems
                    If TypeOf i Is ValidationRuleFailed Then v = False
                Next
                _Valid = v
            End If
        Else
            ' It could be an intended RemoveAll operation.
            ' So, we have to loop through the whole rule collection
            Dim v = True
            For Each rule In _rules
                If TypeOf rule Is ValidationRuleFailed Then v = False
            Next
            _Valid = v
        End If
    End Sub

End Class
