Imports LanviRio.Domain.PrintEntityLabelsheet

Namespace ResultToEntityConverter

    ''' <summary>
    ''' Builds a PrintEntityLabelSheet and a new nested LabelSheet from twenty-six consecutive
    ''' ordinals starting at Offset. It resolves the sort field through the manifest and turns
    ''' paired integers into System.Drawing sizes and points.
    ''' </summary>
    Public Class PrintEntityLabelsheetResultToEntityConverter : Inherits ResultToEntityConverter.BaseResultToEntityConverter(Of Domain.PrintEntityLabelsheet.PrintEntityLabelSheet)
        Private _Manifest As Domain.Manifest.IManifest
        Public Property Manifest As Domain.Manifest.IManifest
            Get
                Return Me._Manifest
            End Get
            Set(value As Domain.Manifest.IManifest)
                Me._Manifest = value
            End Set
        End Property

        Public Sub New(ByVal manifest As Domain.Manifest.IManifest)
            Me.Manifest = manifest
        End Sub

        ''' <summary>
        ''' Added to every ordinal. With Offset 1, the label width is read from ordinal 19 and
        ''' Modified from 26.
        ''' </summary>
        Public Property Offset As Integer = 0

        Public Overrides Function ConvertToEntityBase(dr As Microsoft.Data.SqlClient.SqlDataReader) As Domain.PrintEntityLabelsheet.PrintEntityLabelSheet
            Dim obj As New Domain.PrintEntityLabelsheet.PrintEntityLabelSheet()
            obj.Id = MyBase.GetInteger(dr, 0 + Me.Offset)
            obj.Name = MyBase.GetString(dr, 1 + Me.Offset)
            obj.Description = MyBase.GetString(dr, 2 + Me.Offset)
            obj.IsPrinterConfigured = MyBase.GetBoolean(dr, 3 + Me.Offset)
            obj.PrinterName = MyBase.GetString(dr, 4 + Me.Offset)
            obj.PaperName = MyBase.GetString(dr, 5 + Me.Offset)
            ' The font is kept as its stored string in FontRaw; no font object is built here.
            obj.FontRaw = MyBase.GetString(dr, 6 + Me.Offset)
            obj.CopiesPerLabel = MyBase.GetInteger(dr, 7 + Me.Offset)
            obj.Text = MyBase.GetString(dr, 8 + Me.Offset)
            ' The alignment integers are passed to Enum.TryParse. When parsing fails, the property
            ' is not assigned and keeps the value the new object starts with, so a bad value does
            ' not stop the load.
            Dim textHorzConversion As System.Drawing.StringAlignment
            If System.Enum.TryParse(Of System.Drawing.StringAlignment)(MyBase.GetInteger(dr, 9 + Me.Offset), textHorzConversion) = True Then obj.TextHorizontalAlignment = textHorzConversion
            Dim textVertConversion As System.Drawing.StringAlignment
            If System.Enum.TryParse(Of System.Drawing.StringAlignment)(MyBase.GetInteger(dr, 10 + Me.Offset), textVertConversion) = True Then obj.TextVerticalAlignment = textVertConversion
            obj.TextSizeToFit = MyBase.GetBoolean(dr, 11 + Me.Offset)
            obj.SortOrder = MyBase.GetInteger(dr, 12 + Me.Offset)
            ' An unknown sort field ID throws NoNullAllowedException before the label sheet
            ' geometry is read.
            Dim fieldFound As Boolean = False
            Dim fieldId = MyBase.GetInteger(dr, 13 + Me.Offset)
            If Me.Manifest.EntityDefinition.FieldIdDict.ContainsKey(fieldId) Then
                obj.SortField = Me.Manifest.EntityDefinition.FieldIdDict(fieldId)
                fieldFound = True
            End If
            If fieldFound = False Then Throw New Data.NoNullAllowedException("Sort Field ID was not found in manifest")
            ' A fresh LabelSheet is created for every row, so two converted objects never share
            ' one.
            obj.LabelSheet = New LabelSheet()
            obj.LabelSheet.Name = MyBase.GetString(dr, 14 + Me.Offset)
            obj.LabelSheet.Category = MyBase.GetString(dr, 15 + Me.Offset)
            obj.LabelSheet.Rows = MyBase.GetInteger(dr, 16 + Me.Offset)
            obj.LabelSheet.Columns = MyBase.GetInteger(dr, 17 + Me.Offset)

            ' Size takes width then height, so ordinal 18 is the width and 19 the height. Values
            ' 300 and 150 give a 300 by 150 label.
            obj.LabelSheet.LabelSize = New System.Drawing.Size(MyBase.GetInteger(dr, 18 + Me.Offset), MyBase.GetInteger(dr, 19 + Me.Offset))
            obj.LabelSheet.LabelRowSpacing = MyBase.GetInteger(dr, 20 + Me.Offset)
            obj.LabelSheet.LabelColumnSpacing = MyBase.GetInteger(dr, 21 + Me.Offset)
            ' Point takes X then Y, so ordinal 22 is the horizontal and 23 the vertical position
            ' of the top-left origin.
            obj.LabelSheet.ZeroPointTopLeft = New System.Drawing.Point(MyBase.GetInteger(dr, 22 + Me.Offset), MyBase.GetInteger(dr, 23 + Me.Offset))
            obj.LabelSheet.Landscape = MyBase.GetBoolean(dr, 24 + Me.Offset)
            obj.Modified = MyBase.GetDate(dr, 25 + Me.Offset)

            ' Marked clean after all assignments, including those on the nested sheet.
            obj.MarkClean()

            Return obj
        End Function

        Public Overrides Function ConvertToEntityBase(dr As Microsoft.Data.SqlClient.SqlDataReader, ent As Domain.PrintEntityLabelsheet.PrintEntityLabelSheet) As Domain.PrintEntityLabelsheet.PrintEntityLabelSheet
            Throw New NotImplementedException()
        End Function
    End Class

End Namespace
