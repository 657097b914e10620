Imports System.Xml
Imports System.Xml.Xsl
Imports System.Xml.XPath
Imports System.IO
Imports System.Text

Public Class XmlTransf

    ''' <summary>
    ''' Exécute une transformation XSLT
    ''' </summary>
    ''' <param name="p_tXmlDoc">Le document XML à transformer</param>
    ''' <param name="p_tXslDoc">La feuille de style</param>
    ''' <param name="p_sOutputPath">Le fichier XML résultant de la transformation</param>
    Public Shared Sub ApplyXslToXml(ByVal p_tXmlDoc As XmlDocument, _
                              ByVal p_tXslDoc As XmlDocument, _
                              ByVal p_sOutputPath As String)

        ' Evaluation des scripts XSL
        Dim xslSettings As New XsltSettings(True, True)

        Dim xslt As New XslCompiledTransform
        xslt.Load(p_tXslDoc, xslSettings, New XmlUrlResolver())

        ' Spécification du format du fichier de sortie
        Dim xmlSettings As XmlWriterSettings = New XmlWriterSettings()
        xmlSettings.Indent = True
        xmlSettings.Encoding = Encoding.UTF8
        xmlSettings.OmitXmlDeclaration = True
        xmlSettings.ConformanceLevel = ConformanceLevel.Auto

        ' Ecriture du document résultant de la transformation
        Dim writer As XmlWriter = XmlWriter.Create(p_sOutputPath, xmlSettings)
        Try
            xslt.Transform(p_tXmlDoc, writer)
        Finally
            writer.Close()
        End Try

    End Sub

End Class
