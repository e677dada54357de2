Namespace Extern

    ''' <summary>
    ''' Starts an outside program, document, folder or web address. With a file name the argument
    ''' is handed to it; without one the argument itself (a path) is opened by the shell. When asked
    ''' to, the user confirms first: Yes starts, No skips, Cancel lets a caller stop a whole run.
    ''' Where the shell start fails (Mono without a shell association), a single path or address is
    ''' handed to xdg-open.
    ''' </summary>
    Public Class ProcessStartHelper

        Private ReadOnly AskConfirm As Boolean
        Private ReadOnly Filename As String
        Private ReadOnly Argument As String

        Public Sub New(askConfirm As Boolean, filename As String, argument As String)
            Me.AskConfirm = askConfirm
            Me.Filename = filename
            Me.Argument = argument
        End Sub

        ''' <summary>
        ''' Returns the user's answer when confirmation was asked and not given, else OK once the
        ''' process is started. Start failures are thrown to the caller.
        ''' </summary>
        Public Function Start() As DialogResult
            If AskConfirm Then
                Dim target As String = String.Join(" ", {Filename, Argument}.Where(Function(s) Not String.IsNullOrEmpty(s)))
                Dim res As DialogResult = MessageBox.Show(String.Format(My.Resources.LangResource.DoYouWantToLaunch0, target), My.Resources.LangResource.Message, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)
                If res <> DialogResult.Yes Then Return res
            End If

            Dim psi As ProcessStartInfo
            If String.IsNullOrEmpty(Filename) Then
                psi = New ProcessStartInfo(Argument)
            Else
                psi = New ProcessStartInfo(Filename, If(Argument, String.Empty))
            End If
            psi.UseShellExecute = True
            Try
                Process.Start(psi)
            Catch ex As Exception When Environment.OSVersion.Platform = PlatformID.Unix AndAlso (String.IsNullOrEmpty(Filename) OrElse String.IsNullOrEmpty(Argument))
                Dim openTarget As String = If(String.IsNullOrEmpty(Filename), Argument, Filename)
                Try
                    Process.Start(New ProcessStartInfo("xdg-open", """" & openTarget & """") With {.UseShellExecute = False})
                Catch
                    Throw ex
                End Try
            End Try
            Return DialogResult.OK
        End Function

    End Class

End Namespace
