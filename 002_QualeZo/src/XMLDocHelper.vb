Imports System.Xml
Imports System.Xml.Xsl

''' <summary>
''' XML helpers for the program's style sheets, which lie in the xslt folder beside the program.
''' </summary>
Public Module XMLDocHelper

    ''' <summary>
    ''' Transforms one transaction's XML with the named sheet into HTML. The sheet gets the user data
    ''' folder as "location", where the signature images are saved.
    ''' </summary>
    Public Function FormatDetailXML(ByVal xslName As String, ByVal xmlText As String) As String
        Dim xt As New XslCompiledTransform
        Dim args As New XsltArgumentList
        Dim docXslt As New XmlDocument
        Dim docXml As New XmlDocument
        Dim swResults As New IO.StringWriter

        docXslt.Load(gstrStartupPath & "xslt\" & xslName)
        xt.Load(docXslt)
        docXml.LoadXml(xmlText)
        args.AddParam("location", "", gstrUserDataPath.Remove(gstrUserDataPath.Length - 1, 1).Replace(" ", "%20"))
        xt.Transform(docXml, args, swResults)
        Return swResults.ToString
    End Function

End Module
