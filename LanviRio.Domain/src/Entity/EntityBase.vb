Imports System.ComponentModel

Namespace Entity
    Partial Public MustInherit Class EntityBase : Inherits Dirty.DirtyBase : Implements IDisposable

#Region " Identifiers "
        ''' <summary>
        ''' An id of 0 is what IsNew tests. Unlike MarkOrphaned, this also clears the dirty state
        ''' through the overridable MarkClean.
        ''' </summary>
        Public Sub MarkNew()
            SetId(0)
            SetModifiedDate(Date.MinValue)
            MarkClean()
        End Sub

        ''' <summary>
        ''' An id of -1 is what IsOrphaned tests. The dirty state is left as it is.
        ''' </summary>
        Public Sub MarkOrphaned()
            SetId(-1)
            SetModifiedDate(Date.MinValue)
        End Sub

        Public Function IsNew() As Boolean
            Return GetId() = 0
        End Function

        Public Function IsOrphaned() As Boolean
            Return GetId() = -1
        End Function

        ''' <summary>
        ''' The base method runs first, and only then does the disposed check raise
        ''' ObjectDisposedException.
        ''' </summary>
        Public Overrides Sub MarkDirty()
            MyBase.MarkDirty()

            'Throw ObjectDisposedException if MarkDirty gets called on disposed object
            If Disposed Then Throw New ObjectDisposedException("Entity")
        End Sub

        ''' <summary>
        ''' A new entity hashes by reference and a saved one by id. The hash therefore changes once
        ''' SetId gives it a nonzero id, so a new entity placed in a hashed set or dictionary is not
        ''' found there after it is saved.
        ''' </summary>
        Public Overrides Function GetHashCode() As Integer
            If (IsNew()) Then
                Return MyBase.GetHashCode
            Else
                Return GetId.GetHashCode
            End If
        End Function

        ''' <summary>
        ''' Example: two entities of the same type with id 5 are equal. Two new entities (id 0) are
        ''' equal only if they are the same instance. A new entity never equals a saved one, and
        ''' different types are never equal. Two orphaned entities of one type compare equal because
        ''' both ids are -1.
        ''' </summary>
        Public Overloads Function Equals(ByVal other As EntityBase) As Boolean
            'Defines equality of two objects - same type, same ID is considered equal.
            'Special case new / new = not equal
            If (Not Me Is Nothing And Not other Is Nothing) Then
                If (Not Me.GetType.Equals(other.GetType)) Then
                    Return False
                End If
                If (Me.IsNew Or other.IsNew) Then
                    If (Me.IsNew And other.IsNew) Then
                        Return ReferenceEquals(Me, other)
                    End If
                    Return False
                End If
                Return (GetId() = other.GetId)
            End If
            Return False
        End Function

        Public Overrides Function Equals(ByVal Obj As Object) As Boolean
            Return Equals(TryCast(Obj, EntityBase))
        End Function

        ''' <summary>
        ''' Uses the shared Object.Equals(a, b), so two Nothing operands are equal and one Nothing
        ''' operand gives False; otherwise the type-and-id rules of Equals apply.
        ''' </summary>
        Public Shared Operator =(ByVal lhs As EntityBase, ByVal rhs As EntityBase) As Boolean
            Return Equals(lhs, rhs)
        End Operator

        Public Shared Operator <>(ByVal lhs As EntityBase, ByVal rhs As EntityBase) As Boolean
            Return Not Equals(lhs, rhs)
        End Operator
#End Region

#Region " IDisposable Support "

        <Browsable(False)>
        Public ReadOnly Property Disposed() As Boolean
            Get
                Return Me.disposedValue
            End Get
        End Property

        'https://docs.microsoft.com/en-us/dotnet/api/system.idisposable.dispose?view=netcore-3.1
        Protected Overridable Sub Dispose(ByVal disposing As Boolean)
            ' The base version only sets the flag; entities with resources override this and do
            ' their cleanup under the disposing branch.
            If Not Me.disposedValue Then
                'Free unmanaged resources when explicitly called
                If disposing Then
                    'Dispose method must be overriden in entities
                End If
            End If
            Me.disposedValue = True
        End Sub

        'https://docs.microsoft.com/en-us/dotnet/visual-basic/developing-apps/programming/computer-resources/how-to-release-managed-and-unmanaged-resources
        'This code added by Visual Basic to correctly implement the disposable pattern.
        Public Sub Dispose() Implements IDisposable.Dispose
            ' Do not change this code.  Put cleanup code in Dispose(disposing As Boolean) above.
            Dispose(True)
        End Sub
#End Region

    End Class
End Namespace
