Namespace Migration

  ''' <summary>
  ''' Plans the full chain of single-version steps before running any of them, then runs the steps
  ''' in order against the manifest base it was given.
  ''' </summary>
  Public Class MigrationController
    Implements Domain.Migration.IMigrationController

    ''' <summary>
    ''' Set once by the constructor and only read afterwards; every step receives this same
    ''' instance.
    ''' </summary>
    Private _ManifestBase As Domain.Manifest.IManifestBase

    Public Sub New(manifestBase As Domain.Manifest.IManifestBase)
      Me._ManifestBase = manifestBase
    End Sub

    Public ReadOnly Property ManifestBase As Domain.Manifest.IManifestBase Implements Domain.Migration.IMigrationController.ManifestBase
      Get
        Return Me._ManifestBase
      End Get
    End Property

    Public Sub Migrate(validationResult As Common.ValidationResult) Implements Domain.Migration.IMigrationController.Migrate

      validationResult.Rules.Add(New Common.ValidationRuleSucces(My.Resources.LangResource.SQLite, My.Resources.LangResource.MigrationControllerStarted))

      Dim migrations As New List(Of Domain.Migration.IMigrationProvider)
      Dim invalid As Boolean

      ' The bounds are evaluated once. A stored version of 3 with 6 required gives i = 3, 4, 5,
      ' which queues the steps to 04, 05 and 06. If the stored version already equals or exceeds
      ' the required one, the loop never runs and success is still reported.
      For i As Integer = Me.ManifestBase.SchemeVersion To Me.ManifestBase.SchemeVersionRequiredByApp - 1
        Dim fromVersionNumber As Integer = i
        Dim toVersionNumber As Integer = fromVersionNumber + 1
        Select Case fromVersionNumber
          Case 1
            migrations.Add(New MigrationToVersion02())
          Case 2
            migrations.Add(New MigrationToVersion03())
          Case 3
            migrations.Add(New MigrationToVersion04())
          Case 4
            migrations.Add(New MigrationToVersion05())
          Case 5
            migrations.Add(New MigrationToVersion06())
          Case 6
            migrations.Add(New MigrationToVersion07())
          Case 7
            migrations.Add(New MigrationToVersion08())
          Case 8
            migrations.Add(New MigrationToVersion09())
          Case 9
            migrations.Add(New MigrationToVersion10())
          Case 10
            migrations.Add(New MigrationToVersion11())
          Case Else
            ' A version with no step, such as 0 or 11, records a failure and ends planning.
            ' Because invalid is then True, none of the steps already queued runs.
            validationResult.Rules.Add(New Common.ValidationRuleFailed(My.Resources.LangResource.SQLite, String.Format(My.Resources.LangResource.NoDatabaseMigrationAvailableToGetFromVersion0To1, fromVersionNumber, toVersionNumber)))
            invalid = True
            Exit For
        End Select
      Next

      If invalid = False Then
        Try
          ' Each step commits its own transaction, so when a later step throws, the earlier steps
          ' stay applied. The exception ends the loop and is recorded with the failure rule below.
          For Each migration As Domain.Migration.IMigrationProvider In migrations
            migration.Migrate(Me.ManifestBase, validationResult)
          Next
          validationResult.Rules.Add(New Common.ValidationRuleSucces(My.Resources.LangResource.SQLite, My.Resources.LangResource.MigrationControllerFinishedSuccesfully))
        Catch ex As Exception
          validationResult.Rules.Add(New Common.ValidationRuleFailed(My.Resources.LangResource.SQLite, My.Resources.LangResource.MigrationFailed, ex))
        End Try
      End If

      ' Runs on every path: after success, after failure, or when migration never started.
      Common.Helpers.GCHelper.CollectAndWaitForPendingFinalizers()

    End Sub

  End Class

End Namespace
