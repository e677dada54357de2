Imports System.ComponentModel
Imports System.Drawing.Printing
Imports System.Reflection
Imports System.Windows.Forms
Imports LanviRio.UI.Components

''' <summary>
''' Prints multiple PrintDocuments consecutively
''' (LanviRio added <see cref="ShowPrintDialog"/>, <see cref="PrinterName"/>, and <see cref="PaperSize"/>)
''' </summary>
Public Class MultiPrintDocument

    Inherits PrintDocument

#Region "fields"

    ''' <summary>
    ''' The inner print jobs in the order they are printed, the index of the job currently
    ''' supplying pages, and the begin-print arguments kept so that every inner job is begun and
    ''' ended with the same arguments as the outer job.
    ''' </summary>
    Private ReadOnly _documents As PrintDocument()
    Private _docIndex As Integer
    Private _args As PrintEventArgs

#End Region 'fields

#Region "constructors"

    Public Sub New(ByVal document1 As PrintDocument, ByVal document2 As PrintDocument)
        _documents = {document1, document2}
    End Sub

    ''' <summary>
    ''' An empty array is allowed; OnBeginPrint then cancels the whole job.
    ''' </summary>
    Public Sub New(ByVal documents As PrintDocument())
        _documents = documents
    End Sub

#End Region 'constructors

#Region "events"

#End Region 'events

#Region "properties"

    ' Cannot use 'Me.ShowDialog' directly
    Private WithEvents PrintDialog As New PrintDialog

    ''' <summary>
    ''' PrinterName and PaperSize are applied only when ShowPrintDialog is called with False.
    ''' </summary>
    Public Property PrinterName As String

    Public Property PaperSize As PaperSize

#End Region 'properties

#Region "methods"

    ''' <summary>
    ''' With a dialog, the settings the user picks are copied to every inner document before
    ''' printing. The result is Cancel if the dialog is dismissed or TryPrint fails. Without a
    ''' dialog, the stored printer and paper are applied and the result is OK only when TryPrint
    ''' succeeds; otherwise it stays DialogResult.None, the default value.
    ''' </summary>
    Public Function ShowPrintDialog(showDialog As Boolean) As DialogResult
        If showDialog Then
            PrintDialog.Document = Me
            PrintDialog.PrinterSettings = Me.PrinterSettings
            PrintDialog.AllowSomePages = False
            PrintDialog.UseEXDialog = False
            ShowPrintDialog = PrintDialog.ShowDialog
            If ShowPrintDialog = DialogResult.OK Then
                Me.PrinterSettings = PrintDialog.PrinterSettings
                For Each doc As PrintDocument In _documents
                    doc.PrinterSettings = PrintDialog.PrinterSettings
                    ' A summary document sets its own PrinterName when it begins: the chosen printer.
                    If TypeOf doc Is SummaryPrintDocument Then DirectCast(doc, SummaryPrintDocument).PrinterName = PrintDialog.PrinterSettings.PrinterName
                Next
                ' A dialog that was confirmed but whose print attempt fails is reported as
                ' Cancel.
                If Not Global.LanviRio.UI.Components.Printing.TryPrint(Me) Then
                    ShowPrintDialog = DialogResult.Cancel
                End If
            End If
        Else
            Me.PrinterSettings.PrinterName = PrinterName
            Me.DefaultPageSettings.PaperSize = PaperSize
            For Each doc As PrintDocument In _documents
                doc.PrinterSettings.PrinterName = PrinterName
                doc.DefaultPageSettings.PaperSize = PaperSize
            Next
            If Global.LanviRio.UI.Components.Printing.TryPrint(Me) Then
                ShowPrintDialog = DialogResult.OK
            End If
        End If
    End Function

#End Region 'methods

    ''' <summary>
    ''' The index is reset here so the same instance can be printed again. The first inner
    ''' document is begun with the outer arguments, so a cancel it sets is seen by the outer
    ''' job.
    ''' </summary>
    Protected Overrides Sub OnBeginPrint(e As PrintEventArgs)
        MyBase.OnBeginPrint(e)
        If _documents.Length = 0 Then e.Cancel = True
        If e.Cancel Then Exit Sub
        ' Kept for the later inner OnEndPrint and OnBeginPrint calls, which run from
        ' OnPrintPage where only page arguments are available.
        _args = e
        _docIndex = 0
        CallMethod(_documents(_docIndex), "OnBeginPrint", e)
    End Sub

    ''' <summary>
    ''' The inner document draws the page first. When it reports no more pages, it is ended and
    ''' the next one is begun, and HasMorePages is forced to True so the framework asks for
    ''' another page. Example: with documents of 2 and 1 pages there are three calls. Call two
    ''' ends document 0, the index becomes 1 and HasMorePages is True. Call three draws document
    ''' 1 and ends it. The index then becomes 2, which equals Length, so HasMorePages stays
    ''' False and the outer job ends.
    ''' </summary>
    Protected Overrides Sub OnPrintPage(e As PrintPageEventArgs)
        CallMethod(_documents(_docIndex), "OnPrintPage", e)
        MyBase.OnPrintPage(e)
        If Not e.Cancel AndAlso Not e.HasMorePages Then
            ' End the current job
            CallMethod(_documents(_docIndex), "OnEndPrint", _args)
            ' A cancel set by an inner OnEndPrint stops the chain, and the remaining documents
            ' are not printed.
            If Not _args.Cancel Then
                ' Start the next job
                _docIndex += 1
                Do While _docIndex < _documents.Length
                    CallMethod(_documents(_docIndex), "OnBeginPrint", _args)
                    If Not _args.Cancel Then
                        e.HasMorePages = True
                        Exit Do
                    End If
                    ' A document that cancels its own begin-print is skipped.
                    _args.Cancel = False
                    _docIndex += 1
                Loop
            End If
        End If
    End Sub

    ''' <summary>
    ''' The On* methods are protected, so they are invoked on another instance through
    ''' reflection. Because the virtual method is invoked, the inner document's overrides and
    ''' its event handlers run as in a normal print.
    ''' </summary>
    Private Shared Sub CallMethod(document As PrintDocument, methodName As String, args As Object)
        GetType(PrintDocument).InvokeMember(methodName, BindingFlags.NonPublic Or BindingFlags.Instance Or BindingFlags.InvokeMethod, Nothing, document, New Object() {args})
    End Sub

End Class
