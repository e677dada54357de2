Imports LanviRio.Domain.Dirty
Imports LanviRio.Common
Imports LanviRio.Domain.Summary

Namespace Summary

    ''' <summary>
    ''' Common base for summary tab editors: it keeps an id and an order, each with a setter that
    ''' marks the tab dirty and raises a property-changed notification, and exposes as FieldType the
    ''' localized label that each subclass constructor writes into fieldNameLocalized. The loading
    ''' constructor copies id and order straight into the fields and does not call MarkClean;
    ''' subclasses do that after resolving their own references.
    ''' </summary>
    Public MustInherit Class BaseSummaryTabEditor
        Inherits DirtyBase
        Implements IBaseSummaryTabEditor
        Protected fieldNameLocalized As String

        Sub New(ByVal ref As IBaseSummaryTab)
            MyBase.New()

            _id = ref.Id
            _order = ref.Order
        End Sub

        Sub New()
            MyBase.New()
        End Sub

#Region "IBaseSummaryTab Members"

        Private _id As Integer

        Private _order As Integer

        Public Property Id() As Integer Implements IBaseSummaryTabEditor.Id
            Get
                Return _id
            End Get
            Set(ByVal Value As Integer)
                _id = Value
                MarkDirty()
                OnPropertyChanged("Id")
            End Set
        End Property

        Public ReadOnly Property FieldType() As String Implements IBaseSummaryTabEditor.FieldType
            Get
                Return fieldNameLocalized
            End Get
        End Property

        Public Property Order() As Integer Implements IBaseSummaryTabEditor.Order
            Get
                Return _order
            End Get
            Set(ByVal Value As Integer)
                _order = Value
                MarkDirty()
                OnPropertyChanged("Order")
            End Set
        End Property

#End Region

        Public MustOverride Sub Validate(ByVal validationResult As Common.ValidationResult) Implements IBaseSummaryTab.Validate

        ''' <summary>
        ''' Left abstract, so every tab type supplies the label shown for it in the editor.
        ''' </summary>
        Public MustOverride Overloads Function ToDisplayString() As String Implements IBaseSummaryTab.ToDisplayString, IBaseSummaryTabEditor.ToDisplayString

    End Class
End Namespace
