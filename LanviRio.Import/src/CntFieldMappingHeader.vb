Imports LanviRio.Common.Helpers
Public Class CntFieldMappingHeader

    Public Sub New()
        InitializeComponent()

        ' Fonts are rescaled only after InitializeComponent, because that call creates the labels
        ' and applies their resource settings.
        LblDatasetField.Font = FontSizePercentageHelper.AdjustFont(LblDatasetField.Font)
        LblDatabaseField.Font = FontSizePercentageHelper.AdjustFont(LblDatabaseField.Font)
        LblDataValidationResult.Font = FontSizePercentageHelper.AdjustFont(LblDataValidationResult.Font)
    End Sub

End Class
