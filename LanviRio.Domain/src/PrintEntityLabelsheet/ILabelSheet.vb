Imports LanviRio.Domain.Dirty

Namespace PrintEntityLabelsheet
	''' <summary>
	''' Label sheet layout with dirty tracking: a grid of Rows by Columns labels of LabelSize with
	''' spacing between them, an origin point and an orientation flag.
	''' </summary>
	Public Interface ILabelSheet
		Inherits IDirtyBase

		Property Name As String
		Property Category As String

		Property Rows As Integer
		Property Columns As Integer
		Property LabelSize As Size
		Property LabelRowSpacing As Integer
		Property LabelColumnSpacing As Integer
		Property ZeroPointTopLeft As Point
		Property Landscape As Boolean

		Function LabelsPerSheet() As Integer
	End Interface
End Namespace
