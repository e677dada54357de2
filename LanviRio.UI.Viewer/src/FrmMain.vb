Imports LanviRio.Common.Attributes
Imports LanviRio.Common.Data
Imports LanviRio.Common.XMLSettings
Imports LanviRio.Domain
Imports LanviRio.UI.Clipboard
Imports LanviRio.Printing
Imports LanviRio.UI.Components
Imports LanviRio.UI.Components.AutoUpdate
Imports LanviRio.UI.Constants
Imports LanviRio.UI.EntityTable
Imports LanviRio.UI.EntityTable.Actions
Imports LanviRio.UI.SummaryTab
Imports LanviRio.UI.Viewer.Controls
Imports LanviRio.Common
Imports LanviRio.Common.Tools
Imports LanviRio.Common.Tools.Updater
Imports LanviRio.Common.Language
Imports LanviRio.Export
Imports LanviRio.UI.Viewer.Settings
Imports LanviRio.UI.EntityTable.ReportBuilder
Imports LanviRio.Loader.Manifest
Imports LanviRio.UI.Viewer.Panels
Imports LanviRio.UI.Templates
Imports LanviRio.UI.Components.Wizards
Imports LanviRio.UI.Layout
Imports LanviRio.UI.ErrorHandling
Imports LanviRio.Import
Imports LanviRio.Common.Tools.BuildConfig
Imports LanviRio.Loader.EntityForm
Imports LanviRio.Loader.EntityAction
Imports LanviRio.Loader
Imports LanviRio.DAL
Imports System.Threading.Thread

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class FrmMain
    Inherits System.Windows.Forms.Form

#Region "UI"
    ''' <summary>
    ''' Serves as the designer's container of non-visual components. It stays Nothing unless
    ''' something creates it, which is why Dispose checks it before disposing.
    ''' </summary>
    Private components As System.ComponentModel.IContainer
    Friend WithEvents MnuMainFilterPrint As ToolStripMenuItem
    Friend WithEvents MnuMainFilterClipboard As ToolStripMenuItem
    Friend WithEvents MnuMainSelectionSep1 As ToolStripSeparator
    Friend WithEvents MnuMainSelectionPrint As ToolStripMenuItem
    Friend WithEvents MnuMainSelectionClipboard As ToolStripMenuItem
    Friend WithEvents MnuMainSelectionAction As ToolStripMenuItem
    Friend WithEvents MnuMainSelectionOpenProperties As ToolStripMenuItem
    Friend WithEvents MnuMainSelectionSep2 As ToolStripSeparator
    Friend WithEvents MnuMainFilterSep3 As ToolStripSeparator
    Friend WithEvents MnuMainFilterStartupFilters As ToolStripMenuItem
    Friend WithEvents MnuMainSelectionSep3 As ToolStripSeparator
    Friend WithEvents MnuMainSelectionDelete As ToolStripMenuItem
#End Region

#Region "Properties"
#Region "Controllers"
#End Region

#Region "Docking"
#End Region

#Region "Actions"
    ''' <summary>
    ''' The context menus are plain Private fields rather than WithEvents, so no Handles clause
    ''' can target them. Any event wiring must use AddHandler, and replacing a menu needs
    ''' RemoveHandler on the old instance to keep it from still raising into this form.
    ''' </summary>
    Private actionsContextMenu As EntityActionContextMenu
#End Region

#Region "Printing"
    Private printContextMenu As PrintingContextMenu
#End Region


#Region "Exporting"
    Private exportContextMenu As ExportContextMenu
#End Region


#Region "Clipboard"
    Private clipboardContextMenu As ClipboardContextMenu
#End Region

    Private actionContextMenu As EntityActionContextMenu

#End Region

#Region "Fields"
    ''' <summary>
    ''' A ReadOnly Boolean can be assigned only in a field initializer or a constructor of this
    ''' class. It is False until then and cannot change once construction ends, so any method
    ''' reading it sees the final value.
    ''' </summary>
    Private ReadOnly constructorDone As Boolean
    ''' <summary>
    ''' Like the other Boolean fields here, it is False until something assigns it.
    ''' </summary>
    Private forceFirstStart As Boolean
    ''' <summary>
    ''' This is kind of ugly, getting access to the currently pressed keys via Shift.
    ''' </summary>
    ''' <remarks></remarks>
    Private prevKeysPressed As KeyPressInfo
    ''' <summary>
    ''' It defaults to False, so nothing depending on it happens unless code sets it explicitly.
    ''' </summary>
    Private createDesktopShortcutOnNewDatabase As Boolean
#End Region

    ''' <summary>
    ''' DebuggerNonUserCode makes the debugger step over this method and treat it as non-user
    ''' code.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally makes MyBase.Dispose run even if disposing the container throws. The
        ' form's handle and child controls are still released by the base class in that case.
        Try
            ' disposing is True for an explicit Dispose call and False when the finalizer
            ' calls in. Managed objects such as the container are touched only in the first
            ' case. The Nothing check covers a form whose designer created no components.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Passing disposing through unchanged lets Form make the same
            ' explicit-or-finalizer distinction for its own resources.
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
