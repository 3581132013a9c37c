Imports System.Xml
Imports System.Xml.Xsl

''' <summary>
''' Record sets of the Transaction Viewer, made from XML through the sheets of the xslt folder.
''' </summary>
Public Module TransactionManagerLibrary

    ''' <summary>
    ''' Transforms xmlText, or the xslt folder's file fileName when xmlText is empty, with the named
    ''' sheet and returns the first table of the result: one row for each repeated element, one
    ''' column for each of its children. Nothing when the result holds no rows.
    ''' </summary>
    Public Function AsyncLoadXML(ByVal xslName As String, ByVal xmlText As String, ByVal fileName As String) As DataTable
        Dim xt As New XslCompiledTransform
        Dim docXslt As New XmlDocument
        Dim docXml As New XmlDocument
        Dim swResults As New IO.StringWriter
        Dim dsResult As New DataSet

        docXslt.Load(gstrStartupPath & "xslt\" & xslName)
        xt.Load(docXslt)
        If String.IsNullOrEmpty(xmlText) Then
            docXml.Load(gstrStartupPath & "xslt\" & fileName)
        Else
            docXml.LoadXml(xmlText)
        End If
        xt.Transform(docXml, Nothing, swResults)
        dsResult.ReadXml(New IO.StringReader(swResults.ToString))
        If dsResult.Tables.Count = 0 Then
            Return Nothing
        End If
        Return dsResult.Tables(0)
    End Function

End Module
