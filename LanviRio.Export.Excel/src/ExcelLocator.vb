Imports System.Runtime.InteropServices
Imports LanviRio.Common.Helpers
Imports LanviRio.Export.Excel.My.Resources

''' <summary>
''' Checks whether Excel can be started through COM, and shows a localized error message when it
''' cannot.
''' </summary>
Public Class ExcelLocator
    Implements LanviRio.Common.IAppLocator

    Public Function TryLocate() As Boolean Implements Common.IAppLocator.TryLocate
        Try
            ' Starting an instance by ProgID proves Excel is registered and can be launched.
            ' Any failure gives False, including an unknown ProgID, where GetTypeFromProgID
            ' returns Nothing and CreateInstance throws. Quitting, releasing the instance and
            ' forcing collection keep the test instance from staying alive.
            Dim oExcel As Microsoft.Office.Interop.Excel.Application = CType(Activator.CreateInstance(If(Type.GetType("Microsoft.Office.Interop.Excel.Application, Microsoft.Office.Interop"), Type.GetTypeFromProgID("Excel.Application"))), Microsoft.Office.Interop.Excel.Application)
            oExcel.Quit()
            If Marshal.IsComObject(oExcel) Then Marshal.ReleaseComObject(oExcel)
            GCHelper.CollectAndWaitForPendingFinalizers()
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    Public Sub MessageBoxShowNotFound() Implements Common.IAppLocator.MessageBoxShowNotFound
        MessageBox.Show(LangResource.MicrosoftExcelCouldNotBeFoundOnThisComputerInstallMicrosoftExcelAndTryAgain, LangResource.Message, MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Sub
End Class
