Namespace Attributes
''' <summary>
''' Schreibt an den Konstruktor dieser Klasse, dass hier Informationen von bestehenden Objekten übergeben werden,
''' also dort nicht die exakten Werte eingetragen werden sollen
''' </summary>
''' <remarks></remarks>
Public Class InfoConstructorAttribute
  Inherits Attribute

End Class

End Namespace
