Namespace Conditions
    ''' <summary>
    ''' Base condition
    ''' </summary>
    Public Class Condition
        Inherits Dirty.DirtyBase

#Region "Declared variables"
        ''' <summary>
        ''' Declared WithEvents so that assigning a new property unhooks the handler from the old
        ''' one and hooks it to the new one.
        ''' </summary>
        Private WithEvents _EntityProperty As Conditions.Properties.IProperty

#End Region

#Region "Properties"

        Public Property EntityProperty() As Properties.IProperty
            Get
                Return _EntityProperty
            End Get
            Set(ByVal value As Properties.IProperty)
                _EntityProperty = value
                ' Replacing the property dirties the condition itself. Later changes inside the
                ' property arrive through EntityProperty_MarkedDirty.
                MarkDirty()
                OnPropertyChanged("EntityProperty")
            End Set
        End Property


        ''' <summary>
        ''' Bubbles dirtiness up, so any change the property reports makes the condition dirty too.
        ''' </summary>
        Private Sub EntityProperty_MarkedDirty(ByVal sender As Object, ByVal e As System.EventArgs) Handles _EntityProperty.MarkedDirty
            MarkDirty()
        End Sub

#End Region

#Region "Methods"
        ''' <summary>
        ''' Used to tell an Dirty instance that dirty checking can stop, because it has been saved.
        ''' </summary>
        ''' <remarks>NOTE: If overriding or sealing this in a child class, we MUST call the base version!</remarks>
        Public Overrides Sub MarkClean()
            MyBase.MarkClean()

            ' The property may be Nothing, so it is cleaned only when it is set.
            If _EntityProperty IsNot Nothing Then
                _EntityProperty.MarkClean()
            End If
        End Sub


        ''' <summary>
        ''' Indicates if this condition is empty. An empty condition has no properties that need to be set, and therefor must be removed.
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Overridable Function IsEmpty() As Boolean
            ' With no property the condition is empty. Otherwise emptiness is decided entirely by
            ' the property.
            If EntityProperty IsNot Nothing Then
                Return EntityProperty.IsEmpty
            End If
            Return True
        End Function
#End Region
    End Class

End Namespace
