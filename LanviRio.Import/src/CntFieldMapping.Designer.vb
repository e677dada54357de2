<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class CntFieldMapping
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(disposing As Boolean)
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CntFieldMapping))
        Me.TxtEntityFieldName = New System.Windows.Forms.TextBox()
        Me.CmbDatasetField = New System.Windows.Forms.ComboBox()
        Me.TxtValidateResult = New System.Windows.Forms.TextBox()
        Me.TxtEntityFieldDatatype = New System.Windows.Forms.TextBox()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.PicImage = New System.Windows.Forms.PictureBox()
        Me.PicPK = New System.Windows.Forms.PictureBox()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PicImage, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PicPK, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TxtEntityFieldName
        '
        resources.ApplyResources(Me.TxtEntityFieldName, "TxtEntityFieldName")
        Me.TxtEntityFieldName.BackColor = System.Drawing.SystemColors.Control
        Me.TxtEntityFieldName.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtEntityFieldName.Name = "TxtEntityFieldName"
        Me.TxtEntityFieldName.ReadOnly = True
        Me.TxtEntityFieldName.TabStop = False
        '
        'CmbDatasetField
        '
        resources.ApplyResources(Me.CmbDatasetField, "CmbDatasetField")
        Me.CmbDatasetField.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbDatasetField.FormattingEnabled = True
        Me.CmbDatasetField.Name = "CmbDatasetField"
        '
        'TxtValidateResult
        '
        resources.ApplyResources(Me.TxtValidateResult, "TxtValidateResult")
        Me.TxtValidateResult.BackColor = System.Drawing.SystemColors.Control
        Me.TxtValidateResult.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtValidateResult.Name = "TxtValidateResult"
        Me.TxtValidateResult.ReadOnly = True
        Me.TxtValidateResult.TabStop = False
        '
        'TxtEntityFieldDatatype
        '
        resources.ApplyResources(Me.TxtEntityFieldDatatype, "TxtEntityFieldDatatype")
        Me.TxtEntityFieldDatatype.BackColor = System.Drawing.SystemColors.Control
        Me.TxtEntityFieldDatatype.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtEntityFieldDatatype.Name = "TxtEntityFieldDatatype"
        Me.TxtEntityFieldDatatype.ReadOnly = True
        Me.TxtEntityFieldDatatype.TabStop = False
        '
        'PictureBox1
        '
        resources.ApplyResources(Me.PictureBox1, "PictureBox1")
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.TabStop = False
        '
        'PicImage
        '
        resources.ApplyResources(Me.PicImage, "PicImage")
        Me.PicImage.Name = "PicImage"
        Me.PicImage.TabStop = False
        '
        'PicPK
        '
        resources.ApplyResources(Me.PicPK, "PicPK")
        Me.PicPK.Name = "PicPK"
        Me.PicPK.TabStop = False
        '
        'CntFieldMapping
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.PicPK)
        Me.Controls.Add(Me.TxtEntityFieldDatatype)
        Me.Controls.Add(Me.TxtValidateResult)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.CmbDatasetField)
        Me.Controls.Add(Me.PicImage)
        Me.Controls.Add(Me.TxtEntityFieldName)
        Me.Name = "CntFieldMapping"
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PicImage, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PicPK, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents TxtEntityFieldName As TextBox
    Friend WithEvents PicImage As PictureBox
    Friend WithEvents CmbDatasetField As ComboBox
    Friend WithEvents PictureBox1 As PictureBox
    Friend WithEvents TxtValidateResult As TextBox
    Friend WithEvents TxtEntityFieldDatatype As TextBox
    Friend WithEvents PicPK As PictureBox
End Class
