Imports LanviRio.Domain.ConcatFieldString
Imports LanviRio.UI.Editor.Attributes

Namespace ConcatFieldString
''' <summary>
''' Editors for static text in concat string
''' </summary>
Public Class ConcatFieldStringStaticEditor
	Inherits ConcatFieldStringEditor
	Implements IConcatFieldStringStatic

#Region "Conctructor"

   ''' <summary>
   ''' Copies the text from an existing static piece and passes the source to the base constructor.
   ''' </summary>
   Sub New(ByVal ref As IConcatFieldStringStatic)
      MyBase.New(ref)

      _Text = ref.Text
   End Sub

   Public Sub New()
   End Sub

#End Region


#Region "Properties"
   ''' <summary>
   ''' The static text.
   ''' </summary>
   <EditorOrder(10), TextboxDynamicEditor("ConcatFieldStringStaticEditor", "Text", 255, False, 0)>
   Public Property Text As String Implements IConcatFieldStringStatic.Text
      Get
         Return _Text
      End Get
      Set(value As String)
         ' Storing, then MarkDirty, then PropertyChanged, as in the other editors, so listeners
         ' see the unsaved state.
         _Text = value
         Me.MarkDirty()
         OnPropertyChanged(NameOf(Text))
      End Set
   End Property
   Private _Text As String

#End Region

#Region "To string"
   Public Overrides Function ToString() As String
      ' Shows the raw text, so it gives Nothing while the text is unset.
      Return Text
   End Function
#End Region
End Class
End Namespace
