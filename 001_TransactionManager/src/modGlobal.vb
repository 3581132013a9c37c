' Holds program-wide state shared by the forms: folder paths, flags and references to the open
' main, viewer, manager and progress forms. Archiving runs through ArchiveIt, which fetches the
' period list with ServerConnect and has ParseMyDoc fill the private lstPeriod list. It then calls
' Archive for each period, which downloads that period's data, writes it as a compressed file and
' records the path in FileList; both lists exist only while ArchiveIt runs. Archive and
' extractImageBinary check each path they build with IsPathInFolder before writing. The last
' region stores grid column widths and positions in the registry as name/value pairs, and
' mblnSizingForm suppresses saving while stored layouts are being applied.
Imports System.Xml
Imports System.IO
Imports QualeZo.modCommonGlobal
Imports System.Runtime.InteropServices
Imports System.Text
Imports QualeZo
Imports QualeZo.clsComboItem

Module modGlobal

    Friend Const gcstrFamily As String = "Site Management Tools"

    ''' <summary>
    ''' Archive and extractImageBinary append file names to these paths with no separator added, so
    ''' the paths must end with one.
    ''' </summary>
    Friend gstrSiteLogsPath As String = ""
    Friend gstrImagesPath As String = ""
    Friend gstrTLogDataPath As String = ""
    Friend gstrXSLTPath As String = ""
    Friend gblnTransForceArchive As Boolean = False
    Friend gblnRandomColors As Boolean = False
    Friend gblnShowSendMenu As Boolean = False
    ''' <summary>
    ''' Chooses which server command Archive sends: vtranssetz when set, vperiodreptz otherwise.
    ''' </summary>
    Friend gblnIsSiteController As Boolean = False
    ''' <summary>
    ''' The form references are read by UpdateGlobalStatusBars, which skips any that are Nothing.
    ''' </summary>
    Friend gfrmTransMgr As frmTransMgr = Nothing
    Friend gfrmTViewer As frmTViewer = Nothing
    ''' <summary>
    ''' Created by InitProgressForm and disposed and reset to Nothing in ArchiveIt's Finally block.
    ''' </summary>
    Friend gfrmProgress As frmProgress = Nothing
    Friend gfrmMain As frmMain = Nothing
    Friend gnsmgrMainInputXML As XmlNamespaceManager = Nothing

    ''' <summary>
    ''' Both lists are created at the start of ArchiveIt and set back to Nothing in its Finally
    ''' block. ParseMyDoc and Archive add to them, so they only work while ArchiveIt is running.
    ''' </summary>
    Private FileList As List(Of String) = Nothing
    Private lstPeriod As List(Of clsComboItem) = Nothing

#Region " Utilities "

    Private Const mName As String = "modGlobal"

    ''' <summary>
    ''' Only vperiodlist is handled; any other command leaves the result False. Any XML, lookup or
    ''' conversion error is reported and also returns False.
    ''' </summary>
    Public Function ParseMyDoc(ByVal strCmd As String, ByVal strDoc As String, Optional ByVal strIP As String = "") As Boolean
        Dim xmlDoc As XmlDocument = Nothing
        Dim nodeList As XmlNodeList = Nothing
        Dim node As XmlNode = Nothing
        Dim periodItem As clsComboItem = Nothing
        Dim blnResult As Boolean = False

        Try
            xmlDoc = New XmlDocument
            xmlDoc.LoadXml(strDoc)

            Select Case strCmd
                Case "vperiodlist"
                    ' Selects every child element of the document's root element; each child
                    ' becomes one period entry.
                    nodeList = xmlDoc.SelectNodes("*/*")
                    For Each node In nodeList
                        periodItem = New clsComboItem
                        periodItem.Description = node.SelectSingleNode("desc").InnerText
                        ' The index comes from the first sysid attribute on any child element of
                        ' the entry. A missing or non-numeric value throws and ends the whole
                        ' parse.
                        periodItem.Index = CInt(node.SelectSingleNode("*/@sysid").InnerText)
                        periodItem.Name = node.SelectSingleNode("name").InnerText
                        lstPeriod.Add(periodItem)
                    Next

                    ' The result reflects whether any entries were collected. ArchiveIt checks
                    ' lstPeriod's count directly and does not use this return value.
                    If lstPeriod.Count = 0 Then
                        blnResult = False
                    Else
                        blnResult = True
                    End If
            End Select

        Catch ex As Exception
            blnResult = False
            ProcessException(ex, mName, System.Reflection.MethodBase.GetCurrentMethod.Name, True, "")
        Finally
            node = Nothing
            xmlDoc = Nothing
        End Try

        Return blnResult
    End Function

    Public Sub Archive(ByVal myPeriod As String, ByVal myfile As String)
        Dim strFile As String = ""
        Dim gzData As Byte()

        ' Archive sets no SiteIP. Within ArchiveIt, the earlier ServerConnect call has already set
        ' SiteIP to gstrHostAddress on the shared connection.
        gHttpConn.Cookie = gstrCookie
        gHttpConn.SSL = True
        If gblnIsSiteController Then
            gHttpConn.SetParam("cmd", "vtranssetz")
        Else
            gHttpConn.SetParam("cmd", "vperiodreptz")
        End If

        gHttpConn.SetParam("period", myPeriod)
        gHttpConn.SetParam("filename", myfile)

        If gHttpConn.GetData(100000) Then
            ' Makes sure the Client log file directory exists
            If Not Directory.Exists(gstrSiteLogsPath) Then
                Directory.CreateDirectory(gstrSiteLogsPath)
            End If

            ' For example, a folder of C:\Logs\ with name tlog and period 42 gives
            ' C:\Logs\tlog.42.xml.gz. ArchiveIt uses the same formula to decide which files
            ' already exist.
            strFile = gstrSiteLogsPath & myfile & "." & myPeriod & ".xml.gz"
            ' The name comes from the server's period list, so a name that resolves outside the
            ' logs folder, such as one containing ..\, stops the whole archive run.
            If Not IsPathInFolder(gstrSiteLogsPath, strFile) Then
                Throw New ApplicationException("Invalid file name: " & myfile)
            End If

            ' The archived content is the response document's full markup, encoded as UTF-8 and
            ' passed through CompressData.
            gzData = CompressData(System.Text.Encoding.UTF8.GetBytes(gHttpConn.Dom.OuterXml))
            ' FileMode.Create overwrites any existing archive for the same name and period.
            Using fs As New FileStream(strFile, FileMode.Create)
                fs.Write(gzData, 0, gzData.Length)
                fs.Close()
            End Using

            FileList.Add(strFile)
        Else
            ' A failed download throws ApplicationException, which ArchiveIt catches and shows as
            ' "No Data".
            Throw New ApplicationException("No Data")
        End If
    End Sub

    Friend Sub ArchiveIt(ByVal ArchiveAll As Boolean)
        Dim strXML As String = ""
        Dim i As Integer = 0
        Dim strName As String = ""
        Dim strPeriod As String = ""

        Dim iCnt As Integer = 0
        Dim iPrgVal As Integer = 0
        Dim periodItem As clsComboItem = Nothing

        Dim strFileCreated As String = ""
        Dim strMessage As String = ""

        Try

            ' Fresh lists on every run, so files from an earlier run are never reported again.
            FileList = New List(Of String)
            lstPeriod = New List(Of clsComboItem)

            InitProgressForm("Archiving Transactions - Please Wait...", "Please wait while transactions are archived.  Thanks...")
            gfrmProgress.Status = "Getting tLog List "
            gfrmProgress.BarProgress = 5

            strXML = ServerConnect("vperiodlist")
            ' With no period list the method returns without a message; the Finally block still
            ' disposes the progress form.
            If String.IsNullOrEmpty(strXML) Then
                Exit Sub
            End If

            ParseMyDoc("vperiodlist", strXML)
            gfrmProgress.Status = "Processing tLog List"
            gfrmProgress.BarProgress = 10

            ' The remaining 90 percent of the bar is split evenly by integer division. For
            ' example, 4 periods give 22 each, so the bar shows 22, 44, 66 and 88, then 100 when
            ' finished.
            If lstPeriod.Count > 0 Then
                iCnt = 90 \ lstPeriod.Count
            Else
                iCnt = 90
            End If
            iPrgVal = iCnt

            For i = 0 To lstPeriod.Count - 1
                periodItem = lstPeriod(i)
                gfrmProgress.Status = "Processing: " & periodItem.Description
                gfrmProgress.BarProgress = iPrgVal

                strPeriod = periodItem.Index.ToString
                strName = periodItem.Name

                If ArchiveAll Then
                    Archive(strPeriod, strName)
                Else
                    ' Without ArchiveAll, a period is downloaded only when its .xml.gz file is not
                    ' already in the logs folder.
                    If Not File.Exists(gstrSiteLogsPath & strName & "." & strPeriod & ".xml.gz") Then
                        Archive(strPeriod, strName)
                    End If
                End If
                iPrgVal += iCnt
            Next

            ' An empty FileList means every period was skipped or there were none, which produces
            ' the "nothing needed" message.
            If FileList.Count > 0 Then
                strFileCreated = gcstrCrLf
                For Each strFile As String In FileList
                    strFileCreated &= strFile & gcstrCrLf
                Next
                strMessage = "Archive Completed Successfully. The following files were created:" & gcstr2CrLf & strFileCreated
            Else
                strMessage = "Nothing needed to be archived"
            End If

            If gfrmProgress IsNot Nothing Then
                gfrmProgress.Status = "Complete!"
                gfrmProgress.BarProgress = 100
                gfrmProgress.StopDisplay(1)
            End If

            DisplayMessage(strMessage, "Archive Results", MessageBoxButtons.OK, MessageBoxIcon.Information, Nothing)

        Catch ex As ApplicationException
            If gfrmProgress IsNot Nothing Then
                gfrmProgress.BarColor = Drawing.Color.Red
                gfrmProgress.Status = "Failed!!!"
                gfrmProgress.StopDisplay(5)
            End If

            ' ServerConnect raises this message after a server fault it has already shown to the
            ' user, so here the user is logged out through the main form's menu instead of seeing
            ' a second dialog.
            If ex.Message.ToLower.Contains("cannot access controller") Then
                gfrmMain.mnuLogOut.PerformClick()
            Else
                DisplayMessage(ex.Message, "Operation Failed!", MessageBoxButtons.OK, MessageBoxIcon.Error, Nothing)
            End If

        Catch ex As Exception
            If gfrmProgress IsNot Nothing Then
                gfrmProgress.BarColor = Drawing.Color.Red
                gfrmProgress.Status = "Failed!!!"
                gfrmProgress.StopDisplay(5)
            End If
            ProcessException(ex, mName, System.Reflection.MethodBase.GetCurrentMethod.Name, True, "")

        Finally
            ' Runs on success, failure and early exit alike, so the shared lists and the progress
            ' form never outlive one archive run.
            FileList.Clear()
            FileList = Nothing
            lstPeriod.Clear()
            lstPeriod = Nothing
            If gfrmProgress IsNot Nothing Then
                gfrmProgress.Dispose()
                gfrmProgress = Nothing
            End If
        End Try

    End Sub

    Friend Sub InitProgressForm(ByVal Title As String, ByVal Info As String)
        ' Only one progress form exists at a time; any earlier one is disposed first.
        If gfrmProgress IsNot Nothing Then
            gfrmProgress.Dispose()
            gfrmProgress = Nothing
        End If
        gfrmProgress = New frmProgress
        gfrmProgress.Text = Title
        gfrmProgress.lblPleaseWait.Text = Info
        ' Show is non-modal, so the caller keeps running and updates Status and BarProgress while
        ' the form is visible.
        gfrmProgress.Show()

    End Sub

    Friend Sub UpdateGlobalStatusBars()
        If gfrmMain IsNot Nothing Then
            gfrmMain.sbStatusBar.Items("Status").Text = gstrStatus
            ' Status-bar items treat a single & as a mnemonic marker, so doubling it displays a
            ' site name containing & literally.
            gfrmMain.sbStatusBar.Items("SSite").Text = gstrSite.Replace("&", "&&")
            gfrmMain.sbStatusBar.Items("IP").Text = gstrConnectionInfo
            gfrmMain.sbStatusBar.Refresh()
        End If

        If gfrmTViewer IsNot Nothing Then
            gfrmTViewer.sbStatusBar.Items("Status").Text = gstrStatus
            gfrmTViewer.sbStatusBar.Items("SSite").Text = gstrSite.Replace("&", "&&")
            gfrmTViewer.sbStatusBar.Items("IP").Text = gstrConnectionInfo
            gfrmTViewer.sbStatusBar.Refresh()
        End If

        If gfrmTransMgr IsNot Nothing Then
            gfrmTransMgr.sbStatusBar.Items("Status").Text = gstrStatus
            gfrmTransMgr.sbStatusBar.Items("SSite").Text = gstrSite.Replace("&", "&&")
            gfrmTransMgr.sbStatusBar.Items("IP").Text = gstrConnectionInfo
            gfrmTransMgr.sbStatusBar.Refresh()
        End If
    End Sub

    Public Structure TransactionSet
        Public TransTitle As String
        Public TransPeriod As String
        Public TransFileName As String
        Public TransCommand As String
    End Structure

    Public Sub extractImageBinary(ByVal node As XmlNode)
        Dim imageFile As String = ""
        Dim serverImage As String = ""
        Dim sigCapNodes As XmlNodeList = Nothing
        Dim sigcapNode As XmlNode = Nothing

        Dim ImageBinary As Byte() = Nothing

        ' The path is relative to the given node, so only signature captures under that node's
        ' payline list are processed.
        sigCapNodes = node.SelectNodes("trPaylines/trPayline/trpSigCap")
        For Each sigcapNode In sigCapNodes

            If Not sigcapNode.SelectSingleNode("@mime_type") Is Nothing AndAlso _
                Not sigcapNode.SelectSingleNode("@ref") Is Nothing Then

                serverImage = gstrImagesPath & sigcapNode.SelectSingleNode("@ref").InnerText
                ' Entries whose ref would resolve outside the images folder are skipped silently,
                ' and the loop moves on to the next capture.
                If Not IsPathInFolder(gstrImagesPath, serverImage) Then
                    Continue For
                End If

                If File.Exists(serverImage) Then
                    File.Delete(serverImage)
                End If

                ' The element text must be valid Base64. A FormatException is not caught here and
                ' reaches the caller after any earlier images have been written.
                ImageBinary = Convert.FromBase64String(sigcapNode.InnerText)
                Using fs As New FileStream(serverImage, FileMode.Create)
                    fs.Write(ImageBinary, 0, ImageBinary.Length)
                    fs.Close()
                End Using

                ' Convert tiff to gif so it can be viewed
                ' IE does not seem to like to display tiff
                If sigcapNode.SelectSingleNode("@mime_type").InnerText = "image/tiff" Then
                    ' Image.FromFile keeps the file locked until disposed, and Using releases it.
                    ' The GIF copy is named by appending .gif, so sig.tif becomes sig.tif.gif.
                    Using img As Image = Image.FromFile(serverImage)
                        imageFile = serverImage & ".gif"
                        img.Save(imageFile, System.Drawing.Imaging.ImageFormat.Gif)
                    End Using
                End If
            End If
        Next

    End Sub

    Private Function IsPathInFolder(ByVal strFolder As String, ByVal strPath As String) As Boolean
        Try
            ' Both paths are made absolute, so relative parts and .. segments are resolved before
            ' comparing; an empty folder means the current directory.
            Dim strBase As String = Path.GetFullPath(If(String.IsNullOrEmpty(strFolder), ".", strFolder))
            Dim strFull As String = Path.GetFullPath(strPath)
            ' A separator is added to the base only when the folder was empty or already ended
            ' with one.
            If String.IsNullOrEmpty(strFolder) OrElse strFolder.EndsWith(Path.DirectorySeparatorChar) OrElse strFolder.EndsWith(Path.AltDirectorySeparatorChar) Then
                If Not strBase.EndsWith(Path.DirectorySeparatorChar) Then
                    strBase &= Path.DirectorySeparatorChar
                End If
            End If
            ' The target must be strictly longer than the base, so the folder itself never counts
            ' as inside it. The comparison ignores case, and any path error returns False.
            Return strFull.Length > strBase.Length AndAlso strFull.StartsWith(strBase, StringComparison.OrdinalIgnoreCase)
        Catch ex As Exception
            Return False
        End Try
    End Function

    Friend Function ServerConnect(ByVal strCmd As String, Optional ByVal strFile As String = "", Optional ByVal strPeriod As String = "") As String
        Dim strxml As String = ""
        Try

            ' Period and file name are set only for the two archive commands; every call sets cmd,
            ' cookie, SSL and host.
            Select Case strCmd
                Case "vperiodreptz"
                    gHttpConn.SetParam("period", strPeriod)
                    gHttpConn.SetParam("filename", strFile)
                Case "vtranssetz"
                    gHttpConn.SetParam("period", strPeriod)
                    gHttpConn.SetParam("filename", strFile)
            End Select

            gHttpConn.SetParam("cmd", strCmd)
            gHttpConn.Cookie = gstrCookie
            gHttpConn.SSL = True
            gHttpConn.SiteIP = gstrHostAddress

            ' On success the response document's markup is returned as a string; every failure
            ' path returns an empty string or throws.
            If gHttpConn.GetData(100000) Then
                strxml = gHttpConn.Dom.InnerXml
            Else
                Throw New ApplicationException("No Data")
            End If

        Catch ex As ApplicationException
            ' "No Data" is swallowed without a message, and the caller only sees the empty string.
            If ex.Message.ToLower <> "no data" Then
                ProcessException(ex, mName, System.Reflection.MethodBase.GetCurrentMethod.Name, True, "")
            End If
        Catch ex As QualeZo.modCommonGlobal.FaultException
            strxml = ""

            If ex.Message.ToLower.Contains("permission denied") Then
                DisplayMessage("You do not have permission to perform this function", "Permission Denied", MessageBoxButtons.OK, MessageBoxIcon.Error, Nothing)
            ElseIf ex.Message.ToLower.Contains("no credential") Then
                DisplayMessage("Your session has been closed by the server due to inactivity. Please log in again", "Not Logged In", MessageBoxButtons.OK, MessageBoxIcon.Error, Nothing)
            Else
                DisplayMessage(ex.Message, "Controller Session Failed", MessageBoxButtons.OK, MessageBoxIcon.Error, Nothing)
            End If
            ' The specific message has already been shown, and this rethrow carries the text that
            ' ArchiveIt matches to log the user out.
            Throw New ApplicationException("Cannot access controller", ex)
        Catch ex As Exception
            strxml = ""
            ProcessException(ex, mName, System.Reflection.MethodBase.GetCurrentMethod.Name, True, "")
        End Try
        Return strxml
    End Function

#End Region

#Region "Column Header saving widths and heights"

    ''' <summary>
    ''' While set, SaveColumnWidths and SaveColumnPositions (unless forced) do nothing, so layouts
    ''' being applied from the registry are not written straight back.
    ''' </summary>
    Private mblnSizingForm As Boolean

    Public Sub SaveColumnWidths(ByRef Grid As C1.Win.C1FlexGrid.C1FlexGrid)
        Dim cRegistry As New clsRegistry

        Try
            ' Nothing is saved during program initialization or while a stored layout is being
            ' applied.
            If Not gblnIsInitializing Then
                If Not mblnSizingForm Then
                    cRegistry.SectionKey = gstrApplicationKey
                    cRegistry.ValueKey = Grid.Name & "Widths"

                    ' Stored under the grid's name plus "Widths" as name,ratio pairs, where the
                    ' ratio is grid width divided by column width.
                    cRegistry.KeyStringValue = GetColumnWidthsString(Grid)

                End If
            End If
        Catch ex As Exception
            ProcessException(ex, mName, System.Reflection.MethodBase.GetCurrentMethod.Name, True, "")
        End Try
    End Sub

    Public Sub GetColumnWidths(ByVal Grid As C1.Win.C1FlexGrid.C1FlexGrid)
        Dim cRegistry As New clsRegistry

        Try
            mblnSizingForm = True

            cRegistry.SectionKey = gstrApplicationKey
            cRegistry.ValueKey = Grid.Name & "Widths"
            ' Nothing stored yet means a first run: grdLog and grdTrace get built-in layouts of 4
            ' and 7 columns, and other grids get equal widths.
            If String.IsNullOrEmpty(cRegistry.KeyStringValue) Then
                If Grid.Name = "grdLog" Then
                    SetColumnWidths(Grid, "TimeStamp,10.22485,Source,13.93548,Type,19.41573,Message,2.594594")
                ElseIf Grid.Name = "grdTrace" Then
                    SetColumnWidths(Grid, "TimeStamp,11.99291,Src,25.62121,ConnType,22.85135,Conn,17.43299,Dev,19.21591,Data,2.945993,ASCII,7.016598")
                Else
                    SetDefaultColumnWidths(Grid)
                End If
            Else
                SetColumnWidths(Grid, cRegistry.KeyStringValue)
            End If

        Catch ex As Exception
            ' A failure while reading or applying the stored value falls back to equal column
            ' widths.
            SetDefaultColumnWidths(Grid)
        Finally
            mblnSizingForm = False
        End Try

    End Sub

    Private Sub SetDefaultColumnWidths(ByVal Grid As C1.Win.C1FlexGrid.C1FlexGrid)
        Dim iCols As Integer

        Grid.Width = Grid.Parent.Width
        iCols = Grid.Cols.Count

        For i As Integer = 0 To iCols - 1
            ' For example, a parent 900 pixels wide with 4 columns gives each column 225. With
            ' zero columns the loop never runs, so there is no division.
            Grid.Cols(i).Width = Grid.Width \ iCols
        Next
        SaveColumnWidths(Grid)
    End Sub

    ''' <summary>
    ''' Expects alternating column name and width ratio, for example Message,2.594594. A string
    ''' whose pair count does not match the grid's column count is ignored entirely.
    ''' </summary>
    Friend Sub SetColumnWidths(ByVal Grid As C1.Win.C1FlexGrid.C1FlexGrid, ByVal ColWidthsString As String)
        Dim tmparr() As String
        mblnSizingForm = True

        tmparr = ColWidthsString.Split(","c)
        If tmparr.GetUpperBound(0) + 1 = Grid.Cols.Count * 2 Then
            For c As Integer = 0 To tmparr.GetUpperBound(0) Step 2
                ' CInt rounds the ratio, so any ratio of 0.5 or less hides the column. A column
                ' already hidden stays hidden whatever ratio is stored.
                If CInt(tmparr(c + 1)) <> 0 AndAlso Grid.Cols(tmparr(c)).Visible Then
                    Grid.Cols(tmparr(c)).Visible = True
                    ' The ratio turns back into a width against the current grid width. For
                    ' example, an 800-pixel grid with ratio 4 gives 200, so widths scale when the
                    ' grid is resized.
                    Grid.Cols(tmparr(c)).Width = CInt(Grid.Width / CSng(tmparr(c + 1)))
                Else
                    Grid.Cols(tmparr(c)).Visible = False
                End If
            Next
        End If
        mblnSizingForm = False
    End Sub

    ''' <summary>
    ''' Reads the grid's name plus "Cols" value, written by SaveColumnPositions as name,index pairs,
    ''' and moves each named column to its stored index in stored order.
    ''' </summary>
    Friend Sub GetColumnPositions(ByRef Grid As C1.Win.C1FlexGrid.C1FlexGrid)
        Dim cRegistry As New clsRegistry
        Dim tmpArr() As String
        Dim colPositions As String = ""

        Try
            mblnSizingForm = True

            cRegistry.SectionKey = gstrApplicationKey
            cRegistry.ValueKey = Grid.Name & "Cols"
            colPositions = cRegistry.KeyStringValue
            If Not String.IsNullOrEmpty(colPositions) Then
                tmpArr = colPositions.Split(","c)
                If tmpArr.GetUpperBound(0) + 1 = Grid.Cols.Count * 2 Then
                    For c As Integer = 0 To tmpArr.GetUpperBound(0) Step 2
                        Grid.Cols(tmpArr(c)).Move(CType(tmpArr(c + 1), Integer))
                    Next
                End If
            End If

        Catch ex As Exception
            ' An unknown column name or bad index replaces the stored value with the current
            ' layout. Force is needed because mblnSizingForm is still set at this point.
            SaveColumnPositions(Grid, True)
        Finally
            mblnSizingForm = False
        End Try
    End Sub

    Friend Sub SaveColumnPositions(ByRef Grid As C1.Win.C1FlexGrid.C1FlexGrid, Optional ByVal Force As Boolean = False)
        Dim cRegistry As New clsRegistry
        Dim txt As New System.Text.StringBuilder

        Try
            ' Force bypasses the initializing and sizing checks, which is what GetColumnPositions
            ' relies on when it recovers from a bad stored value.
            If Not Force AndAlso (gblnIsInitializing OrElse mblnSizingForm) Then
                Exit Sub
            End If

            For c As Integer = 0 To Grid.Cols.Count - 1
                If c <> 0 Then txt.Append(",")
                ' Produces text such as Date,0,Amount,1, giving each column's name and its current
                ' index in grid order.
                txt.Append(Grid.Cols(c).Name & "," & Grid.Cols(c).Index)
            Next

            cRegistry.SectionKey = gstrApplicationKey
            cRegistry.ValueKey = Grid.Name & "Cols"
            cRegistry.KeyStringValue = txt.ToString
        Catch ex As Exception
            ProcessException(ex, mName, System.Reflection.MethodBase.GetCurrentMethod.Name, True, "")
        End Try
    End Sub

    Friend Function GetColumnWidthsString(ByRef Grid As C1.Win.C1FlexGrid.C1FlexGrid) As String
        Dim txt As New System.Text.StringBuilder
        Dim w As Single

        Try
            SyncLock Grid
                For c As Integer = 0 To Grid.Cols.Count - 1
                    If c <> 0 Then txt.Append(",")
                    ' The code treats a width of -1 as a column using Cols.DefaultSize, so the
                    ' ratio is taken from that default.
                    If Grid.Cols(c).Width = -1 Then
                        w = CSng(Grid.Width / Grid.Cols.DefaultSize)
                    Else
                        w = CSng(Grid.Width / Grid.Cols(c).Width)
                    End If
                    If w > 0 Then
                        txt.Append(Grid.Cols(c).Name & "," & w)
                    End If
                Next
            End SyncLock
            Return txt.ToString
        Catch ex As Exception
            ' On error an empty string is returned. Once saved, GetColumnWidths treats it as
            ' nothing stored and applies the default layout.
            ProcessException(ex, mName, System.Reflection.MethodBase.GetCurrentMethod.Name, True, "")
            Return ""
        End Try

    End Function

#End Region

End Module
