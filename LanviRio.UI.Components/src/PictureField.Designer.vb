<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class PictureField
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PictureField))
        Me.BtnPictureBrowse = New System.Windows.Forms.Button()
        Me.BtnPictureDelete = New System.Windows.Forms.Button()
        Me.BtnPictureCopy = New System.Windows.Forms.Button()
        Me.BtnPicturePaste = New System.Windows.Forms.Button()
        Me.PicPicture = New LanviRio.UI.Components.PictureboxSelectable()
        Me.CntToolTip = New System.Windows.Forms.ToolTip(Me.components)
        CType(Me.PicPicture, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'BtnPictureBrowse
        '
        resources.ApplyResources(Me.BtnPictureBrowse, "BtnPictureBrowse")
        Me.BtnPictureBrowse.FlatAppearance.BorderColor = System.Drawing.Color.Black
        Me.BtnPictureBrowse.Name = "BtnPictureBrowse"
        Me.CntToolTip.SetToolTip(Me.BtnPictureBrowse, resources.GetString("BtnPictureBrowse.ToolTip"))
        Me.BtnPictureBrowse.UseVisualStyleBackColor = True
        '
        'BtnPictureDelete
        '
        resources.ApplyResources(Me.BtnPictureDelete, "BtnPictureDelete")
        Me.BtnPictureDelete.FlatAppearance.BorderColor = System.Drawing.Color.Black
        Me.BtnPictureDelete.Name = "BtnPictureDelete"
        Me.CntToolTip.SetToolTip(Me.BtnPictureDelete, resources.GetString("BtnPictureDelete.ToolTip"))
        Me.BtnPictureDelete.UseVisualStyleBackColor = True
        '
        'BtnPictureCopy
        '
        resources.ApplyResources(Me.BtnPictureCopy, "BtnPictureCopy")
        Me.BtnPictureCopy.FlatAppearance.BorderColor = System.Drawing.Color.Black
        Me.BtnPictureCopy.Name = "BtnPictureCopy"
        Me.CntToolTip.SetToolTip(Me.BtnPictureCopy, resources.GetString("BtnPictureCopy.ToolTip"))
        Me.BtnPictureCopy.UseVisualStyleBackColor = True
        '
        'BtnPicturePaste
        '
        resources.ApplyResources(Me.BtnPicturePaste, "BtnPicturePaste")
        Me.BtnPicturePaste.FlatAppearance.BorderColor = System.Drawing.Color.Black
        Me.BtnPicturePaste.Name = "BtnPicturePaste"
        Me.CntToolTip.SetToolTip(Me.BtnPicturePaste, resources.GetString("BtnPicturePaste.ToolTip"))
        Me.BtnPicturePaste.UseVisualStyleBackColor = True
        '
        'PicPicture
        '
        resources.ApplyResources(Me.PicPicture, "PicPicture")
        Me.PicPicture.AutoSizePicture = True
        Me.PicPicture.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PicPicture.Name = "PicPicture"
        '
        'PictureField
        '
        Me.AllowDrop = True
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.PicPicture)
        Me.Controls.Add(Me.BtnPicturePaste)
        Me.Controls.Add(Me.BtnPictureCopy)
        Me.Controls.Add(Me.BtnPictureDelete)
        Me.Controls.Add(Me.BtnPictureBrowse)
        Me.DoubleBuffered = True
        Me.Name = "PictureField"
        CType(Me.PicPicture, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents BtnPictureBrowse As Button
    Friend WithEvents BtnPictureDelete As Button
    Friend WithEvents PicPicture As PictureboxSelectable
    Friend WithEvents BtnPictureCopy As Button
    Friend WithEvents BtnPicturePaste As Button
    Friend WithEvents CntToolTip As ToolTip
End Class
