Imports LanviRio.Common.Language
Imports LanviRio.UI.Templates.Simple.My.Resources
Imports LanviRio.UI.Templates

''' <summary>
''' Blank template with order 1. It overrides neither hook, so creating a database from it adds
''' nothing beyond the manifest itself.
''' </summary>
Public Class BlankManifestTemplate : Inherits BaseManifestTemplate : Implements IBlankTemplate
    Public Sub New()
        MyBase.New(LangResource.Blank, LangResource.BlankDatabaseThatCanBeCompletelyArrangedAccordingToYourWishes, Global.LanviRio.UI.Templates.Simple.My.Resources.BitmapResource.database_blue, 1, GetXmlManifestFromEmbeddedRes("LanviRio.UI.Templates.Simple.Manifest_Blank.xml"))
    End Sub
End Class
