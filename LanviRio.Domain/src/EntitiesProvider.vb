''' <summary>
''' Supplies a set of entities that is either given up front or produced by a delegate, loaded
''' synchronously or on a background task. Every load call raises Completed, including calls
''' made after loading has already finished.
''' </summary>
Public Class EntitiesProvider
    Implements IDisposable

    Private disposedValue As Boolean

    ''' <summary>
    ''' Raised by LoadEntities and LoadEntitiesAsync on every call, even when nothing new was
    ''' loaded.
    ''' </summary>
    Public Event Completed(sender As Object, e As EventArgs)
    Private _IsLoadedViaAction As Boolean
    Private _IsCompleted As Boolean

    ''' <summary>
    ''' With only a delegate, IsCompleted starts False, so the first load call runs it.
    ''' </summary>
    Public Sub New(entitiesAction As Func(Of IEnumerable(Of Entity.DynamicEntityBase)))
        Me._EntitiesAction = entitiesAction
    End Sub

    Public Sub New(entities As IEnumerable(Of Entity.DynamicEntityBase))
        Me._Entities = entities
        Me._IsLoadedViaAction = False
        Me._IsCompleted = True
    End Sub

    ''' <summary>
    ''' Given entities take priority; only when entities is Nothing does a later load run the
    ''' delegate.
    ''' </summary>
    Public Sub New(entities As IEnumerable(Of Entity.DynamicEntityBase), entitiesAction As Func(Of IEnumerable(Of Entity.DynamicEntityBase)))
        Me._Entities = entities
        Me._EntitiesAction = entitiesAction
        If entities IsNot Nothing Then
            Me._IsLoadedViaAction = False
            _IsCompleted = True
        End If
    End Sub

    ReadOnly Property EntitiesAction As Func(Of IEnumerable(Of Entity.DynamicEntityBase))

    ReadOnly Property Entities As IEnumerable(Of Entity.DynamicEntityBase)

    ReadOnly Property IsLoadedViaAction As Boolean
        Get
            Return Me._IsLoadedViaAction
        End Get
    End Property

    ReadOnly Property IsCompleted As Boolean
        Get
            Return Me._IsCompleted
        End Get
    End Property

    ''' <summary>
    ''' Runs through the Progress object, which posts to the context captured when it was
    ''' created, so a UI thread caller receives Completed on the UI thread; the reported value
    ''' is ignored.
    ''' </summary>
    Private Sub OnCompleted(result As Boolean)
        Me._IsLoadedViaAction = True
        Me._IsCompleted = True
        RaiseEvent Completed(Me, New EventArgs)
    End Sub

    ''' <summary>
    ''' Runs the delegate at most once, on the calling thread. Later calls return the stored
    ''' entities and raise Completed again.
    ''' </summary>
    Function LoadEntities() As IEnumerable(Of Entity.DynamicEntityBase)
        If Me.IsCompleted Then
            RaiseEvent Completed(Me, New EventArgs)
        Else
            Me._Entities = Me.EntitiesAction.Invoke
            Me._IsLoadedViaAction = True
            Me._IsCompleted = True
            RaiseEvent Completed(Me, New EventArgs)
        End If
        Return Me.Entities
    End Function

    ''' <summary>
    ''' Drops both references and then forces a collection through the helper; repeat calls do
    ''' nothing because of disposedValue.
    ''' </summary>
    Protected Overridable Sub Dispose(disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then
                Me._EntitiesAction = Nothing
                Me._Entities = Nothing
                Common.Helpers.GCHelper.CollectAndWaitForPendingFinalizers()
            End If

            Me.disposedValue = True
        End If
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in 'Dispose(disposing As Boolean)' method
        Dispose(disposing:=True)
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' Async Sub, so callers cannot await it and learn of completion only through Completed,
    ''' which is raised after Entities is set.
    ''' </summary>
    Async Sub LoadEntitiesAsync()

        If Me.IsCompleted Then
            RaiseEvent Completed(Me, New EventArgs)
            Exit Sub
        End If

        ' Must be created here, before Task.Run, so that it captures the caller's context
        ' rather than a thread pool one.
        Dim iprogress As IProgress(Of Boolean) = New Progress(Of Boolean)(AddressOf OnCompleted)

        Await Task.Run(Sub()
                           Try
                               Me._Entities = Me.EntitiesAction.Invoke
                           Catch
                               ' Not propagated: this Async Sub has no caller that could observe it.
                           Finally
                               ' In a Finally block, so Completed fires and IsCompleted
                               ' becomes True even when the delegate throws; Entities then
                               ' keeps its previous value and the exception is not passed
                               ' on to the Await.
                               iprogress.Report(True)
                           End Try
                       End Sub)

    End Sub

End Class
