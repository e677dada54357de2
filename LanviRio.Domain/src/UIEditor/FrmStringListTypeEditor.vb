Imports LanviRio.Common
Imports LanviRio.Common.Helpers
Imports System.Collections.ObjectModel

Namespace UIEditor
''' <summary>
''' Modal form that edits a string collection owned by the caller, one entry per line, and rebuilds
''' that collection in place on every text change.
''' </summary>
Public Class FrmStringListTypeEditor
	Private ReadOnly initializeDone As Boolean

	Public Sub New(list As ObservableCollection(Of String))
		MyBase.New
		Font = FontSizePercentageHelper.AdjustFont(Font)

		InitializeComponent()

		Me._List = list
		Loadlist()

		' Set last because Loadlist's Clear raises TextChanged on an empty box; without this guard
		' that handler would empty the list before its lines were copied in.
		initializeDone = True
	End Sub

	Private ReadOnly FormHelp As New FormHelpHelper(Me, FormHelpHelper.ApplicationId.Configuration)

	Private _List As ObservableCollection(Of String)

	Public ReadOnly Property List As ObservableCollection(Of String)
		Get
			Return Me._List
		End Get
	End Property

	Private Sub Loadlist()
		Me.TxtList.Clear()
		Me.TxtList.Lines = Me.List.ToArray
	End Sub

	Private Sub TxtList_TextChanged(sender As Object, e As EventArgs) Handles TxtList.TextChanged
		If Not Me.initializeDone Then
			Return
		End If

		' Rebuilds the list from scratch: empty lines are skipped, others trimmed, and lines over
		' 255 characters first go through Limit(255); for example "  a  " becomes "a".
		Me.List.Clear()
		For Each line As String In Me.TxtList.Lines
			If line.Trim <> String.Empty Then
				If line.Length > 255 Then
					Me.List.Add(line.Limit(255).Trim)
				Else
					Me.List.Add(line.Trim)
				End If
			End If
		Next
	End Sub

	Private Sub BtnOk_Click(sender As Object, e As EventArgs) Handles BtnOk.Click
		Me.Close()
	End Sub
End Class
End Namespace
