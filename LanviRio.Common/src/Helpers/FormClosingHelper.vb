Imports System.ComponentModel

Namespace Helpers

    ''' <summary>
    ''' Prompts to save unsaved changes when a form closes. The owner wires OnClosing to the form's
    ''' FormClosing event and handles SaveChanges to do the save. A SaveChanges handler that cannot
    ''' finish sets CancelAssertedFromSaveChanges, which keeps the form open. Nothing here clears
    ''' that flag, so it stays set for later closings.
    ''' </summary>
    Public Class FormClosingHelper

        Public Event SaveChanges(sender As Object, e As EventArgs)

        Public Sub New(ByVal form As Form)
            _Form = form
        End Sub

        Private _Form As Form
        Public ReadOnly Property Form As Form
            Get
                Return _Form
            End Get
        End Property

        Private _AllowCancel As Boolean = True
        Public Property AllowCancel As Boolean
            Get
                Return _AllowCancel
            End Get
            Set(value As Boolean)
                _AllowCancel = value
            End Set
        End Property

        Private _CancelAssertedFromSaveChanges As Boolean = False
        'assert by the called source (like DataAccess) that cancel was being performed
        Public Property CancelAssertedFromSaveChanges As Boolean
            Get
                Return _CancelAssertedFromSaveChanges
            End Get
            Set(value As Boolean)
                _CancelAssertedFromSaveChanges = value
            End Set
        End Property

        Public Sub OnClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs)
            Form.Activate()
            'Dirty data 
            Dim msgResult As System.Windows.Forms.DialogResult = Helpers.MessageBoxHelper.ShowMessageboxDirtyData(e.CloseReason = CloseReason.UserClosing And AllowCancel)
            Select Case msgResult
                Case DialogResult.Yes
                    RaiseEvent SaveChanges(Me, New EventArgs())
                    ' RaiseEvent runs the handlers synchronously, so the flag read here already
                    ' holds what they set. A No answer falls through and the close goes ahead
                    ' without saving.
                    If CancelAssertedFromSaveChanges Then
                        e.Cancel = True
                    End If
                Case DialogResult.Cancel
                    e.Cancel = True
            End Select

        End Sub

    End Class

End Namespace
