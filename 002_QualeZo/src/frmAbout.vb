Imports System.IO
Imports System.Xml

Partial Public Class frmAbout
    Inherits System.Windows.Forms.Form

    ' Used to store the XML from the topaz environment
    Private mstrXML As String = ""
    ''' <summary>
    ''' Form that gets focus back in FormClosed, and only if it can take focus; Nothing means no
    ''' form is refocused.
    ''' </summary>
    Private mSourceForm As System.Windows.Forms.Form = Nothing

    Public Property SourceForm() As Windows.Forms.Form
        Get
            Return Me.mSourceForm
        End Get
        Set(ByVal value As Windows.Forms.Form)
            Me.mSourceForm = value
        End Set
    End Property

    ' Loads the about window and shows form
    Private Sub frmAbout_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Try
            Me.Cursor = Cursors.WaitCursor

            ' Paired with SaveFormPosition in FormClosing, so both calls use the same second
            ' argument.
            GetFormPosition(Me, True)

            ' Read in the app name and version
            lblAppName.Text = My.Application.Info.ProductName
            lblCopyright.Text = My.Application.Info.Copyright

            ' Add form information into listbox
            PopulateForm()

        Catch ex As Exception
            ProcessException(ex, Me.GetType().Name, System.Reflection.MethodBase.GetCurrentMethod().Name, True, "")
        Finally
            ' Runs even when loading fails, so the wait cursor never stays on.
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Builds one row as "label:&lt;tab&gt;major.minor.release&lt;tab&gt;date - time" and adds it
    ''' with a blank spacer row. If an attribute needed by the chosen branch is missing, the
    ''' exception goes to ProcessException and no row is added.
    ''' </summary>
    Private Sub addVersionToList(ByVal xNode As Xml.XmlNode, ByVal BaseName As String, Optional ByVal useName As Boolean = False, Optional ByVal byRegister As Boolean = False, Optional ByVal regNum As Integer = 0, Optional ByVal regFieldName As String = "")

        Dim strVersion As String = ""
        Dim strName As String = ""

        Try
            With xNode
                If .Attributes.GetNamedItem("dataSubsetName") IsNot Nothing Then
                    strName = .Attributes.GetNamedItem("dataSubsetName").InnerText
                ElseIf .Attributes.GetNamedItem("name") IsNot Nothing Then
                    strName = .Attributes.GetNamedItem("name").InnerText
                End If

                ' The label test is case-insensitive and uses dataSubsetName when present,
                ' otherwise name. For example, name="BaseVer" with BaseName "Topaz Base" gives
                ' "Topaz Base:".
                If strName.ToLower = "base" OrElse strName.ToLower = "basever" Then
                    ' This is the topaz base version

                    If byRegister = True Then
                        strVersion = BaseName & " - Reg-" & regNum & ":" & gcstrTab
                    Else
                        strVersion = BaseName & ":" & gcstrTab
                    End If
                ElseIf useName = True Then
                    ' The register suffix is added only when the label equals regFieldName,
                    ' ignoring case. For example, name="topaz", regNum 3 and regFieldName "topaz"
                    ' give "topaz - Reg-3:", while name="poe" gives "poe:".
                    If byRegister = True Then
                        ' This is a register -based dataSubset (like Poe) so the name like the register
                        If .Attributes.GetNamedItem("name").InnerText.ToLower = regFieldName.ToLower Then
                            strVersion = .Attributes.GetNamedItem("name").InnerText & " - Reg-" & regNum & ":" & gcstrTab
                        Else
                            strVersion = .Attributes.GetNamedItem("name").InnerText & ":" & gcstrTab
                        End If
                    Else
                        strVersion = .Attributes.GetNamedItem("name").InnerText & ":" & gcstrTab
                    End If
                Else
                    If byRegister = True Then
                        ' This is a register -based dataSubset
                        If .Attributes.GetNamedItem("dataSubsetName").InnerText.ToLower = regFieldName.ToLower Then
                            strVersion = .Attributes.GetNamedItem("dataSubsetName").InnerText & " - Reg-" & regNum & ":" & gcstrTab
                        Else
                            strVersion = .Attributes.GetNamedItem("dataSubsetName").InnerText & ":" & gcstrTab
                        End If
                    Else
                        strVersion = .Attributes.GetNamedItem("dataSubsetName").InnerText & ":" & gcstrTab
                    End If

                End If

                ' Each version part is appended only if its attribute exists. For example, major 2
                ' and minor 5 with no release give "2.5".
                If .Attributes.GetNamedItem("majorVersionNr") IsNot Nothing Then
                    strVersion &= .Attributes.GetNamedItem("majorVersionNr").InnerText
                End If

                If .Attributes.GetNamedItem("minorVersionNr") IsNot Nothing Then
                    strVersion &= "." & .Attributes.GetNamedItem("minorVersionNr").InnerText
                End If

                If .Attributes.GetNamedItem("releaseVersionNr") IsNot Nothing Then
                    strVersion &= "." & .Attributes.GetNamedItem("releaseVersionNr").InnerText
                End If

                If .Attributes.GetNamedItem("timeStamp") IsNot Nothing Then
                    ' The timestamp goes after a tab, so it lines up with the third tab offset.
                    strVersion &= gcstrTab & ParseDateTime(.Attributes.GetNamedItem("timeStamp").InnerText)
                End If

                ' The empty item adds spacing between component rows.
                lstVersions.Items.Add(strVersion)
                lstVersions.Items.Add("")

            End With


        Catch ex As Exception
            ProcessException(ex, Me.GetType().Name, System.Reflection.MethodBase.GetCurrentMethod().Name, True, "")
        End Try
    End Sub

    Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' NAME: PopulateForm
    ''' PURPOSE: Fills the form information
    ''' VARIABLES:
    ''' RETURNS: None
    '''
    ''' REVISION HISTORY
    ''' 06/06/09 New
    ''' </summary>
    ''' <remarks></remarks>
    Friend Function PopulateForm() As Boolean

        Dim intIndex As Integer = 0
        Dim intReg As Integer = 0

        Dim xnodes As XmlNodeList = Nothing
        Dim xnscs As XmlNodeList = Nothing
        Dim xDoc As XmlDocument = Nothing

        Try

            ' Cleared first, so only a retrieval made during this call can enable the XML branch
            ' below.
            mstrXML = ""
            ' These offsets place the Item, Version and Release Date columns; each gcstrTab in a
            ' row moves the text to the next offset.
            lstVersions.UseCustomTabOffsets = True
            With lstVersions.CustomTabOffsets
                .Add(120)
                .Add(200)
                .Add(250)
            End With

            ' If user is logged in, display controller version information
            If gblnLoggedIn = True AndAlso (Not String.IsNullOrEmpty(gstrSite)) Then
                lstVersions.Items.Add("Site Name:" & gcstrTab & gstrSite)
            Else    'not logged in
                lstVersions.Items.Add("Site Name:" & gcstrTab & gcstrOpenParen & "Not Logged In" & gcstrCloseParen)
            End If
            lstVersions.Items.Add("")
            lstVersions.Items.Add("Item" & gcstrTab & "Version" & gcstrTab & "Release Date - Time")
            lstVersions.Items.Add(gcstrAboutUnderline)
            lstVersions.Items.Add("")
            ' The creation time of the executable in the program's folder is shown as this
            ' program's release time.
            lstVersions.Items.Add(gstrApplicationName & gcstrTab & gstrApplicationVersion & gcstrTab & File.GetCreationTime(gstrStartupPath & My.Application.Info.AssemblyName & ".exe").ToString("yyyy-MM-dd - HH:mm:ss"))
            ' The program's own row comes before any controller data, whether or not the user is
            ' logged in.
            lstVersions.Items.Add("")
            ' A fault containing "no credential" shows a warning and clears gblnLoggedIn. mstrXML
            ' then stays empty and the log-in prompt is shown instead. Any other fault is rethrown
            ' to the outer handler, and the method returns False.
            If gblnLoggedIn = True Then
                Try
                    xDoc = RetrieveXMLDocument("vAppInfo", False, False)
                    mstrXML = xDoc.OuterXml
                Catch fex As FaultException
                    If fex.Message.ToLower.Contains("no credential") Then
                        DisplayMessage("Your session has expired, and version information for the controller cannot be retrieved. Please log in again", "Session Expired", MessageBoxButtons.OK, MessageBoxIcon.Warning, Nothing)
                        gblnLoggedIn = False
                    Else
                        Throw
                    End If
                End Try
            End If


            ' A non-empty mstrXML means xDoc was set by the retrieval above.
            If Not String.IsNullOrEmpty(mstrXML) Then

                If xDoc.DocumentElement.SelectNodes("//suiteVersions/version") IsNot Nothing Then
                    xnodes = xDoc.DocumentElement.SelectNodes("//suiteVersions/version")
                    For intIndex = 0 To xnodes.Count - 1
                        ' Suite rows pass no useName, so non-base nodes are labelled by
                        ' dataSubsetName.
                        addVersionToList(xnodes(intIndex), "Suite Base")
                    Next
                End If

                If xDoc.DocumentElement.SelectNodes("//newproVersions/version") IsNot Nothing Then
                    xnodes = xDoc.DocumentElement.SelectNodes("//newproVersions/version")
                    For intIndex = 0 To xnodes.Count - 1
                        ' NewPro, GemPro and Topaz rows pass useName, so non-base nodes are
                        ' labelled by their name attribute.
                        addVersionToList(xnodes(intIndex), "NewPro Base", True)
                    Next
                End If

                If xDoc.DocumentElement.SelectNodes("//gemproVersions/version") IsNot Nothing Then
                    xnodes = xDoc.DocumentElement.SelectNodes("//gemproVersions/version")
                    For intIndex = 0 To xnodes.Count - 1
                        addVersionToList(xnodes(intIndex), "GemPro Base", True)
                    Next
                End If

                If xDoc.DocumentElement.SelectNodes("//topazVersions/version") IsNot Nothing Then
                    xnodes = xDoc.DocumentElement.SelectNodes("//topazVersions/version")
                    For intIndex = 0 To xnodes.Count - 1
                        addVersionToList(xnodes(intIndex), "Topaz Base", True)
                    Next
                End If

                ' Each register's child version nodes get its sysid as the register number. For
                ' example, sysid="2" with a version named "topaz" gives "topaz - Reg-2:". A sysid
                ' that CInt cannot convert ends the method through the outer handler.
                If xDoc.DocumentElement.SelectNodes("//topazVersions/register") IsNot Nothing Then
                    xnodes = xDoc.DocumentElement.SelectNodes("//topazVersions/register")
                    For intIndex = 0 To xnodes.Count - 1
                        xnscs = xnodes(intIndex).SelectNodes("version")
                        For intReg = 0 To xnscs.Count - 1
                            addVersionToList(xnscs(intReg), "Topaz Base", True, True, CInt(xnodes(intIndex).Attributes.GetNamedItem("sysid").InnerText), "topaz")
                        Next

                    Next
                End If
            Else
                lstVersions.Items.Add("")
                lstVersions.Items.Add("Please log in to view site controller software and versions")
            End If

            ' True tells the caller the list was filled without an exception reaching this method.
            Return True

        Catch ex As Exception
            ProcessException(ex, Me.GetType().Name, System.Reflection.MethodBase.GetCurrentMethod().Name, True, "")
            ' The list may already hold the rows added before the failure.
            Return False
        Finally

            xnodes = Nothing
            xnscs = Nothing
            xDoc = Nothing

        End Try

    End Function


    ''' <summary>
    ''' NAME: ParseDateTime
    ''' PURPOSE: Converts an ISO 8601 date/time string into readable elements
    ''' VARIABLES: oldDateTime, as ISO 8601 string
    ''' RETURNS: Human readable date/time (EX:"2010-05-19T10:21:44.911-05:00")
    '''
    ''' REVISION HISTORY
    ''' 5/20/2010 New
    ''' </summary>
    Private Function ParseDateTime(ByVal oldDateTime As String) As String

        ' String.Format treats the first 10 characters as the format text, and with no
        ' placeholders they come back unchanged. For example, "2010-05-19T10:21:44.911-05:00"
        ' gives "2010-05-19".
        Dim strDate As String = String.Format(oldDateTime.Substring(0, 10), "MM/dd/yyyy")

        ' Characters 11 to 18 are the clock time, so the example above becomes "2010-05-19 -
        ' 10:21:44". Input shorter than 19 characters throws, and addVersionToList's handler
        ' catches it.
        Return strDate & " - " & oldDateTime.Substring(11, 8)

    End Function

    Private Sub frmAbout_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        ' Saved on every close so GetFormPosition can restore the window's placement on the next
        ' load.
        SaveFormPosition(Me, True)

    End Sub

    Private Sub frmAbout_FormClosed(sender As Object, e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed

        ' CanFocus is checked because the source form may be hidden or disabled by the time this
        ' window closes.
        If mSourceForm IsNot Nothing AndAlso mSourceForm.CanFocus = True Then
            mSourceForm.Focus()
        End If


    End Sub
End Class
