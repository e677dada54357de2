Imports System.Runtime.InteropServices
Imports LanviRio.Common.Helpers
Imports LanviRio.Export.Word.My.Resources

''' <summary>
''' Checks whether Word can be started, as ExcelLocator does for Excel, and shows a localized error
''' message when it cannot.
''' </summary>
Public Class WordLocator
    Implements LanviRio.Common.IAppLocator

    Public Function TryLocate() As Boolean Implements Common.IAppLocator.TryLocate
        Try
            ' The Word automation library found by its type name (the stand-in), else Word found
            ' by its ProgID; any failure gives False.
            Dim oWord As Microsoft.Office.Interop.Word.Application = CType(Activator.CreateInstance(If(Type.GetType("Microsoft.Office.Interop.Word.Application, Microsoft.Office.Interop"), Type.GetTypeFromProgID("Word.Application"))), Microsoft.Office.Interop.Word.Application)
            oWord.Quit()
            If Marshal.IsComObject(oWord) Then Marshal.ReleaseComObject(oWord)
            GCHelper.CollectAndWaitForPendingFinalizers()
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    Public Sub MessageBoxShowNotFound() Implements Common.IAppLocator.MessageBoxShowNotFound
        MessageBox.Show(LangResource.CouldNotFindMicrosoftWordOnThisComputerMakeSureWordDesktopApplicationIsInstalled, LangResource.Message, MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Sub
End Class
