' Saves the selected Outlook mail or report item as files in a per-item queue folder, and keeps
' the user's XML queue list in step with the folders on disk. GetInsuredName checks the typed
' File# or Claim# through the web service and unlocks the submit controls only when exactly one
' record comes back. GetReportDocument either saves the chosen report attachment or writes the
' message body as the report. For the body it calls GetHeader to fill the shared headerToWrite
' field, then WriteHeader and SetImageLinkForInlineImage to finish HTML output.
' DeleteFromQueueFile drops one entry from <Username>Queue.xml and deletes its folder. These
' methods read the form-level Mailitem, ReportItem and IsMailItem fields, so IsMailItem must match
' whichever item is set before any of them runs.
Imports System.ComponentModel
Imports Microsoft.Office.Interop.Outlook
Imports System.IO
Imports System.Xml
Imports System.Text.RegularExpressions


Partial Public Class frmAddIn192
    Inherits System.Windows.Forms.Form

#Region "Global Declaration"
#End Region

#Region "Private Methods"

    ''' <summary>
    ''' Looks up the insured and claimant names for the number in txtFile and sets up the form for
    ''' queuing only when the lookup returns exactly one row. Every failure is reported through
    ''' ToolStripStatusLabel1 and the log rather than thrown.
    ''' </summary>
    Private Sub GetInsuredName()
        Try
            Dim ds As New DataSet()
            Dim dv As DataView
            Dim strXMLData As String = ""
            web = New Outlookservice.OutlookWebServices()
            web.Url = GetConfigValueFromKey("WebServiceURL")
            web.Proxy = proxyObject
            ' The boolean sent to the service is False for "File#" and True for "Claim#". With any
            ' other option text no call is made, so ds stays a new DataSet with no tables and the
            ' code falls through to the "Problem occured" message.
            If (cmbOptions.Text = "File#") Then
                ds = web.GetInsuredName(CompanyID, Username, Password, UserID, AcId, RoleID, False, txtFile.Text.Trim())
            Else
                If (cmbOptions.Text = "Claim#") Then
                    ds = web.GetInsuredName(CompanyID, Username, Password, UserID, AcId, RoleID, True, txtFile.Text.Trim())
                End If
            End If

            If ds IsNot Nothing AndAlso ds.Tables.Count > 0 AndAlso ds.Tables(0).Rows.Count > 0 Then
                dv = New DataView(ds.Tables(0), "", "", DataViewRowState.CurrentRows)
                ' Exactly one row is required. Both zero rows and several rows lead to the "does
                ' not exists" message.
                If dv.Count = 1 Then
                    btnSubmit.Enabled = True
                    btnAddToQueue.Enabled = True
                    btnAddToQueue.Focus()
                    ' Making txtFile read-only and disabling the lookup button stops the number
                    ' from being edited after a successful lookup.
                    txtFile.ReadOnly = True
                    BtnGetEnsuredName.Enabled = False

                    lblInsuredName.Visible = True
                    lbInsuredname.Visible = True

                    ' The company column is used only when both name parts are blank. If just one
                    ' part is blank, the label shows the other part joined by a space. For
                    ' example, a blank first name and a last name "X" give " X".
                    If Not (dv(0)("InsuredFName").ToString().Trim() = "" And dv(0)("InsuredLName").ToString().Trim() = "") Then
                        lblInsuredName.Text = dv(0)("InsuredFName").ToString() + " " + dv(0)("InsuredLName").ToString()
                    Else
                        lblInsuredName.Text = dv(0)("insuredCompany").ToString()

                    End If

                    ' The claimant label follows the same rule as the insured label, falling back
                    ' to the companyName column.
                    If Not (dv(0)("ClaimantFName").ToString().Trim() = "" And dv(0)("ClaimantLName").ToString().Trim() = "") Then
                        lblClaimantName.Text = dv(0)("ClaimantFName").ToString() + " " + dv(0)("ClaimantLName").ToString()
                    Else
                        lblClaimantName.Text = dv(0)("companyName").ToString()

                    End If

                    ToolStripStatusLabel1.Text = ""
                    setGrpBoxVisibility(True)
                Else
                    WriteLog(vbCrLf + Now + vbCrLf + "This File#/Claim# does not exists.Refresh the list & try again.", "")
                    ToolStripStatusLabel1.ForeColor = Color.Black
                    ToolStripStatusLabel1.Text = "This File#/Claim# does not exists. Refresh the list and try again."

                End If
            Else
                WriteLog(vbCrLf + Now + vbCrLf + "Problem occured while retrieving the File/Claim List.Please try again.", "")
                ToolStripStatusLabel1.ForeColor = Color.Black
                ToolStripStatusLabel1.Text = "Problem occured while retrieving the File/Claim List.Please try again."
            End If
        Catch ex As System.Exception
            ' Errors from the web service call, such as a failed request, also land here and are
            ' shown in red with the exception text.
            ToolStripStatusLabel1.ForeColor = Color.Red
            ToolStripStatusLabel1.Text = ex.Message + " (Please email the log file by clicking on 'Email Log' button)"
            WriteLog(vbCrLf + Now + vbCrLf + ex.Message + vbCrLf + ex.Source + vbCrLf + ex.StackTrace, "")
        End Try
    End Sub

    ''' <summary>
    ''' Removes the EntryId node that matches both ids from the user's queue XML, saves the file,
    ''' and then deletes that entry's folder under the store's folder. If the file has no matching
    ''' node, it instead deletes the whole QueueSubDir and strtempSubDir folders. Any error is
    ''' reported through CallUpdateStatus and the log, not thrown.
    ''' </summary>
    Private Sub DeleteFromQueueFile(ByVal StoreIdValue As String, ByVal EntryIdValue As String)
        Try
            DirPath = GetPath()
            path = DirPath + "\" + Username + "Queue.xml"
            Dim xdoc As New XmlDocument()
            If File.Exists(path) Then
                xdoc.Load(path)
                ' Both ids are placed inside single quotes and compared as literal attribute
                ' values. A match therefore needs the StoreId Value and the EntryId IdValue to be
                ' equal to the arguments exactly.
                Dim xpath As String = "/Root/StoreId[@Value='" & StoreIdValue & "']/EntryId[@IdValue= '" & EntryIdValue & "']"
                Dim n As XmlNode = xdoc.SelectSingleNode(xpath)
                If n IsNot Nothing Then
                    Dim parent As XmlNode = n.ParentNode
                    Dim ParentCount As Integer = parent.ChildNodes.Count
                    ' When this entry is the store's only child node, the whole StoreId element is
                    ' removed, so no empty store element is left behind in the XML.
                    If ParentCount = 1 Then
                        parent.ParentNode.RemoveChild(parent)
                    Else
                        n.ParentNode.RemoveChild(n)
                    End If
                    ' The XML is saved before any folder is deleted. The detached node n still
                    ' holds its FolderPath child, so it can be read after the removal.
                    xdoc.Save(path)
                    ' Deletes DirPath\<store location>\<FolderPath> recursively. If that folder is
                    ' missing, Directory.Delete throws and the catch reports it, but the XML has
                    ' already been saved without the entry.
                    Directory.Delete(DirPath & "\" & GetStroreLocationNew(StoreIdValue) & "\" & n("FolderPath").InnerText, True)
                    ' The store folder is removed only once it has no subfolders and no files left.
                    Dim di As New DirectoryInfo(DirPath & "\" & GetStroreLocationNew(StoreIdValue))
                    Dim nStoreCount As Integer = di.GetDirectories().Length
                    Dim nEntryCount As Integer = di.GetFiles().Length
                    If nStoreCount <= 0 AndAlso nEntryCount <= 0 Then
                        Directory.Delete(DirPath & "\" & GetStroreLocationNew(StoreIdValue), True)
                    End If
                Else
                    ' No node matched, so the folders of the current queue item are cleared rather
                    ' than an entry folder.
                    If Directory.Exists(QueueSubDir) Then
                        Directory.Delete(QueueSubDir, True)
                    End If
                    If Directory.Exists(strtempSubDir) Then
                        Directory.Delete(strtempSubDir, True)
                    End If
                End If
            End If
        Catch ex As System.Exception
            CallUpdateStatus(ex.Message, Color.Red)
            WriteLog((vbCrLf + Now + vbCrLf + ex.Message + vbCrLf + ex.Source + vbCrLf + ex.StackTrace), "")
        End Try
    End Sub
    ''' <summary>
    ''' Builds headerToWrite as lines of the form "Name: value". A mail item gets Date, From, To,
    ''' Subject and Cc lines, while a report item gets only a Subject line. Each line ends with CR
    ''' LF. For HTML mail, a "&lt;br /&gt;" follows each line so the lines also break when the HTML
    ''' is rendered. Errors are logged and re-thrown to the caller.
    ''' </summary>
    Private Sub GetHeader()
        Try
            headerToWrite = ""
            ' The string is cleared first because each call rebuilds it from scratch and every
            ' later step appends to it.
            If IsMailItem Then
                WriteLog("IsMailItem", "")
                If Not Mailitem.ReceivedTime.ToString().Trim() = "" Then
                    WriteLog("Mailitem.ReceivedTime.ToString : " + Mailitem.ReceivedTime.ToString(), "")
                    headerToWrite += "Date: " + Mailitem.ReceivedTime.ToString() + vbCrLf
                    If Mailitem.BodyFormat = OlBodyFormat.olFormatHTML Then
                        headerToWrite += " <br /> "
                    End If
                End If
                If Mailitem.SenderEmailAddress IsNot Nothing Then
                    WriteLog("Mailitem.SenderEmailAddress.ToString : " + Mailitem.SenderEmailAddress.ToString(), "")
                    ' An address containing "CN=" is a directory-style Exchange name rather than
                    ' SMTP, so the field CorrectEmailAddress is written in its place.
                    If (Mailitem.SenderEmailAddress.ToUpper().Contains("CN=")) Then
                        headerToWrite += "From: " + CorrectEmailAddress + vbCrLf
                    Else
                        headerToWrite += "From: " + Mailitem.SenderEmailAddress + vbCrLf
                    End If
                    If Mailitem.BodyFormat = OlBodyFormat.olFormatHTML Then
                        headerToWrite += "  <br /> "
                    End If
                End If
                If Mailitem.To IsNot Nothing Then
                    WriteLog("Mailitem.To.ToString : " + Mailitem.To.ToString(), "")
                    headerToWrite += "To: " + Mailitem.To + vbCrLf
                    If Mailitem.BodyFormat = OlBodyFormat.olFormatHTML Then
                        headerToWrite += "  <br /> "
                    End If
                End If
                If Mailitem.Subject IsNot Nothing Then
                    WriteLog("Mailitem.Subject.ToString : " + Mailitem.Subject.ToString(), "")
                    headerToWrite += "Subject: " + Mailitem.Subject + vbCrLf
                    If Mailitem.BodyFormat = OlBodyFormat.olFormatHTML Then
                        headerToWrite += "  <br /> "
                    End If
                End If
                If Mailitem.CC IsNot Nothing Then
                    WriteLog("Mailitem.CC.ToString : " + Mailitem.CC.ToString(), "")
                    headerToWrite += "Cc: " + Mailitem.CC + vbCrLf
                    If Mailitem.BodyFormat = OlBodyFormat.olFormatHTML Then
                        headerToWrite += "  <br /> "
                    End If
                End If
            Else
                ' A report item contributes only its subject to the header.
                WriteLog("IsReportItem", "")
                If (ReportItem.Subject IsNot Nothing) Then
                    WriteLog("ReportItem.Subject.ToString : " + ReportItem.Subject.ToString(), "")
                    headerToWrite += "Subject: " + ReportItem.Subject + vbCrLf
                End If
            End If
            WriteLog("GetHeader() successfull.", "")
        Catch ex As System.Exception
            WriteLog("Error inside GetHeader(): " + ex.ToString(), "")
            ' Re-throwing passes the failure to the caller; in GetReportDocument that means its
            ' outer catch shows a message box.
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Reads the whole file, inserts a div holding headerToWrite right after the first &lt;head
    ''' ...&gt; tag, and writes the text back over the file. Failures are only logged.
    ''' </summary>
    Private Sub WriteHeader(ByVal Flpath As String)
        Dim checker As String = String.Empty
        Try
            Dim sr As New StreamReader(Flpath)
            Dim TextToChange As String = sr.ReadToEnd()
            sr.Close()
            ' "(?s)" lets ".*?" span line breaks, and the lazy match stops at the first ">". The
            ' match therefore runs from the first "<head" to the end of that tag, even when its
            ' attributes span several lines.
            Dim sToMatch As String = "(<head)(?s)(.*?)(>)"
            Dim finaltext As String = Nothing
            Dim rgx As New Regex(sToMatch, RegexOptions.IgnoreCase)
            ' The match ignores case, so finaltext carries the tag text as written in the file.
            Dim rgxMatch As Match = rgx.Match(TextToChange)
            If rgxMatch.Success Then

                ' For a file that begins "<html><head>", finaltext becomes "<head>", CR LF,
                ' "<div>", CR LF, the header text, CR LF and "<br /></div>", so the header sits
                ' directly after the tag.
                finaltext = rgxMatch.Value + vbCrLf & "<div>" + vbCrLf & headerToWrite + vbCrLf & "<br /></div>"

            Else
                checker = "Could not find match"
            End If
            ' The count of 1 limits the replacement to the first match.
            TextToChange = rgx.Replace(TextToChange, finaltext, 1)
            Dim wr = New StreamWriter(Flpath)
            wr.Write(TextToChange)
            wr.Close()
        Catch ex As System.Exception
            ' checker stays empty unless no head tag matched, so the log entry shows whether the
            ' tag was missing.
            WriteLog((checker + vbCrLf + ex.Message), "")
        End Try
    End Sub

    ''' <summary>
    ''' Returns the sender's SMTP address, or "" when it cannot be worked out. Every failure is
    ''' logged and turned into "". For Exchange senders the address comes from the ExchangeUser.
    ''' Otherwise it is cut out of a header text read through the PropertyAccessor.
    ''' </summary>
    Private Function GetCorrectSenderMail() As String
        Dim SenderEmail As String = ""
        Dim strTemp As String = ""
        Try

            ' "ex" marks an Exchange sender. Resolving it through the MAPI namespace gives its
            ' PrimarySmtpAddress. If GetExchangeUser returns Nothing, the next line throws and the
            ' catch returns "".
            If (Mailitem.SenderEmailType.ToLower() = "ex") Then

                WriteLog(vbCr & vbLf & "        ----------Mail From Exchange Server:---------" & vbCr & vbLf & vbCr & vbLf & Mailitem.SenderEmailAddress, "")
                Dim rec As Recipient = app.GetNamespace("MAPI").CreateRecipient(Mailitem.SenderEmailAddress)
                Dim exUser As ExchangeUser = rec.AddressEntry.GetExchangeUser()
                strTemp = exUser.PrimarySmtpAddress
                SenderEmail = strTemp.Trim()
                ' Exit Try skips the Else branch and goes on to the logging and Return after the
                ' Try block.
                Exit Try
            Else
                strTemp = (Mailitem.PropertyAccessor.GetProperty("http://schemas.microsoft.com/mapi/proptag/0x007D001E")).ToString
                WriteLog(vbCr & vbLf & "        ----------Mail using Property Accessor:---------" & vbCr & vbLf & vbCr & vbLf & strTemp, "")
                If (strTemp.Contains("Delivered-To:")) Then
                    strTemp = strTemp.Substring(0, strTemp.IndexOf("Delivered-To:"))
                    strTemp = strTemp.Substring(strTemp.IndexOf("Return-Path:"))
                    strTemp = strTemp.Replace("Return-Path:", "")
                    strTemp = strTemp.Replace("<", "")
                    strTemp = strTemp.Replace(">", "")
                    SenderEmail = strTemp.Trim()
                End If
            End If
        Catch exc As System.Exception
            WriteLog("Error while reading sender email address - " & exc.Message, "")
            SenderEmail = ""
        End Try

        WriteLog(vbCr & vbLf & "SenderEmail : " & SenderEmail, "")
        Return SenderEmail
    End Function

    ''' <summary>
    ''' Rewrites each "cid:" image reference in the saved HTML file to a URL under systemURL, using
    ''' the EmailImages table whose keys are content ids and whose values are file names. Errors are
    ''' only logged.
    ''' </summary>
    Private Sub SetImageLinkForInlineImage(ByVal filename As String)

        Try
            WriteLog("Entered into Setting link for embedded images in html file", "")
            Dim strRepPath As String = String.Empty
            ' In both branches, strRepPath ends up as reppath without its first characters. For
            ' "./UPLOADS/_DEFAULT/x" it becomes "UPLOADS/_DEFAULT/x". In the other branch, the
            ' first three characters of the combined path are dropped.
            If reppath.StartsWith("./UPLOADS/_DEFAULT") Then
                strRepPath = System.IO.Path.Combine(reprootpathE, reppath.Substring(2))
                strRepPath = reppath.Substring(2)
            Else
                strRepPath = System.IO.Path.Combine(reprootpath, reppath.Substring(2))
                strRepPath = strRepPath.Substring(3)
            End If

            ' The file is read and written again for each entry, so each replacement works on the
            ' text left by the previous one.
            For Each objectitem As DictionaryEntry In EmailImages
                Dim sr As New StreamReader(filename)
                Dim TextToChange As String
                TextToChange = sr.ReadToEnd()
                sr.Close()
                Dim sToMatch As String = """cid:" + objectitem.Key.ToString + "(.+?)"""
                Dim finaltext As String = """" + systemURL + "/" + strRepPath + "/" + objectitem.Value.ToString + """"
                Dim rgx As New Regex(sToMatch)
                TextToChange = rgx.Replace(TextToChange, finaltext, 1)
                Dim wr = New StreamWriter(filename)
                wr.Write(TextToChange)
                wr.Close()
                WriteLog("Path for file " + objectitem.Value.ToString() + " is " + finaltext, "")
            Next

        Catch ex As System.Exception
            WriteLog((vbCrLf + Now + vbCrLf + ex.Message + ex.Source + ex.StackTrace), "")
        End Try
    End Sub
    ''' <summary>
    ''' Produces the report document in QueueSubDir. When an attachment row is marked as the report,
    ''' that attachment is saved there, and when UploadEmailBody is at least 4 the body is also
    ''' written under Attachments. Otherwise the body, or a fixed placeholder page, is written as
    ''' the report itself. Errors are shown in a message box and logged, and the Outlook security
    ''' prompts are turned back on in every case.
    ''' </summary>
    Private Sub GetReportDocument(ByVal QueueSubDir As String)
        Try
            ' Outlook object model and CDO warning prompts are suppressed while attachments and
            ' bodies are read. The Finally block turns them back on.
            SecurityManager1.DisableOOMWarnings = True
            SecurityManager1.DisableCDOWarnings = True
            WriteLog("Entered into GetReportDocument()", "")
            For Each dr As DataRow In dtAttachmentList.Rows
                WriteLog("Entered in for Loop inside GetReportDocument()", "")
                WriteLog("Value for Include: " + dr("Include").ToString(), "")
                WriteLog("Value for Report: " + dr("Report").ToString(), "")
                WriteLog("Value for PDF: " + dr("PDF").ToString(), "")
                ' A row qualifies when Include is "True", Report is "Y" and UploadOption is not 4.
                ' If several rows qualify, the last one wins. The loop only assigns, so if no row
                ' qualifies, SelectedReportFileName keeps whatever value it held before.
                If dr("Include").ToString() = "True" And dr("Report").ToString() = "Y" And UploadOption - 1 <> 3 Then
                    WriteLog("Retriving SelectedReportFileName and SelectedReportFileChecked", "")
                    SelectedReportFileName = dr("AttachmentList").ToString()
                    ' Mailindex is used as the index into the item's Attachments collection, which
                    ' Outlook numbers from 1.
                    SelectedReportFileNameIndex = CInt(dr("Mailindex"))
                    WriteLog("SelectedReportFileName = " + SelectedReportFileName, "")
                    SelectedReportFileChecked = dr("PDF").ToString()
                    WriteLog("SelectedReportFileChecked = " + SelectedReportFileChecked, "")
                End If
            Next
            WriteLog("For loop completed.", "")
            If SelectedReportFileName <> "" Then
                Dim FileName As String = QueueSubDir + _
                        "\" + SelectedReportFileName
                ' The trailing separator keeps a sibling folder from passing as the queue folder.
                ' For example, with QueueSubDir "C:\Q\A", the name "..\x.pdf" resolves to
                ' "C:\Q\x.pdf". That path does not start with "C:\Q\A\", so this throws. The
                ' prefix "C:\Q\AB" is also rejected.
                Dim QueueDirFullPath As String = System.IO.Path.GetFullPath(QueueSubDir).TrimEnd(System.IO.Path.DirectorySeparatorChar) + System.IO.Path.DirectorySeparatorChar
                If Not System.IO.Path.GetFullPath(FileName).StartsWith(QueueDirFullPath, StringComparison.OrdinalIgnoreCase) Then
                    Throw New System.Exception("Invalid attachment file name: " + SelectedReportFileName)
                End If
                WriteLog("FileName=" + FileName, "")
                If (IsMailItem) Then
                    WriteLog("IsMailItem", "")
                    ' These checks only write to the log; execution still reaches SaveAsFile, so a
                    ' missing item ends in an exception that the outer catch reports.
                    If (Mailitem Is Nothing) Then
                        WriteLog("MailItem is nothing.", "")
                    End If

                    If (Mailitem.Attachments Is Nothing) Then
                        WriteLog("Mailitem.Attachments is nothing.", "")
                    End If


                    If (Mailitem.Attachments.Item(SelectedReportFileNameIndex) Is Nothing) Then
                        WriteLog("Mailitem.Attachments.Item(SelectedReportFileName) is nothing.", "")
                    End If


                    Mailitem.Attachments.Item(SelectedReportFileNameIndex).SaveAsFile(FileName)

                Else
                    WriteLog("IsReportItem", "")
                    If (ReportItem Is Nothing) Then
                        WriteLog("ReportItem is nothing.", "")
                    End If

                    If (ReportItem.Attachments Is Nothing) Then
                        WriteLog("ReportItem.Attachments is nothing.", "")
                    End If

                    If (ReportItem.Attachments.Item(SelectedReportFileNameIndex) Is Nothing) Then
                        WriteLog("ReportItem.Attachments.Item(SelectedReportFileName) is nothing.", "")
                    End If

                    ReportItem.Attachments.Item(SelectedReportFileNameIndex).SaveAsFile(FileName)
                End If
                WriteLog("Attachment saved as : " + FileName, "")

                ' UploadEmailBody of 4 or more also saves the body as an extra file named
                ' strEmailBodyFormat in the Attachments subfolder.
                If UploadEmailBody - 1 >= 3 Then

                    Dim AttFileName As String = QueueSubDir + _
                        "\Attachments\" + strEmailBodyFormat
                    WriteLog("AttFileName=" + AttFileName, "")
                    ' An existing body file is left alone, because every write below appends to
                    ' the file and would otherwise add a second copy.
                    If Not File.Exists(AttFileName) Then
                        If Not Directory.Exists(QueueSubDir + "\Attachments\") Then
                            WriteLog("Created Directory : " + QueueSubDir + "\Attachments\", "")
                            Directory.CreateDirectory(QueueSubDir + "\Attachments\")
                        End If
                        If (IsMailItem) Then
                            WriteLog("IsMailItem", "")
                            If Mailitem.Body IsNot Nothing Then
                                ' Plain text is written as the header, a blank line, then the body
                                ' with trailing whitespace trimmed, all appended in that order.
                                If (Mailitem.BodyFormat = OlBodyFormat.olFormatPlain) Then
                                    If (chkIncludeHeader.Checked) Then
                                        GetHeader()
                                        WriteLog("headerToWrite : " & headerToWrite, "")
                                        My.Computer.FileSystem.WriteAllText(AttFileName, _
                                        headerToWrite + vbCrLf, True)
                                        WriteLog("Saved HeadeToWrite:", "")
                                        My.Computer.FileSystem.WriteAllText(AttFileName, _
                            vbCrLf, True)
                                    End If
                                    My.Computer.FileSystem.WriteAllText(AttFileName, _
                            Mailitem.Body.TrimEnd() + vbCrLf, True)
                                Else
                                    ' HTML is written first and then changed in place on disk:
                                    ' CheckForHtmlTag, then the image links, then
                                    ' CheckForEncoding, and last the header after the head tag.
                                    ' WriteHeader needs a head tag in the file to match.
                                    My.Computer.FileSystem.WriteAllText(AttFileName, _
                            Mailitem.HTMLBody.TrimEnd() + vbCrLf, True)
                                    CheckForHtmlTag(AttFileName)
                                    SetImageLinkForInlineImage(AttFileName)
                                    CheckForEncoding(AttFileName)
                                    If (chkIncludeHeader.Checked) Then
                                        GetHeader()
                                        WriteHeader(AttFileName)
                                    End If
                                End If
                            Else
                                ' A body of Nothing still produces a file containing one line
                                ' break, so the expected file exists.
                                My.Computer.FileSystem.WriteAllText(AttFileName, _
                            vbCrLf, True)
                            End If
                        Else
                            WriteLog("IsReportItem", "")
                            If ReportItem.Body IsNot Nothing Then
                                If (chkIncludeHeader.Checked) Then
                                    GetHeader()
                                    WriteLog("headerToWrite : " & headerToWrite, "")
                                    My.Computer.FileSystem.WriteAllText(AttFileName, _
                                    headerToWrite + vbCrLf, True)
                                    WriteLog("Saved HeadeToWrite:", "")
                                    My.Computer.FileSystem.WriteAllText(AttFileName, _
                        vbCrLf, True)
                                End If
                                My.Computer.FileSystem.WriteAllText(AttFileName, _
                            ReportItem.Body.TrimEnd() + vbCrLf, True)
                            Else
                                My.Computer.FileSystem.WriteAllText(AttFileName, _
                            vbCrLf, True)
                            End If
                        End If
                    End If
                End If
            Else
                ' No attachment was chosen as the report, so the report file is written straight
                ' into QueueSubDir from the body or as a placeholder page.
                WriteLog("Inside Else condition.", "")
                Dim strFileName As String
                Dim line As StreamWriter = Nothing
                WriteLog("QueueSubDir=" + QueueSubDir, "")
                strFileName = QueueSubDir + "\" + strEmailBodyFormat
                WriteLog("FileName=" + strFileName, "")
                Try
                    If (Not File.Exists(strFileName)) Then
                        ' The body is used only when the user asked for it. The steps follow the
                        ' same plain and HTML rules as the Attachments branch.
                        If (chkIncludeEmailBodyAsReport.Checked) Then
                            WriteLog("chkIncludeEmailBodyAsReport.Checked", "")
                            If (IsMailItem) Then
                                WriteLog("IsMailItem", "")
                                If Mailitem.Body IsNot Nothing Then
                                    If Mailitem.BodyFormat = OlBodyFormat.olFormatPlain Then
                                        If chkIncludeHeader.Checked Then
                                            WriteLog("chkIncludeHeader.Checked", "")
                                            GetHeader()
                                            WriteLog("headerToWrite : " + headerToWrite, "")
                                            My.Computer.FileSystem.WriteAllText(strFileName, _
                headerToWrite + vbCrLf, True)
                                            WriteLog("Saved HeadeToWrite:", "")
                                            My.Computer.FileSystem.WriteAllText(strFileName, _
                vbCrLf, True)
                                        End If
                                        My.Computer.FileSystem.WriteAllText(strFileName, _
                Mailitem.Body.TrimEnd() + vbCrLf, True)
                                    Else
                                        My.Computer.FileSystem.WriteAllText(strFileName, _
                            Mailitem.HTMLBody.TrimEnd() + vbCrLf, True)
                                        CheckForHtmlTag(strFileName)
                                        SetImageLinkForInlineImage(strFileName)
                                        CheckForEncoding(strFileName)
                                        If (chkIncludeHeader.Checked) Then
                                            GetHeader()
                                            WriteHeader(strFileName)
                                        End If
                                    End If
                                Else
                                    My.Computer.FileSystem.WriteAllText(strFileName, _
                vbCrLf, True)
                                End If

                            Else
                                WriteLog("IsReportItem", "")
                                If ReportItem.Body IsNot Nothing Then
                                    If (chkIncludeHeader.Checked) Then
                                        WriteLog("chkIncludeHeader.Checked", "")
                                        GetHeader()
                                        WriteLog("headerToWrite : " + headerToWrite, "")
                                        My.Computer.FileSystem.WriteAllText(strFileName, _
                                        headerToWrite + vbCrLf, True)
                                        WriteLog("Saved HeadeToWrite:", "")
                                        My.Computer.FileSystem.WriteAllText(strFileName, _
                    vbCrLf, True)
                                    End If
                                    My.Computer.FileSystem.WriteAllText(strFileName, _
                ReportItem.Body.TrimEnd() + vbCrLf, True)
                                Else
                                    My.Computer.FileSystem.WriteAllText(strFileName, _
                    vbCrLf, True)

                                End If
                            End If
                        Else
                            ' Without the body option, the report is a three-line notice saying
                            ' that the email content starts on the next page.
                            My.Computer.FileSystem.WriteAllText(strFileName, _
                    "This page is intentionally blank." + vbCrLf + "The content of this email begins with the next page." + vbCrLf + "Thank you." + vbCrLf, True)
                            WriteLog("Filename: " + strFileName + " saved.", "")
                        End If
                    End If
                Catch ex As System.Exception
                    ' Re-throwing sends the failure to the outer catch, which shows it to the
                    ' user.
                    Throw ex
                Finally
                    If (line IsNot Nothing) Then
                        line.Flush()
                        line.Dispose()
                        line = Nothing
                    End If
                End Try
            End If
        Catch ex As System.Exception
            ' Errors from any step above, including the path check and Outlook calls, end here as
            ' a message box plus a log entry, and are not passed to the caller.
            MessageBox.Show(ex.Message)
            WriteLog((vbCrLf + Now + vbCrLf + ex.Message + ex.Source + ex.StackTrace), "")
        Finally
            ' Runs on success and on failure, so the warning suppression never outlasts this
            ' method.
            SecurityManager1.DisableOOMWarnings = False
            SecurityManager1.DisableCDOWarnings = False
        End Try
    End Sub

    ''' <summary>
    ''' Splits a comma-separated string into its parts. It returns Nothing for Nothing or "", and
    ''' the parts are not trimmed, so "pdf, doc" gives "pdf" and " doc".
    ''' </summary>
    Private Function GetTypes(ByVal strType As String) As String()
        Dim stypes As String() = Nothing
        Try
            If Not String.IsNullOrEmpty(strType) Then
                stypes = strType.Split(",")
            End If
        Catch ex As System.Exception
            Throw ex
        End Try
        Return stypes
    End Function

#End Region

End Class
