' Stand-in for XPTable (no registry serves it), written from the repository's calls only:
' one cell of a row, holding its text and/or data, an image or check state and its colours.

Namespace XPTable.Models

    Public Class Cell

        Private _font As Font

        Public Sub New()
        End Sub

        Public Sub New(ByVal text As String)
            Me.Text = text
        End Sub

        ''' <summary>A cell that carries a value (a number, a date, a colour...) and shows it.</summary>
        Public Sub New(ByVal value As Object)
            Me.Data = value
        End Sub

        ''' <summary>Text shown, value kept as data; a Boolean value is also the check state.</summary>
        Public Sub New(ByVal text As String, ByVal value As Object)
            Me.Text = text
            Me.Data = value
            If TypeOf value Is Boolean Then Me.Checked = CBool(value)
        End Sub

        Public Sub New(ByVal text As String, ByVal image As Image)
            Me.Text = text
            Me.Data = image
            Me.Image = image
        End Sub

        Public Property Text As String
        Public Property Data As Object
        Public Property Tag As Object
        Public Property Checked As Boolean
        Public Property BackColor As Color = Color.Empty
        Public Property WordWrap As Boolean

        ''' <summary>Width the content needs; AutoResizeColumnWidths measures the cell when it is 0.</summary>
        Public Property ContentWidth As Integer

        ''' <summary>The cell's own font, else the font of the table showing it, else the default font.</summary>
        Public Property Font As Font
            Get
                If _font IsNot Nothing Then Return _font
                If Row IsNot Nothing AndAlso Row.Table IsNot Nothing Then Return Row.Table.Font
                Return Control.DefaultFont
            End Get
            Set(ByVal value As Font)
                _font = value
            End Set
        End Property

        Public ReadOnly Property Row As Row
            Get
                Return _row
            End Get
        End Property
        Private _row As Row

        Friend Property Image As Image

        Friend Sub SetRow(ByVal row As Row)
            _row = row
        End Sub

        ''' <summary>The text a renderer shows: Text, else the data unless it is drawn otherwise.</summary>
        Friend ReadOnly Property DisplayText As String
            Get
                If Text IsNot Nothing Then Return Text
                If Data Is Nothing OrElse TypeOf Data Is Color OrElse TypeOf Data Is Image OrElse TypeOf Data Is Boolean Then Return String.Empty
                Return Convert.ToString(Data, Globalization.CultureInfo.CurrentCulture)
            End Get
        End Property

    End Class

    ''' <summary>The cells of one row. It has a single Add (the entity list emits a call to it).</summary>
    Public Class CellCollection
        Implements IEnumerable(Of Cell)

        Private ReadOnly _owner As Row
        Private ReadOnly _cells As New List(Of Cell)

        Friend Sub New(ByVal owner As Row)
            _owner = owner
        End Sub

        Public Function Add(ByVal cell As Cell) As Integer
            cell.SetRow(_owner)
            _cells.Add(cell)
            _owner.OnChanged()
            Return _cells.Count - 1
        End Function

        Public ReadOnly Property Count As Integer
            Get
                Return _cells.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal index As Integer) As Cell
            Get
                Return _cells(index)
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator(Of Cell) Implements IEnumerable(Of Cell).GetEnumerator
            Return _cells.GetEnumerator()
        End Function

        Private Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
            Return GetEnumerator()
        End Function

    End Class

End Namespace
