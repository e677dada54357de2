Namespace My.Resources
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "17.0.0.0"), _
 System.Diagnostics.DebuggerNonUserCodeAttribute()> _
Public Class BitmapResource32x32
	
	Friend Sub New()
	End Sub
	
    Private Shared resourceMan As System.Resources.ResourceManager
	
    Private Shared resourceCulture As System.Globalization.CultureInfo
	
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
	Public Shared ReadOnly Property ResourceManager() As System.Resources.ResourceManager
		Get
            If Object.ReferenceEquals(resourceMan, Nothing) Then
                Dim temp As System.Resources.ResourceManager = New System.Resources.ResourceManager("LanviRio.Common.BitmapResource32x32", GetType(BitmapResource32x32).Assembly)
                resourceMan = temp
            End If
            Return resourceMan
		End Get
	End Property
	
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
	Public Shared Property Culture() As System.Globalization.CultureInfo
		Get
            Return resourceCulture
		End Get
		Set
            resourceCulture = value
		End Set
	End Property
	
	Public Shared ReadOnly Property application_cascade() As System.Drawing.Bitmap
		Get
			Dim obj As Object = ResourceManager.GetObject("application_cascade", resourceCulture)
			Return CType(obj,System.Drawing.Bitmap)
		End Get
	End Property
	
	Public Shared ReadOnly Property asterisk_blue() As System.Drawing.Bitmap
		Get
			Dim obj As Object = ResourceManager.GetObject("asterisk_blue", resourceCulture)
			Return CType(obj,System.Drawing.Bitmap)
		End Get
	End Property
	
	Public Shared ReadOnly Property asterisk_clipboard() As System.Drawing.Bitmap
		Get
			Dim obj As Object = ResourceManager.GetObject("asterisk_clipboard", resourceCulture)
			Return CType(obj,System.Drawing.Bitmap)
		End Get
	End Property
	
	Public Shared ReadOnly Property asterisk_delete() As System.Drawing.Bitmap
		Get
			Dim obj As Object = ResourceManager.GetObject("asterisk_delete", resourceCulture)
			Return CType(obj,System.Drawing.Bitmap)
		End Get
	End Property
	
	Public Shared ReadOnly Property asterisk_go() As System.Drawing.Bitmap
		Get
			Dim obj As Object = ResourceManager.GetObject("asterisk_go", resourceCulture)
			Return CType(obj,System.Drawing.Bitmap)
		End Get
	End Property
	
	Public Shared ReadOnly Property asterisk_lightning() As System.Drawing.Bitmap
		Get
			Dim obj As Object = ResourceManager.GetObject("asterisk_lightning", resourceCulture)
			Return CType(obj,System.Drawing.Bitmap)
		End Get
	End Property
	
	Public Shared ReadOnly Property asterisk_print() As System.Drawing.Bitmap
		Get
			Dim obj As Object = ResourceManager.GetObject("asterisk_print", resourceCulture)
			Return CType(obj,System.Drawing.Bitmap)
		End Get
	End Property
	
	Public Shared ReadOnly Property filter() As System.Drawing.Bitmap
		Get
			Dim obj As Object = ResourceManager.GetObject("filter", resourceCulture)
			Return CType(obj,System.Drawing.Bitmap)
		End Get
	End Property
	
	Public Shared ReadOnly Property filter_clipboard() As System.Drawing.Bitmap
		Get
			Dim obj As Object = ResourceManager.GetObject("filter_clipboard", resourceCulture)
			Return CType(obj,System.Drawing.Bitmap)
		End Get
	End Property
	
	Public Shared ReadOnly Property filter_edit() As System.Drawing.Bitmap
		Get
			Dim obj As Object = ResourceManager.GetObject("filter_edit", resourceCulture)
			Return CType(obj,System.Drawing.Bitmap)
		End Get
	End Property
	
	Public Shared ReadOnly Property filter_go() As System.Drawing.Bitmap
		Get
			Dim obj As Object = ResourceManager.GetObject("filter_go", resourceCulture)
			Return CType(obj,System.Drawing.Bitmap)
		End Get
	End Property
	
	Public Shared ReadOnly Property filter_print() As System.Drawing.Bitmap
		Get
			Dim obj As Object = ResourceManager.GetObject("filter_print", resourceCulture)
			Return CType(obj,System.Drawing.Bitmap)
		End Get
	End Property
	
	Public Shared ReadOnly Property filter_reapply() As System.Drawing.Bitmap
		Get
			Dim obj As Object = ResourceManager.GetObject("filter_reapply", resourceCulture)
			Return CType(obj,System.Drawing.Bitmap)
		End Get
	End Property
	
	Public Shared ReadOnly Property folder() As System.Drawing.Bitmap
		Get
			Dim obj As Object = ResourceManager.GetObject("folder", resourceCulture)
			Return CType(obj,System.Drawing.Bitmap)
		End Get
	End Property
	
	Public Shared ReadOnly Property page_add() As System.Drawing.Bitmap
		Get
			Dim obj As Object = ResourceManager.GetObject("page_add", resourceCulture)
			Return CType(obj,System.Drawing.Bitmap)
		End Get
	End Property
	
	Public Shared ReadOnly Property page_database() As System.Drawing.Bitmap
		Get
			Dim obj As Object = ResourceManager.GetObject("page_database", resourceCulture)
			Return CType(obj,System.Drawing.Bitmap)
		End Get
	End Property
	
	Public Shared ReadOnly Property seperator() As System.Drawing.Bitmap
		Get
			Dim obj As Object = ResourceManager.GetObject("seperator", resourceCulture)
			Return CType(obj,System.Drawing.Bitmap)
		End Get
	End Property
	
	Public Shared ReadOnly Property tag_blue_edit() As System.Drawing.Bitmap
		Get
			Dim obj As Object = ResourceManager.GetObject("tag_blue_edit", resourceCulture)
			Return CType(obj,System.Drawing.Bitmap)
		End Get
	End Property
	
	Public Shared ReadOnly Property zoom_mirror() As System.Drawing.Bitmap
		Get
			Dim obj As Object = ResourceManager.GetObject("zoom_mirror", resourceCulture)
			Return CType(obj,System.Drawing.Bitmap)
		End Get
	End Property
	
	Public Shared ReadOnly Property zoom_mirror_lightning() As System.Drawing.Bitmap
		Get
			Dim obj As Object = ResourceManager.GetObject("zoom_mirror_lightning", resourceCulture)
			Return CType(obj,System.Drawing.Bitmap)
		End Get
	End Property
End Class
End Namespace
