Namespace ExportWordFieldMerge
    Partial Public Class ExportWordFieldMerge

        ''' <summary>
        ''' File type each merged document is saved as; the value is what SaveAsType stores and the
        ''' index of the designer's output format list.
        ''' </summary>
        Public Enum SaveAsTypeEnum
            Docx = 0
            Pdf = 1
        End Enum

    End Class
End Namespace
