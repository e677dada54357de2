Namespace My.Resources
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "17.0.0.0"), _
 System.Diagnostics.DebuggerNonUserCodeAttribute()> _
Public Class BitmapResource16x16
	
	Friend Sub New()
	End Sub
	
    Private Shared resourceMan As System.Resources.ResourceManager
	
    Private Shared resourceCulture As System.Globalization.CultureInfo
	
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
	Public Shared ReadOnly Property ResourceManager() As System.Resources.ResourceManager
		Get
            If Object.ReferenceEquals(resourceMan, Nothing) Then
                Dim temp As System.Resources.ResourceManager = New System.Resources.ResourceManager("LanviRio.Common.BitmapResource16x16", GetType(BitmapResource16x16).Assembly)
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
	
	Public Shared ReadOnly Property cog() As System.Drawing.Bitmap
		Get
			Dim obj As Object = ResourceManager.GetObject("cog", resourceCulture)
			Return CType(obj,System.Drawing.Bitmap)
		End Get
	End Property
	
	Public Shared ReadOnly Property database() As System.Drawing.Bitmap
		Get
			Dim obj As Object = ResourceManager.GetObject("database", resourceCulture)
			Return CType(obj,System.Drawing.Bitmap)
		End Get
	End Property
	
	Public Shared ReadOnly Property filter() As System.Drawing.Bitmap
		Get
			Dim obj As Object = ResourceManager.GetObject("filter", resourceCulture)
			Return CType(obj,System.Drawing.Bitmap)
		End Get
	End Property
	
	Public Shared ReadOnly Property filter_search() As System.Drawing.Bitmap
		Get
			Dim obj As Object = ResourceManager.GetObject("filter_search", resourceCulture)
			Return CType(obj,System.Drawing.Bitmap)
		End Get
	End Property
	
	Public Shared ReadOnly Property filter_zoom() As System.Drawing.Bitmap
		Get
			Dim obj As Object = ResourceManager.GetObject("filter_zoom", resourceCulture)
			Return CType(obj,System.Drawing.Bitmap)
		End Get
	End Property
	
	Public Shared ReadOnly Property folder() As System.Drawing.Bitmap
		Get
			Dim obj As Object = ResourceManager.GetObject("folder", resourceCulture)
			Return CType(obj,System.Drawing.Bitmap)
		End Get
	End Property
	
	Public Shared ReadOnly Property link_break() As System.Drawing.Bitmap
		Get
			Dim obj As Object = ResourceManager.GetObject("link_break", resourceCulture)
			Return CType(obj,System.Drawing.Bitmap)
		End Get
	End Property
	
	Public Shared ReadOnly Property page_tag_add() As System.Drawing.Bitmap
		Get
			Dim obj As Object = ResourceManager.GetObject("page_tag_add", resourceCulture)
			Return CType(obj,System.Drawing.Bitmap)
		End Get
	End Property
	
	Public Shared ReadOnly Property page_tag_delete() As System.Drawing.Bitmap
		Get
			Dim obj As Object = ResourceManager.GetObject("page_tag_delete", resourceCulture)
			Return CType(obj,System.Drawing.Bitmap)
		End Get
	End Property
	
	Public Shared ReadOnly Property tag_blue() As System.Drawing.Bitmap
		Get
			Dim obj As Object = ResourceManager.GetObject("tag_blue", resourceCulture)
			Return CType(obj,System.Drawing.Bitmap)
		End Get
	End Property
	
	Public Shared ReadOnly Property tag_blue_new() As System.Drawing.Bitmap
		Get
			Dim obj As Object = ResourceManager.GetObject("tag_blue_new", resourceCulture)
			Return CType(obj,System.Drawing.Bitmap)
		End Get
	End Property
End Class
End Namespace
