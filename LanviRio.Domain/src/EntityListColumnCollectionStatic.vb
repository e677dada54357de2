''' <summary>
''' Holds one list view's column settings: its columns, sort column, sort order and row height.
''' It is built either from XML nodes or from ready values, and it relays each column's width
''' change as its own ColumnWidthChanged event.
''' </summary>
Public Class EntityListColumnCollectionStatic
    Implements IEntityListColumnCollection, IEntityListColumnCollectionStaticData

    ''' <summary>
    ''' Names of the XML attributes read from the main node in the XML constructor.
    ''' </summary>
    Private Const CONST_SORT_COLUMN_INDEX As String = "sortcolumnindex"
    Private Const CONST_SORT_ORDER As String = "sortorder"
    Private Const CONST_ROW_HEIGHT As String = "rowheight"
    ''' <summary>
    ''' Smallest row height that Validate accepts: 15 passes, 14 is reported.
    ''' </summary>
    Private Const CONST_MIN_ROWHEIGHT As Integer = 15

    ''' <summary>
    ''' Raised from OnWidthChanged, which both constructors hook to every column.
    ''' </summary>
    Public Event ColumnWidthChanged As IEntityListColumnCollection.ColumnWidthChangedEventHandler Implements IEntityListColumnCollection.ColumnWidthChanged
    Private _SortOrder As System.ComponentModel.ListSortDirection
    Private _SortColumnIndex As Integer
    ''' <summary>
    ''' Starts at the minimum, but both constructors overwrite it with the supplied value
    ''' without checking it; only Validate compares it to the minimum.
    ''' </summary>
    Private _RowHeight As Integer = CONST_MIN_ROWHEIGHT

    Public Sub New(ByVal nMain As Xml.XmlNode, ByVal nColumns As Xml.XmlNodeList, ByVal fields As IEnumerable(Of FieldDefinition.IBaseFieldDefinition))

        ' Both the index and the sort order are converted with CInt before any column is read,
        ' so a value that cannot convert fails here first.
        Dim sortColumnIndex As Integer = CInt(Common.Helpers.XmlHelper.GetAttributeValue(nMain, EntityListColumnCollectionStatic.CONST_SORT_COLUMN_INDEX))
        Dim numSortOrder As Integer = CInt(Common.Helpers.XmlHelper.GetAttributeValue(nMain, Domain.EntityListColumnCollectionStatic.CONST_SORT_ORDER))
        Dim sortOrder As System.ComponentModel.ListSortDirection
        ' ListSortDirection defines only Ascending (0) and Descending (1), so a stored 2
        ' throws here instead of producing an undefined enum value.
        If [Enum].IsDefined(GetType(System.ComponentModel.ListSortDirection), numSortOrder) Then
            sortOrder = DirectCast(numSortOrder, System.ComponentModel.ListSortDirection)
        Else
            Throw New ArgumentException(String.Format("Supplied number '{0}' is not part of {1} enum", numSortOrder.ToString, "ListSortDirection"))
        End If

        Dim cols As New List(Of EntityListColumnInfo)
        Dim usedIds As New List(Of Integer)
        Dim numColumn As Integer = 0
        ' Each column node becomes an EntityListColumnInfo built against the supplied field
        ' definitions, in document order.
        For Each nColumn As Xml.XmlNode In nColumns
            Dim cln As New EntityListColumnInfo(nColumn, fields)
            AddHandler cln.WidthChanged, AddressOf OnWidthChanged
            ' Column Ids must be unique; with Ids 1, 3, 3 the third node throws, and no
            ' collection is built.
            If usedIds.Contains(cln.Id) Then
                Throw New ArgumentException(String.Format("Duplicate ORDER detected, ORDER must be unique. ('{0}')", cln.Id))
            End If
            usedIds.Add(cln.Id)
            cols.Add(cln)
            numColumn += 1
        Next

        ' ElementAtOrDefault gives Nothing for any index outside 0 to count minus one, so with
        ' three columns an index of 3 or -1 throws, as does any index when there are no column
        ' nodes.
        If cols.ElementAtOrDefault(sortColumnIndex) Is Nothing Then
            Throw New ArgumentException("Given SortColumn index is not present in Columns")
        End If

        ' Columns is exposed sorted by Id, but the sort column is picked by document position
        ' from the unsorted list. With nodes of Id 2 then Id 1 and index 0, the sort column is
        ' the Id 2 column, which appears second in Columns. OrderBy is deferred, so the sort
        ' reruns each time Columns is enumerated.
        Me._Columns = cols.OrderBy(Function(x) x.Id)
        Me._SortColumn = cols.ElementAt(sortColumnIndex)
        Me._SortOrder = sortOrder
        Me._SortColumnIndex = Me._Columns.ToList().IndexOf(Me._SortColumn)

        ' The row height is taken as stored, even when it is below the minimum.
        Me._RowHeight = CInt(Common.Helpers.XmlHelper.GetAttributeValue(nMain, CONST_ROW_HEIGHT))

    End Sub

    ''' <summary>
    ''' Rule: when columns is non-empty, sortColumn must be one of its items; when columns is
    ''' empty, sortColumn must be Nothing, and SortColumnIndex then becomes -1 from IndexOf.
    ''' </summary>
    Public Sub New(ByVal columns As IList(Of EntityListColumnInfo), ByVal sortColumn As EntityListColumnInfo, ByVal sortOrder As System.ComponentModel.ListSortDirection, ByVal rowHeight As Integer)
        If columns.Any Then
            If columns.Contains(sortColumn) = False Then
                Throw New ArgumentOutOfRangeException("Given SortColumn is not present in Columns")
            End If
        Else
            If sortColumn IsNot Nothing Then
                Throw New ArgumentOutOfRangeException("Given SortColumn is not present in Columns, Columns is empty")
            End If
        End If

        ' The caller's list is kept in its given order, not reordered by Id as in the XML
        ' constructor.
        Me._Columns = columns
        For Each col As EntityListColumnInfo In columns
            AddHandler col.WidthChanged, AddressOf OnWidthChanged
        Next
        Me._SortColumn = sortColumn
        Me._SortOrder = sortOrder
        Me._SortColumnIndex = columns.IndexOf(sortColumn)
        Me._RowHeight = rowHeight
    End Sub

    Public ReadOnly Property Columns As IEnumerable(Of EntityListColumnInfo) Implements IEntityListColumnCollectionStaticData.Columns

    Public ReadOnly Property SortColumn As EntityListColumnInfo Implements IEntityListColumnCollectionStaticData.SortColumn

    Public ReadOnly Property SortOrder As System.ComponentModel.ListSortDirection Implements IEntityListColumnCollectionStaticData.SortOrder
        Get
            Return Me._SortOrder
        End Get
    End Property

    ReadOnly Property SortColumnIndex As Integer Implements IEntityListColumnCollectionStaticData.SortColumnIndex
        Get
            Return Me._SortColumnIndex
        End Get
    End Property

    ReadOnly Property RowHeight As Integer Implements IEntityListColumnCollectionStaticData.RowHeight
        Get
            Return Me._RowHeight
        End Get
    End Property

    ''' <summary>
    ''' Passes the column through as sender, so handlers can tell which column changed width.
    ''' </summary>
    Private Sub OnWidthChanged(ByVal sender As Object, ByVal e As EventArgs)
        RaiseEvent ColumnWidthChanged(sender, e)
    End Sub

    ''' <summary>
    ''' Interface access to the same stored index, which is never recomputed after construction.
    ''' </summary>
    Public Function GetSortColumnIndex() As Integer Implements IEntityListColumnCollection.GetSortColumnIndex
        Return Me.SortColumnIndex
    End Function

    Public Sub Validate(ByVal validationResult As Common.ValidationResult) Implements IEntityListColumnCollectionStaticData.Validate
        Validate(Me, validationResult)
    End Sub

    ''' <summary>
    ''' Shared so it can check any implementation of the data interface. It never throws: each
    ''' failure is appended to validationResult.Rules, so one call can report several problems.
    ''' With no columns, the field and sort column checks are skipped, but the row height is
    ''' always checked.
    ''' </summary>
    Public Shared Sub Validate(obj As IEntityListColumnCollectionStaticData, validationResult As Common.ValidationResult)
        If obj.Columns.Any = False Then
            validationResult.Rules.Add(New Common.ValidationRuleFailed(Common.Language.My.Resources.LangResource.General, Common.Language.My.Resources.LangResource.PropertyColumnsMustContainAtLeast1DefaultColumn, FormatObjectMessage()))
        Else
            For Each vCol As EntityListColumnInfo In obj.Columns
                If vCol.Field Is Nothing Then
                    validationResult.Rules.Add(New Common.ValidationRuleFailed(Common.Language.My.Resources.LangResource.General, Common.Language.My.Resources.LangResource.PropertyColumnFieldIsNotSet, FormatObjectMessage()))
                End If
            Next

            If obj.SortColumn Is Nothing Then
                validationResult.Rules.Add(New Common.ValidationRuleFailed(Common.Language.My.Resources.LangResource.General, Common.Language.My.Resources.LangResource.PropertySortColumnIsNotSet, FormatObjectMessage()))
            Else
                ' Contains relies on the items' equality, so an equal but distinct column
                ' instance would also pass.
                If obj.Columns.Contains(obj.SortColumn) = False Then
                    validationResult.Rules.Add(New Common.ValidationRuleFailed(Common.Language.My.Resources.LangResource.General, Common.Language.My.Resources.LangResource.PropertySortColumnIsNotPartOfColumnsCollection, FormatObjectMessage()))
                End If
            End If
        End If

        If obj.RowHeight < CONST_MIN_ROWHEIGHT Then
            validationResult.Rules.Add(New Common.ValidationRuleFailed(Common.Language.My.Resources.LangResource.General, String.Format(Common.Language.My.Resources.LangResource.PropertyRowHeightCannotBeLesThan0, CONST_MIN_ROWHEIGHT), FormatObjectMessage()))
        End If
    End Sub

    ''' <summary>
    ''' Label for the object named in every validation message this class adds.
    ''' </summary>
    Protected Shared Function FormatObjectMessage() As String
        Return Common.Language.My.Resources.LangResource.EntityDefaultColumns
    End Function

End Class
