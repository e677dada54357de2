Imports System.ComponentModel
Imports LanviRio.Domain.Attributes
Imports LanviRio.Domain.Entity
Imports LanviRio.Domain.FieldDefinition

Namespace ExportCsv
    Partial Public Class ExportCsvEntityTableColumn : Inherits StaticEntityBase

        ''' <summary>
        ''' May be Nothing. FieldName and ToDisplayString both check for that before reading Name.
        ''' </summary>
        <Browsable(False)>
        Public Property Field() As IBaseFieldDefinition
            Get
                Return _field
            End Get
            Set
                _field = Value
                MarkDirty()
                OnPropertyChanged("Field")
            End Set
        End Property

        ''' <summary>
        ''' Read-only and without its own change notification; a caller watching it must react to
        ''' the "Field" notification instead.
        ''' </summary>
        <LocCategory("ColumnGeneral")>
        <LocDescription("ColumnFieldName")>
        <LocDisplayName("ColumnFieldName")>
        Public ReadOnly Property FieldName() As String
            Get
                If Me.Field IsNot Nothing Then
                    Return Me.Field.Name
                Else
                    Return Nothing
                End If
            End Get
        End Property

        <LocCategory("ColumnAppearance")>
        <LocDescription("ColumnCustomHeaderText")>
        <LocDisplayName("ColumnCustomHeaderText")>
        Public Property CustomHeaderText() As String
            Get
                Return _customHeaderText
            End Get
            Set
                _customHeaderText = Value
                MarkDirty()
                OnPropertyChanged("CustomHeaderText")
            End Set
        End Property

        ''' <summary>
        ''' The setter stores any integer; uniqueness and gaps among the table's columns are not
        ''' checked here.
        ''' </summary>
        <Browsable(False)>
        Public Property Order() As Integer
            Get
                Return _order
            End Get
            Set
                _order = Value
                MarkDirty()
                OnPropertyChanged("Order")
            End Set
        End Property

        ''' <summary>
        ''' Precedence: without a Field the result is Nothing, even if a custom header is set.
        ''' Otherwise a non-blank CustomHeaderText wins. For example, "  " counts as blank and falls
        ''' back to Field.Name.
        ''' </summary>
        Public Overrides Function ToDisplayString() As String
            If Me.Field Is Nothing Then
                Return Nothing
            ElseIf Not String.IsNullOrWhiteSpace(Me.CustomHeaderText) Then
                Return Me.CustomHeaderText
            Else
                Return Me.Field.Name
            End If
        End Function

    End Class
End Namespace
