Imports LanviRio.Common
Imports System.Xml

Namespace Database

    ''' <summary>
    ''' Writes the connection settings in Info as an XML file at Info.Path.
    ''' </summary>
    Public Class Dbx2FileCreator

        Public Sub New(info As DatabaseConnectionInfo)
            Me._Info = info
        End Sub

        Public ReadOnly Property Info As DatabaseConnectionInfo

        ''' <summary>
        ''' Produces a root element LanviRioDBX2 with id="1". Its children are datasource,
        ''' initialCatalog, integratedSecurity and TrustServerCertificate, followed by username and
        ''' password when present. XML names are case-sensitive, so any reader must match these
        ''' spellings exactly, including the capitalised TrustServerCertificate.
        ''' </summary>
        Public Sub SaveAsDbx2(validationResult As ValidationResult)
            Dim xmlDoc As XmlDocument = New XmlDocument()

            Dim dataNode As XmlElement = xmlDoc.CreateElement("LanviRioDBX2")
            dataNode.SetAttribute("id", 1.ToString)
            xmlDoc.AppendChild(dataNode)

            Dim datasourceNode As XmlElement = xmlDoc.CreateElement("datasource")
            datasourceNode.InnerText = Me.Info.DataSource
            dataNode.AppendChild(datasourceNode)

            Dim intialCatalogNode As XmlElement = xmlDoc.CreateElement("initialCatalog")
            intialCatalogNode.InnerText = Me.Info.InitialCatalog
            dataNode.AppendChild(intialCatalogNode)

            Dim integratedSecurityNode As XmlElement = xmlDoc.CreateElement("integratedSecurity")
            ' Booleans are written as "0" or "1". Exactly one of each pair of lines sets the text.
            If Not Me.Info.IntegratedSecurity Then integratedSecurityNode.InnerText = 0.ToString
            If Me.Info.IntegratedSecurity Then integratedSecurityNode.InnerText = 1.ToString
            dataNode.AppendChild(integratedSecurityNode)

            Dim trustServerCertificateNode As XmlElement = xmlDoc.CreateElement("TrustServerCertificate")
            If Not Me.Info.TrustServerCertificate Then trustServerCertificateNode.InnerText = 0.ToString
            If Me.Info.TrustServerCertificate Then trustServerCertificateNode.InnerText = 1.ToString
            dataNode.AppendChild(trustServerCertificateNode)

            ' The element is omitted only when the value is Nothing. An empty string still writes
            ' an empty element, and the same holds for the password.
            If Me.Info.Username IsNot Nothing Then
                Dim usernameNode As XmlElement = xmlDoc.CreateElement("username")
                usernameNode.InnerText = Me.Info.Username
                dataNode.AppendChild(usernameNode)
            End If

            If Me.Info.Password IsNot Nothing Then
                Dim passwordNode As XmlElement = xmlDoc.CreateElement("password")
                passwordNode.InnerText = Me.Info.Password
                dataNode.AppendChild(passwordNode)
            End If

            Try
                ' XmlDocument.Save overwrites any existing file at Path. Save errors are recorded
                ' as a failed rule, and these messages are literal text rather than LangResource
                ' entries.
                xmlDoc.Save(Me.Info.Path)
                validationResult.Rules.Add(New ValidationRuleSucces("MSSQL", "Creating DBX2 file succesfull"))
            Catch ex As Exception
                validationResult.Rules.Add(New ValidationRuleFailed("MSSQL", "Creating DBX2 file failed", ex))
            End Try
        End Sub

    End Class

End Namespace
