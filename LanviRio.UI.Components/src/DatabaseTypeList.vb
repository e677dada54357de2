Imports System.Linq
Imports LanviRio.Domain
Imports LanviRio.DAL
Imports LanviRio.UI.Components.My.Resources
Imports XPTable.Events
Imports XPTable.Models
Imports LanviRio.Common.Helpers

''' <summary>
''' Each row's Tag holds an IDatabaseConnectionType, and choosing a row sets SelectedDatabaseType
''' and fills the description box next to the list.
''' </summary>
Public Class DatabaseTypeList
    ''' <summary>
    ''' Fonts are scaled first so the header and row heights follow the adjusted fonts. Row height
    ''' is 1.5 times the font height, so a 20-pixel font gives 30-pixel rows instead of the
    ''' designer's 32.
    ''' </summary>
    Sub New()
        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        Me.LstDatabases.HeaderFont = FontSizePercentageHelper.AdjustFont(Me.LstDatabases.HeaderFont)
        Me.LstDatabases.Font = FontSizePercentageHelper.AdjustFont(Me.LstDatabases.Font)
        Me.LstDatabases.ColumnModel.HeaderHeight = Me.LstDatabases.HeaderFont.Height
        Me.LstDatabases.TableModel.RowHeight = CInt(Me.LstDatabases.Font.Height * 1.5)
    End Sub

    ''' <summary>
    ''' Stays Nothing until a row is selected, and keeps its last value if the selection becomes
    ''' empty.
    ''' </summary>
    Private _SelectedDatabaseType As IDatabaseConnectionType

    Public ReadOnly Property SelectedDatabaseType As IDatabaseConnectionType
        Get
            Return _SelectedDatabaseType
        End Get
    End Property

#Region "Loaders"
    ''' <summary>
    ''' Clears and rebuilds the rows on every call. Only the ".dbx1" and ".dbx2" extensions produce
    ''' rows, so the row order follows the order Factory returns them in.
    ''' </summary>
    Public Sub LoadDatabaseTypes()
        Dim lDatabaseTypes = Factory.GetDataConnectionFileExtensions()
        Me.CntTableModel.Rows.Clear()

        For Each DatabaseTypeItem In lDatabaseTypes
            If DatabaseTypeItem.Extension = ".dbx1" Then
                Dim row As New Row()
                row.Cells.Add(New Cell(String.Empty, My.Resources.BitmapResource.computer))
                row.Cells.Add(New Cell(LangResource.LocalDatabaseSingleUser))
                ' The selection handler casts this Tag back to IDatabaseConnectionType.
                row.Tag = DatabaseTypeItem
                Me.CntTableModel.Rows.Add(row)
            End If

            If DatabaseTypeItem.Extension = ".dbx2" Then
                Dim row As New Row()
                row.Cells.Add(New Cell(String.Empty, My.Resources.BitmapResource.server_network))
                row.Cells.Add(New Cell(LangResource.CentralDatabaseMultiUser))
                row.Tag = DatabaseTypeItem
                Me.CntTableModel.Rows.Add(row)
            End If
        Next

        ' The name column takes the list's current width minus the image column and 20 pixels; a
        ' 478-pixel list gives 478 - 32 - 20 = 426.
        Me.ClnName.Width = Me.LstDatabases.Width - Me.ClnImage.Width - 20
        ' Preselects the first row so a type is chosen by default.
        Me.CntTableModel.Selections.AddCell(0, 0)
    End Sub
#End Region

#Region "Event-Handlers"
    Private Sub DatabaseTypeSelectionChanged(ByVal sender As Object, ByVal e As EventArgs) Handles LstDatabases.SelectionChanged
        If Me.LstDatabases.SelectedItems.Count > 0 Then
            ' Only LoadDatabaseTypes creates rows, and every row it creates has this Tag, so the
            ' cast holds.
            _SelectedDatabaseType = DirectCast(Me.LstDatabases.SelectedItems(0).Tag, IDatabaseConnectionType)

            If _SelectedDatabaseType.Extension = ".dbx1" Then
                Me.TxtSeletedDatabaseDesc.Text = LangResource.CreateALocalDatabaseStoredOnThisComputerTheDatabaseIsASingleFileThatCanBeMovedToOtherComputersViaRemovableDevicesThisDatabaseTypeIsUsedInASingleUserEnvironmentTheDatabaseTechnologyUsedIsSQLite
            End If

            If _SelectedDatabaseType.Extension = ".dbx2" Then
                Me.TxtSeletedDatabaseDesc.Text = LangResource.CreateACentralizedDatabaseOnANetworkBasedMicrosoftSQLServerTheDatabaseIsStoredOnTheNetworkServerTheMicrosoftSQLServerMustAlreadyBeRunningAndNetworkAccessableThisDatabaseTypeIsUsedInAMultiUserEnvironmentWhereMultipleComputersCanAccessTheDatabase
            End If
        End If
    End Sub
#End Region

#Region "Double Click Handling"
    Public Event DatabaseTypeDoubleClick(sender As Object, e As EventArgs)

    ''' <summary>
    ''' Runs the selection handler first so SelectedDatabaseType matches the clicked row before the
    ''' event is raised.
    ''' </summary>
    Private Sub LstDatabases_DoubleClick(sender As Object, e As EventArgs) Handles LstDatabases.DoubleClick
        Me.DatabaseTypeSelectionChanged(sender, e)

        If Not Me.SelectedDatabaseType Is Nothing Then
            If Me.LstDatabases.SelectedItems.Count > 0 Then
                RaiseEvent DatabaseTypeDoubleClick(Me, New System.EventArgs)
            End If
        End If
    End Sub
#End Region

End Class
