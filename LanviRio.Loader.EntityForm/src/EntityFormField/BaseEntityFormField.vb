Option Strict On
Imports LanviRio.Domain.Manifest

Namespace EntityFormField
  ''' <summary>
  ''' Common base of every field editor: it keeps the manifest, raises a ValueChanged event typed to
  ''' the field's value, and builds caption labels. Subclasses route their control's own change
  ''' event to OnValueChanged, skipping it while SuspressChangedEvents is True. They set that flag
  ''' around each write in SetEntityFieldValue, so loading a value is not reported as an edit.
  ''' </summary>
  Public MustInherit Class BaseEntityFormField(Of T)
    Implements IEntityFormField

    ''' <summary>
    ''' Must be set back to False after each programmatic write, otherwise user edits stop being
    ''' reported.
    ''' </summary>
    Protected SuspressChangedEvents As Boolean

    Public Event ValueChanged(value As T)

    Private _Manifest As IManifest

    Public MustOverride ReadOnly Property EditControl As Windows.Forms.Control Implements IEntityFormField.EditControl

    Public MustOverride Function GetEntityFieldValue() As T

    Public MustOverride Sub SetEntityFieldValue(value As T)

    Public Sub New(manifest As IManifest)
      _Manifest = manifest
    End Sub

    Public ReadOnly Property Manifest As IManifest
      Get
        Return _Manifest
      End Get
    End Property

    Protected Sub OnValueChanged(value As T)
      RaiseEvent ValueChanged(value)
    End Sub

    Protected Function GetNewFieldLabel(name As String) As Windows.Forms.Label
      Return New Windows.Forms.Label With {
          .AutoSize = True,
          .Dock = System.Windows.Forms.DockStyle.Fill,
          .Margin = New System.Windows.Forms.Padding(0, 6, 0, 6),
          .Padding = New System.Windows.Forms.Padding(0, 2, 0, 0),
          .Text = name
        }
    End Function

#Region "IDisposable Support"
    Private disposedValue As Boolean ' To detect redundant calls

    ' IDisposable
    Protected Overridable Sub Dispose(disposing As Boolean)
      ' Only the flag is recorded; the labels and editors that subclasses create are held by the
      ' table's Controls collection.
      If Not Me.disposedValue Then
      End If
      Me.disposedValue = True
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
      Dispose(True)
    End Sub
#End Region

  End Class
End Namespace
