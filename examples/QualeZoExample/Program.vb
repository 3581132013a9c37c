' Example of the QualeZo library calls that no window of Transaction Manager reaches: the PLU page
' request, GetFile, PostData, the exports and imports, the animated message box and RetrieveXML's
' offer to send unsent data. Run it against the site controller stand-in:
'   MONO_IOMAP=all mono examples/QualeZoExample/bin/Debug/net48/QualeZoExample.exe localhost:8443
' Each message box is answered Yes by a timer after two seconds, unless the user clicks first.
Module Program

    Private WithEvents mtmrAnswer As New Timer With {.Interval = 2000}

    Function Main(ByVal args As String()) As Integer
        Dim strFolder As String = IO.Path.Combine(IO.Path.GetTempPath(), "QualeZoExample")
        Dim conf As New clsPLUConf With {.PLUWherePLU = "0001200000129", .PLUWhereMod = "000", .PLUPageSize = 5}
        Dim pluDom As New XmlDocument

        IO.Directory.CreateDirectory(strFolder)
        gstrUserDataPath = strFolder & "\"

        ' Log on as frmLogin.Login does.
        gHttpConn.CGIApplication = gHttpConn.CGIDefault
        gHttpConn.SiteIP = If(args.Length > 0, args(0), "localhost:8443")
        gHttpConn.User = "manager"
        gHttpConn.PassWd = "manager1"
        gHttpConn.SetParam("cmd", "validate")
        gHttpConn.SSL = True
        If Not gHttpConn.GetData(100000) Then Return 1
        gstrHostAddress = gHttpConn.SiteIP
        gstrCookie = gHttpConn.Cookie
        gHttpConn.ResetParams()
        Console.WriteLine("Logged on to " & GetSite(gHttpConn.Dom))

        ' 30: the PLU page request and the text helpers.
        Console.WriteLine("PLU request: " & conf.GetPLUPageRequest())
        Console.WriteLine("FilterText: " & FilterText("A B:C") & ", IsNumeric(""0417""): " & modCommonGlobal.IsNumeric("0417") &
                          ", ProcessShared: " & ProcessShared(strFolder, True, "Site Management Tools", False))

        ' 31: a plain file, the PLU page through PostData, the exports and the imports.
        If gHttpConn.GetFile("config/siteinfo.xml") Then Console.WriteLine("GetFile: " & gHttpConn.Dom.OuterXml)
        pluDom.LoadXml(conf.GetPLUPageRequest())
        gHttpConn.CGIApplication = gHttpConn.CGIPLU
        gHttpConn.SetParam("cmd", "vPLUs")
        If gHttpConn.PostData(pluDom) Then Console.WriteLine("PostData vPLUs: " & gHttpConn.Dom.OuterXml)
        If gHttpConn.ExportPostData(strFolder, "vPLUs", pluDom) Then Console.WriteLine("ExportPostData: " & strFolder & "/PLUs.xml")
        gHttpConn.ResetParams()
        gHttpConn.CGIApplication = gHttpConn.CGIDefault
        gHttpConn.SetParam("cmd", "vrefinteg")
        If gHttpConn.ExportGetData(strFolder, "vrefinteg") Then Console.WriteLine("ExportGetData: " & strFolder & "/refinteg.xml")
        gHttpConn.ResetParams()
        IO.File.WriteAllText(strFolder & "/plus-import.xml",
            "<domain:PLUs xmlns:domain='urn:belterix-sapphire:np.domain.2001-07-01'>" &
            "<domain:PLU><upc>0009999900001</upc><upcModifier>000</upcModifier><description>EXAMPLE ITEM</description><price>1.00</price></domain:PLU></domain:PLUs>")
        gHttpConn.CGIApplication = gHttpConn.CGIPLU
        If gHttpConn.ImportPostData(strFolder & "/plus-import.xml", "PLUs") Then Console.WriteLine("ImportPostData PLUs: " & gHttpConn.Dom.OuterXml)
        IO.File.WriteAllText(strFolder & "/item-maintenance.xml",
            "<NAXML-MaintenanceRequest version='3.4' xmlns='http://www.naxml.org/POSBO/Vocabulary/2003-10-16'>" &
            "<TransmissionHeader><StoreLocationID>0417</StoreLocationID><VendorName>Example</VendorName></TransmissionHeader>" &
            "<ItemMaintenance><TableAction type='update'/><RecordAction type='addchange'/>" &
            "<ITTDetail><ItemCode><POSCode>0009999900001</POSCode></ItemCode><ITTData><Description>EXAMPLE ITEM</Description></ITTData></ITTDetail>" &
            "</ItemMaintenance></NAXML-MaintenanceRequest>")
        gHttpConn.CGIApplication = gHttpConn.CGIUp
        If gHttpConn.ImportPostData(strFolder & "/item-maintenance.xml", "Maintenance&dataset=Item") Then Console.WriteLine("ImportPostData Item: " & gHttpConn.Dom.OuterXml)

        ' 32: the animated message box of event applications.
        gblnIsEventApp = True
        mtmrAnswer.Start()
        Console.WriteLine("DisplayMessage: " & DisplayMessage("Send the example's data?", "QualeZo example", MessageBoxButtons.YesNo, MessageBoxIcon.Question).ToString())

        ' 33: unsent local data for vrefinteg is offered for upload (Yes) before it is fetched.
        IO.File.WriteAllText(gstrUserDataPath & "urefinteg" & MakeCorrectFileName(gstrHostAddress) & ".xml", "<refinteg><registers/></refinteg>")
        ' Still running when the first box was answered early: stopped so the two seconds start again.
        mtmrAnswer.Stop()
        mtmrAnswer.Start()
        Console.WriteLine("RetrieveXML vrefinteg: " & RetrieveXML("vrefinteg").Length & " characters, unsent file left: " &
                          IO.File.Exists(gstrUserDataPath & "urefinteg" & MakeCorrectFileName(gstrHostAddress) & ".xml"))
        gblnIsEventApp = False

        RetrieveXML("releaseCredential")
        Return 0
    End Function

    ''' <summary>Clicks Yes on the open message box, as the user would.</summary>
    Private Sub mtmrAnswer_Tick(sender As Object, e As EventArgs) Handles mtmrAnswer.Tick
        mtmrAnswer.Stop()
        For Each box As frmBELTERIXMsgBox In Application.OpenForms.OfType(Of frmBELTERIXMsgBox)().Where(Function(f) f.Visible).ToList()
            CType(box.Controls("cmdYes"), Button).PerformClick()
        Next
    End Sub

End Module
