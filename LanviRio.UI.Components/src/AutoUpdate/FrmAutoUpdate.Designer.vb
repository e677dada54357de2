Namespace AutoUpdate
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmAutoUpdate
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        components = New ComponentModel.Container()
        Dim resources As ComponentModel.ComponentResourceManager = New ComponentModel.ComponentResourceManager(GetType(FrmAutoUpdate))
        Me.GbxMessage = New GroupBox()
        Me.TlpInfo = New TableLayoutPanel()
        Me.LblStaticMessage = New Label()
        Me.LblUpdatedVersion = New Label()
        Me.LblMessageVersion = New Label()
        Me.LblCurrentVersion = New Label()
        Me.LblMessageUpdatedVersion = New Label()
        Me.GbxChangelog = New GroupBox()
        Me.LstChangelog = New ListviewEx()
        Me.ClnType = CType(New ColumnHeader(), ColumnHeader)
        Me.ClnMessage = CType(New ColumnHeader(), ColumnHeader)
        Me.ImgChangesScaled = New ImageList(Me.components)
        Me.ImgChanges = New ImageList(Me.components)
        Me.PrbProgress = New ProgressBar()
        Me.BtnDownloadUpdate = New Button()
        Me.BgwDownloader = New ComponentModel.BackgroundWorker()
        Me.LblProgress = New Label()
        Me.BtnCancel = New Button()
        Me.TlpMain = New TableLayoutPanel()
        Me.FlpButtons = New FlowLayoutPanel()
        Me.PanDonate = New Panel()
        Me.TlpDonate = New TableLayoutPanel()
        Me.PicDonate = New PictureBox()
        Me.LblDonateDesc = New Label()
        Me.LblDonateLink = New LinkLabel()
        Me.GbxMessage.SuspendLayout()
        Me.TlpInfo.SuspendLayout()
        Me.GbxChangelog.SuspendLayout()
        Me.TlpMain.SuspendLayout()
        Me.FlpButtons.SuspendLayout()
        Me.PanDonate.SuspendLayout()
        Me.TlpDonate.SuspendLayout()
        CType(Me.PicDonate, ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GbxMessage
        '
        Me.TlpMain.SetColumnSpan(Me.GbxMessage, 2)
        Me.GbxMessage.Controls.Add(Me.TlpInfo)
        resources.ApplyResources(Me.GbxMessage, "GbxMessage")
        Me.GbxMessage.Name = "GbxMessage"
        Me.GbxMessage.TabStop = False
        '
        'TlpInfo
        '
        resources.ApplyResources(Me.TlpInfo, "TlpInfo")
        Me.TlpInfo.Controls.Add(Me.LblStaticMessage, 0, 0)
        Me.TlpInfo.Controls.Add(Me.LblUpdatedVersion, 1, 2)
        Me.TlpInfo.Controls.Add(Me.LblMessageVersion, 0, 1)
        Me.TlpInfo.Controls.Add(Me.LblCurrentVersion, 1, 1)
        Me.TlpInfo.Controls.Add(Me.LblMessageUpdatedVersion, 0, 2)
        Me.TlpInfo.Name = "TlpInfo"
        '
        'LblStaticMessage
        '
        resources.ApplyResources(Me.LblStaticMessage, "LblStaticMessage")
        Me.TlpInfo.SetColumnSpan(Me.LblStaticMessage, 2)
        Me.LblStaticMessage.Name = "LblStaticMessage"
        '
        'LblUpdatedVersion
        '
        resources.ApplyResources(Me.LblUpdatedVersion, "LblUpdatedVersion")
        Me.LblUpdatedVersion.Name = "LblUpdatedVersion"
        '
        'LblMessageVersion
        '
        resources.ApplyResources(Me.LblMessageVersion, "LblMessageVersion")
        Me.LblMessageVersion.Name = "LblMessageVersion"
        '
        'LblCurrentVersion
        '
        resources.ApplyResources(Me.LblCurrentVersion, "LblCurrentVersion")
        Me.LblCurrentVersion.Name = "LblCurrentVersion"
        '
        'LblMessageUpdatedVersion
        '
        resources.ApplyResources(Me.LblMessageUpdatedVersion, "LblMessageUpdatedVersion")
        Me.LblMessageUpdatedVersion.Name = "LblMessageUpdatedVersion"
        '
        'GbxChangelog
        '
        Me.TlpMain.SetColumnSpan(Me.GbxChangelog, 2)
        Me.GbxChangelog.Controls.Add(Me.LstChangelog)
        resources.ApplyResources(Me.GbxChangelog, "GbxChangelog")
        Me.GbxChangelog.Name = "GbxChangelog"
        Me.GbxChangelog.TabStop = False
        '
        'LstChangelog
        '
        Me.LstChangelog.Columns.AddRange(New ColumnHeader() {Me.ClnType, Me.ClnMessage})
        resources.ApplyResources(Me.LstChangelog, "LstChangelog")
        Me.LstChangelog.FullRowSelect = True
        Me.LstChangelog.GridLines = True
        Me.LstChangelog.HeaderStyle = ColumnHeaderStyle.Nonclickable
        Me.LstChangelog.MultiSelect = False
        Me.LstChangelog.Name = "LstChangelog"
        Me.LstChangelog.SmallImageList = Me.ImgChangesScaled
        Me.LstChangelog.UseCompatibleStateImageBehavior = False
        Me.LstChangelog.View = View.Details
        '
        'ClnType
        '
        resources.ApplyResources(Me.ClnType, "ClnType")
        '
        'ClnMessage
        '
        resources.ApplyResources(Me.ClnMessage, "ClnMessage")
        '
        'ImgChangesScaled
        '
        Me.ImgChangesScaled.ColorDepth = ColorDepth.Depth32Bit
        resources.ApplyResources(Me.ImgChangesScaled, "ImgChangesScaled")
        Me.ImgChangesScaled.TransparentColor = Drawing.Color.Transparent
        '
        'ImgChanges
        '
        Me.ImgChanges.ColorDepth = ColorDepth.Depth32Bit
        Me.ImgChanges.ImageStream = CType(resources.GetObject("ImgChanges.ImageStream"), ImageListStreamer)
        Me.ImgChanges.TransparentColor = Drawing.Color.Transparent
        Me.ImgChanges.Images.SetKeyName(0, "brick.png")
        Me.ImgChanges.Images.SetKeyName(1, "brick_add.png")
        Me.ImgChanges.Images.SetKeyName(2, "brick_error.png")
        Me.ImgChanges.Images.SetKeyName(3, "brick_edit.png")
        Me.ImgChanges.Images.SetKeyName(4, "brick_delete.png")
        '
        'PrbProgress
        '
        Me.TlpMain.SetColumnSpan(Me.PrbProgress, 2)
        resources.ApplyResources(Me.PrbProgress, "PrbProgress")
        Me.PrbProgress.MarqueeAnimationSpeed = 10
        Me.PrbProgress.Name = "PrbProgress"
        '
        'BtnDownloadUpdate
        '
        resources.ApplyResources(Me.BtnDownloadUpdate, "BtnDownloadUpdate")
        Me.BtnDownloadUpdate.Name = "BtnDownloadUpdate"
        Me.BtnDownloadUpdate.UseVisualStyleBackColor = True
        '
        'BgwDownloader
        '
        Me.BgwDownloader.WorkerReportsProgress = True
        '
        'LblProgress
        '
        resources.ApplyResources(Me.LblProgress, "LblProgress")
        Me.LblProgress.Name = "LblProgress"
        '
        'BtnCancel
        '
        resources.ApplyResources(Me.BtnCancel, "BtnCancel")
        Me.BtnCancel.Name = "BtnCancel"
        Me.BtnCancel.UseVisualStyleBackColor = True
        '
        'TlpMain
        '
        resources.ApplyResources(Me.TlpMain, "TlpMain")
        Me.TlpMain.Controls.Add(Me.FlpButtons, 1, 4)
        Me.TlpMain.Controls.Add(Me.LblProgress, 0, 4)
        Me.TlpMain.Controls.Add(Me.GbxMessage, 0, 0)
        Me.TlpMain.Controls.Add(Me.GbxChangelog, 0, 1)
        Me.TlpMain.Controls.Add(Me.PrbProgress, 0, 2)
        Me.TlpMain.Controls.Add(Me.PanDonate, 0, 3)
        Me.TlpMain.Name = "TlpMain"
        '
        'FlpButtons
        '
        resources.ApplyResources(Me.FlpButtons, "FlpButtons")
        Me.FlpButtons.Controls.Add(Me.BtnCancel)
        Me.FlpButtons.Controls.Add(Me.BtnDownloadUpdate)
        Me.FlpButtons.Name = "FlpButtons"
        '
        'PanDonate
        '
        resources.ApplyResources(Me.PanDonate, "PanDonate")
        Me.PanDonate.BackColor = SystemColors.Info
        Me.PanDonate.BorderStyle = BorderStyle.FixedSingle
        Me.TlpMain.SetColumnSpan(Me.PanDonate, 2)
        Me.PanDonate.Controls.Add(Me.TlpDonate)
        Me.PanDonate.Name = "PanDonate"
        '
        'TlpDonate
        '
        resources.ApplyResources(Me.TlpDonate, "TlpDonate")
        Me.TlpDonate.Controls.Add(Me.PicDonate, 0, 0)
        Me.TlpDonate.Controls.Add(Me.LblDonateDesc, 1, 0)
        Me.TlpDonate.Controls.Add(Me.LblDonateLink, 1, 1)
        Me.TlpDonate.Name = "TlpDonate"
        '
        'PicDonate
        '
        resources.ApplyResources(Me.PicDonate, "PicDonate")
        Me.PicDonate.Name = "PicDonate"
        Me.TlpDonate.SetRowSpan(Me.PicDonate, 2)
        Me.PicDonate.TabStop = False
        '
        'LblDonateDesc
        '
        resources.ApplyResources(Me.LblDonateDesc, "LblDonateDesc")
        Me.LblDonateDesc.Name = "LblDonateDesc"
        '
        'LblDonateLink
        '
        resources.ApplyResources(Me.LblDonateLink, "LblDonateLink")
        Me.LblDonateLink.Name = "LblDonateLink"
        Me.LblDonateLink.TabStop = True
        '
        'FrmAutoUpdate
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = AutoScaleMode.Font
        Me.Controls.Add(Me.TlpMain)
        Me.DoubleBuffered = True
        Me.KeyPreview = True
        Me.Name = "FrmAutoUpdate"
        Me.GbxMessage.ResumeLayout(False)
        Me.GbxMessage.PerformLayout()
        Me.TlpInfo.ResumeLayout(False)
        Me.TlpInfo.PerformLayout()
        Me.GbxChangelog.ResumeLayout(False)
        Me.TlpMain.ResumeLayout(False)
        Me.TlpMain.PerformLayout()
        Me.FlpButtons.ResumeLayout(False)
        Me.FlpButtons.PerformLayout()
        Me.PanDonate.ResumeLayout(False)
        Me.PanDonate.PerformLayout()
        Me.TlpDonate.ResumeLayout(False)
        Me.TlpDonate.PerformLayout()
        CType(Me.PicDonate, ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents GbxMessage As GroupBox
    Friend WithEvents LblUpdatedVersion As Label
    Friend WithEvents LblCurrentVersion As Label
    Friend WithEvents LblMessageUpdatedVersion As Label
    Friend WithEvents LblMessageVersion As Label
    Friend WithEvents LblStaticMessage As Label
    Friend WithEvents GbxChangelog As GroupBox
    Friend WithEvents PrbProgress As ProgressBar
    Friend WithEvents BtnDownloadUpdate As Button
    Friend WithEvents LstChangelog As ListviewEx
    Friend WithEvents ClnType As ColumnHeader
    Friend WithEvents ClnMessage As ColumnHeader
    Friend WithEvents ImgChanges As ImageList
    Friend WithEvents BgwDownloader As ComponentModel.BackgroundWorker
    Friend WithEvents LblProgress As Label
    Friend WithEvents BtnCancel As Button
    Friend WithEvents TlpInfo As TableLayoutPanel
    Friend WithEvents TlpMain As TableLayoutPanel
    Friend WithEvents ImgChangesScaled As ImageList
    Friend WithEvents PanDonate As Panel
    Friend WithEvents TlpDonate As TableLayoutPanel
    Friend WithEvents PicDonate As PictureBox
    Friend WithEvents LblDonateDesc As Label
    Friend WithEvents LblDonateLink As LinkLabel
    Friend WithEvents FlpButtons As FlowLayoutPanel
End Class
End Namespace
