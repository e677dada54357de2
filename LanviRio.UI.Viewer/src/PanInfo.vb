Imports LanviRio.Domain.Manifest
''' <summary>
''' Read-only pane showing the manifest's name, description and administrator; it raises
''' OpenDatabaseSettings for a listener to handle.
''' </summary>
Public Class PanInfo
	Inherits PanBase

#Region "New"

	Public Sub New(ByVal manifest As IManifest)
		InitializeComponent()

		AddHandler FormClosing, Sub(sender As Object, e As System.Windows.Forms.FormClosingEventArgs)
									' Cancels user-initiated closes unless ignoreCloseReason is
									' set; closes for any other CloseReason go through.
									If Not Me.ignoreCloseReason And e.CloseReason = CloseReason.UserClosing Then
										e.Cancel = True
									End If
								End Sub

		Me.Text = My.Resources.LangResource.Information

		Me._Manifest = manifest

		' Runs after _Manifest is assigned; with a Nothing manifest the boxes stay empty.
		LoadInformation()
	End Sub

#End Region

#Region "Properties"

	Private _Manifest As Domain.Manifest.IManifest

	Public ReadOnly Property Manifest As Domain.Manifest.IManifest
		Get
			Return Me._Manifest
		End Get
	End Property

#End Region

#Region "Load"

	Public Sub LoadInformation()
		If Me.Manifest IsNot Nothing Then
			Dim info As Domain.Manifest.IManifestInfo = Me.Manifest.Info

			Me.TxtName.Text = info.Name
			Me.TxtDescription.Text = info.Description
			Me.TxtAdministrator.Text = info.Administrator

			' The hint tooltips are added only when the database allows overwrite, matching the
			' check in TxtDoubleClick.
			If info.AllowDatabaseOverwrite Then
				Dim msg As String = My.Resources.LangResource.CtrlDoubleClickToEditThisData

				Me.CntToolTip.SetToolTip(Me.TxtName, msg)
				Me.CntToolTip.SetToolTip(Me.TxtDescription, msg)
				Me.CntToolTip.SetToolTip(Me.TxtAdministrator, msg)
			End If
		End If
	End Sub

#End Region

#Region "Evt-Methods"

	Private Sub TxtDoubleClick() Handles TxtAdministrator.DoubleClick, TxtDescription.DoubleClick, TxtName.DoubleClick
		' Ctrl must be held at the moment of the double-click; a plain double-click does nothing.
		If Me.Manifest IsNot Nothing AndAlso Me.Manifest.Info.AllowDatabaseOverwrite And My.Computer.Keyboard.CtrlKeyDown Then
			RaiseEvent OpenDatabaseSettings(Me, New System.EventArgs)
		End If
	End Sub

#End Region

#Region "Events"

	Public Event OpenDatabaseSettings(ByVal sender As Object, ByVal e As System.EventArgs)

#End Region

End Class
