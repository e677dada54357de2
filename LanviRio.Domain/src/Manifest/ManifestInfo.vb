Imports LanviRio.Common
Imports LanviRio.Common.Helpers.XmlHelper
Imports LanviRio.Common.XsdBuilder
Imports LanviRio.Domain.FieldDefinition.User
Imports System.Xml

Namespace Manifest
''' <summary>
''' The ManifestInfo
''' </summary>
<XsdElement("information")> _
Public Class ManifestInfo
  Implements IManifestInfo

#Region "Members"
  ''' <summary>
  ''' The field initializer and the parameterless constructor both give True. The XML constructor
  ''' instead always overwrites it from the attribute.
  ''' </summary>
  Private _AllowDatabaseOverwrite As Boolean = True
#End Region

#Region "Construction"
  Public Sub New()
    _AllowDatabaseOverwrite = True
  End Sub

  Public Sub New(ByVal n As XmlNode)
    ' Read with no presence check, unlike the optional attributes below, which matches its
    ' XsdRequiredAttribute marking. The attribute's value is converted to Boolean when assigned.
    _AllowDatabaseOverwrite = GetAttributeValue(n, "AllowDatabaseOverwrite")
    ' Optional attributes are copied only when present. Otherwise Name, Description and
    ' Administrator keep their default of Nothing.
    If ContainsAttribute(n, "Name") Then
      Name = GetAttributeValue(n, "Name")
    End If
    If ContainsAttribute(n, "Description") Then
      Description = GetAttributeValue(n, "Description")
    End If
    If ContainsAttribute(n, "Administrator") Then
      Administrator = GetAttributeValue(n, "Administrator")
    End If
  End Sub
#End Region

#Region "Properties"
  <XsdOptionalAttribute("Name", GetType(String))> _
  Public Property Name() As String Implements IManifestInfo.Name

  ''' <summary>
  ''' A long string
  ''' </summary>
  <XsdOptionalAttribute("Description", GetType(String))> _
  Public Property Description() As String Implements IManifestInfo.Description

#Region "History"
  <XsdOptionalAttribute("Administrator", GetType(String))> _
  Public Property Administrator() As String Implements IManifestInfo.Administrator
#End Region

  <XsdRequiredAttribute("AllowDatabaseOverwrite", GetType(Boolean))> _
  Public ReadOnly Property AllowDatabaseOverwrite() As Boolean Implements IManifestInfo.AllowDatabaseOverwrite
    Get
      Return _AllowDatabaseOverwrite
    End Get
  End Property
#End Region

#Region "Methods"
  ''' <summary>
  ''' Forwards to the shared overload so the same checks can run against any IManifestInfo, not only
  ''' this class.
  ''' </summary>
  Public Sub Validate(ByVal validationResult As ValidationResult) Implements IManifestInfo.Validate
    Validate(Me, validationResult)
  End Sub

  Public Shared Sub Validate(ByVal obj As IManifestInfo, ByVal validationResult As ValidationResult)
  End Sub
#End Region

End Class
End Namespace
