Imports LanviRio.UI.Components

Partial Class FrmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Each field here is Friend WithEvents, so code in the same assembly can reach it, and any
    ''' handler bound with a Handles clause follows the field: assigning a different item moves
    ''' those handlers onto the new object, and while the field is Nothing they never fire.
    ''' </summary>
    Friend WithEvents MnuMainFileBackupsView As ToolStripMenuItem
    ''' <summary>
    ''' Separators have no command of their own, but as fields they can be shown, hidden or moved
    ''' from code along with the items they divide.
    ''' </summary>
    Friend WithEvents MnuMainFileSep4 As ToolStripSeparator
    Friend WithEvents MnuMainFileBackupsSep1 As ToolStripSeparator
    Friend WithEvents MnuMainDebugEx As ToolStripMenuItem
    Friend WithEvents MnuMainDebugErrReport As ToolStripMenuItem
    ''' <summary>
    ''' Unlike the other menu entries, this field is typed RecenlyOpenedToolStripMenuItem rather
    ''' than ToolStripMenuItem, so whatever is assigned to it must be that type or derive from it.
    ''' </summary>
    Friend WithEvents MnuMainFileRecentlyOpened As RecenlyOpenedToolStripMenuItem
    Friend WithEvents MnuMainFileSep5 As ToolStripSeparator
    Friend WithEvents MnuMainHelpDonate As ToolStripMenuItem
    Friend WithEvents MnuMainHelpSep6 As ToolStripSeparator
    Friend WithEvents MnuMainDebugForceFirstStart As ToolStripMenuItem
    Friend WithEvents MnuMainDebugSep2 As ToolStripSeparator
    Friend WithEvents MnuMainDebugShowCommandlineParams As ToolStripMenuItem
    Friend WithEvents MnuMainDebugSep3 As ToolStripSeparator
    Friend WithEvents MnuMainDebugForceUpdated As ToolStripMenuItem
    Friend WithEvents MnuMainDebugSep4 As ToolStripSeparator
    Friend WithEvents MnuMainDebugForceResetLicense As ToolStripMenuItem
    Friend WithEvents MnuMainHelpSendFeedback As ToolStripMenuItem
    Friend WithEvents MnuMainDebugSep5 As ToolStripSeparator
    Friend WithEvents MnuMainShowAutoUpdateForm As ToolStripMenuItem
    Friend WithEvents MnuMainShowMigrationForm As ToolStripMenuItem
    Friend WithEvents MnuMainDebugShowPid As ToolStripMenuItem
    ''' <summary>
    ''' This is the only field in the list typed ToolStripPanel; every other field is a menu item or
    ''' a separator.
    ''' </summary>
    Friend WithEvents TlcMain As ToolStripPanel
    Friend WithEvents MnuMainDatabase As ToolStripMenuItem
    Friend WithEvents MnuMainDatabaseNewEntity As ToolStripMenuItem
    Friend WithEvents MnuMainDatabaseImportEntities As ToolStripMenuItem
    Friend WithEvents MnuMainDatabaseSep1 As ToolStripSeparator
    Friend WithEvents MnuMainDatabaseManageTags As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As ToolStripSeparator
    Friend WithEvents MnuMainDatabaseSearch As ToolStripMenuItem
    Friend WithEvents MnuMainDatabaseQuickSearch As ToolStripMenuItem
    Friend WithEvents MnuMainFilter As ToolStripMenuItem
    Friend WithEvents MnuMainSelection As ToolStripMenuItem
    Friend WithEvents MnuMainSelectionSelectAll As ToolStripMenuItem
    Friend WithEvents MnuMainSelectionReverseSelection As ToolStripMenuItem
    Friend WithEvents MnuMainSelectionExport As ToolStripMenuItem
    Friend WithEvents MnuMainFilterRefresh As ToolStripMenuItem
    Friend WithEvents MnuMainFilterSep1 As ToolStripSeparator
    Friend WithEvents MnuMainFilterColumns As ToolStripMenuItem
    Friend WithEvents MnuMainFilterExport As ToolStripMenuItem
    Friend WithEvents MnuMainFilterOpenProperties As ToolStripMenuItem
    Friend WithEvents MnuMainFilterSep2 As ToolStripSeparator
End Class
