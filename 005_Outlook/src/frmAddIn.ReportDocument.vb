Imports System.Xml
Imports System.IO
Imports System.Text.RegularExpressions

Partial Public Class frmAddIn
    Inherits System.Windows.Forms.Form

#Region "Variables"

#End Region

#Region "Controls"
#End Region

#Region "Functions"
    ''' <summary>
    ''' Asks the web service for the insured record behind the number in txtFile, then fills the
    ''' name labels and locks the form, but only when exactly one row comes back. The Boolean
    ''' argument picks the lookup: False when cmbOptions shows "File#", True for "Claim#". If the
    ''' combo shows anything else, no call is made and the empty DataSet has no tables, so the
    ''' retrieval-problem message is shown.
    ''' </summary>
    Private Sub GetInsuredName()
        Try
            Dim ds As New DataSet()
            Dim dv As DataView
            Dim strXPath As String = ""
            ' A new service proxy is built on each call and stored in the shared field, with its
            ' URL and proxy taken from configuration through Helper.
            web = New Outlookservice.OutlookWebServices
            web.Url = Helper.GetConfigValueFromKey("WebServiceURL")
            web.Proxy = Helper.proxyObject
            'Service call to get File#/Claim# List
            If cmbOptions.Text = "File#" Then
                ds = web.GetInsuredName(Helper.CompanyID, Helper.Username, Helper.Password, Helper.UserID, _
                                        Helper.AcId, Helper.RoleID, False, txtFile.Text.Trim)
            ElseIf cmbOptions.Text = "Claim#" Then
                ds = web.GetInsuredName(Helper.CompanyID, Helper.Username, Helper.Password, Helper.UserID, _
                                     Helper.AcId, Helper.RoleID, True, txtFile.Text.Trim)
            End If

            ' Nothing returned, no table, or no rows all count as a retrieval problem. Only a
            ' non-empty first table reaches the row-count check below.
            If Not ds Is Nothing AndAlso ds.Tables.Count > 0 AndAlso ds.Tables(0).Rows.Count > 0 Then
                dv = New DataView(ds.Tables(0), "", "", DataViewRowState.CurrentRows)
                ' A single matching row is the only success case. Two or more rows fall to the
                ' not-exists message, the same as a missing number.
                If dv.Count = 1 Then
                    btnSubmit.Enabled = True
                    btnAddToQueue.Enabled = True
                    btnAddToQueue.Focus()
                    ' Locking the number box and turning off the lookup button keeps the shown
                    ' names tied to the number that produced them, while submit and queue are
                    ' enabled.
                    txtFile.ReadOnly = True
                    BtnGetEnsuredName.Enabled = False
                    lblInsuredName.Visible = True
                    lbInsuredname.Visible = True

                    ' A person's name is used unless both first and last name are blank after
                    ' trimming. For example, first "" and last "Smith" still gives " Smith"; only
                    ' both blank falls back to the company column.
                    If Not (dv.Item(0)("InsuredFName").ToString().Trim() = "" And dv.Item(0)("InsuredLName").ToString().Trim() = "") Then
                        lblInsuredName.Text = dv.Item(0)("InsuredFName").ToString() + " " _
                                              + dv.Item(0)("InsuredLName").ToString()
                    Else
                        lblInsuredName.Text = dv.Item(0)("insuredCompany").ToString()
                    End If
                    ' Same rule for the claimant: first plus last name, or companyName when both
                    ' are blank.
                    If Not (dv.Item(0)("ClaimantFName").ToString().Trim() = "" And dv.Item(0)("ClaimantLName").ToString().Trim() = "") Then
                        lblClaimantName.Text = dv.Item(0)("ClaimantFName").ToString() + " " + dv.Item(0)("ClaimantLName").ToString
                    Else
                        lblClaimantName.Text = dv.Item(0)("companyName").ToString
                    End If
                    ToolStripStatusLabel1.Text = ""
                    setGrpBoxVisibility(True)
                Else
                    Helper.WriteLog(vbNewLine & Now & vbNewLine & "This File#/Claim# does not exists.Refresh the list & try again.", "")
                    ToolStripStatusLabel1.ForeColor = Color.Black
                    ToolStripStatusLabel1.Text = "This File#/Claim# does not exists. Refresh the list and try again."
                End If
            Else
                Helper.WriteLog(vbNewLine & Now & vbNewLine & "Problem occured while retrieving the File/Claim List.Please try again.", "")
                ToolStripStatusLabel1.ForeColor = Color.Black
                ToolStripStatusLabel1.Text = "Problem occured while retrieving the File/Claim List.Please try again."

            End If
        Catch ex As Exception
            ToolStripStatusLabel1.ForeColor = Color.Red
            ToolStripStatusLabel1.Text = ex.Message + " (Please email the log file by clicking on 'Email Log' button)"
            Helper.WriteLog(vbNewLine & Now & vbNewLine & ex.Message & vbNewLine & ex.Source & vbNewLine & ex.StackTrace, "")
        End Try
    End Sub
    ''' <summary>
    ''' Removes one queued entry from the user's queue XML file and deletes its working folder on
    ''' disk. The store folder is deleted too once nothing is left in it.
    ''' </summary>
    Private Sub DeleteFromQueueFile(ByVal StoreIdValue As String, ByVal EntryIdValue As String)
        Try
            DirPath = Helper.GetPath()
            ' The queue file is per user: the user name followed by "Queue.xml", inside the
            ' directory from Helper.GetPath.
            path = DirPath + "\" + Helper.Username + "Queue.xml"
            Dim mydoc As New XmlDocument
            mydoc.XmlResolver = Nothing
            Dim nodeVal As String
            Dim node As XmlNode
            Dim node1 As XmlNode

            If File.Exists(path) Then
                mydoc.Load(path)

                ' Entries are nested as Root, then StoreId with a Value attribute, then EntryId
                ' with an IdValue attribute. Both values are put straight into the XPath text.
                nodeVal = "/Root/StoreId[@Value='" + StoreIdValue + "']/EntryId[@IdValue= '" + EntryIdValue + "']"
                node = mydoc.SelectSingleNode(nodeVal)

                If Not node Is Nothing Then
                    node1 = node.ParentNode
                    ' When this entry is the only child of its StoreId, the whole StoreId element
                    ' is removed so no empty store element stays in the file. Otherwise only the
                    ' EntryId element goes.
                    If node1.ChildNodes.Count = 1 Then
                        node1.ParentNode.RemoveChild(node1)
                    Else
                        node.ParentNode.RemoveChild(node)
                    End If
                    mydoc.Save(path)
                    ' The removed EntryId node still holds its FolderPath child after being
                    ' detached, so its folder name can be read after the save. The folder under
                    ' the store's location is deleted recursively.
                    System.IO.Directory.Delete(DirPath + "\" + Helper.GetStroreLocationNew(StoreIdValue) + "\" + node("FolderPath").InnerText, True)

                    Dim di As New IO.DirectoryInfo(DirPath + "\" + Helper.GetStroreLocationNew(StoreIdValue))
                    Dim aryFi As IO.DirectoryInfo() = di.GetDirectories()
                    Dim fi As IO.FileInfo
                    Dim intDirCount As Integer = aryFi.Length
                    Dim intFileCount As Integer = di.GetFiles.Length
                    ' The store-level folder is deleted only when it has no subfolders and no
                    ' files left after the entry folder was removed.
                    If intDirCount <= 0 AndAlso intFileCount <= 0 Then
                        Directory.Delete(DirPath + "\" + Helper.GetStroreLocationNew(StoreIdValue), True)
                    End If
                Else
                    ' When the entry is not in the queue file, the current queue and temp
                    ' subfolders held in the form's fields are cleared instead, each only if it
                    ' exists.
                    If Directory.Exists(QueueSubDir) Then
                        Directory.Delete(QueueSubDir, True)
                    End If
                    If Directory.Exists(strtempSubDir) Then
                        Directory.Delete(strtempSubDir, True)
                    End If

                End If

            End If
        Catch ex As Exception
            CallUpdateStatus(ex.Message, Color.Red)
            Helper.WriteLog(vbNewLine & Now & vbNewLine & ex.Message & vbNewLine & ex.Source & vbNewLine & ex.StackTrace, "")
        End Try
    End Sub

    ''' <summary>
    ''' Builds the header text in the headerToWrite field from the current item. GetReportDocument
    ''' writes it in front of a plain body or passes it to WriteHeader for HTML. The field is reset
    ''' first, so each call starts from an empty header.
    ''' </summary>
    Private Sub GetHeader()
        Try

            headerToWrite = ""
            If IsMailItem Then
                Helper.WriteLog("IsMailItem", "")
                ' Each header line ends with CRLF. For HTML bodies a "<br />" is added too, so the
                ' lines stay separate once the text is put into the HTML page.
                If Not Mailitem.ReceivedTime.ToString.Trim = "" Then
                    Helper.WriteLog("Mailitem.ReceivedTime.ToString : " + Mailitem.ReceivedTime.ToString, "")
                    headerToWrite += "Date: " + (Mailitem.ReceivedTime.ToString()) + vbCrLf
                    If Mailitem.BodyFormat = Microsoft.Office.Interop.Outlook.OlBodyFormat.olFormatHTML Then
                        headerToWrite += " <br /> "
                    End If
                End If
                If Not Mailitem.SenderEmailAddress Is Nothing Then
                    Helper.WriteLog("Mailitem.SenderEmailAddress.ToString : " + Mailitem.SenderEmailAddress.ToString, "")
                    ' A sender value containing "CN=" is treated as a directory-style address, and
                    ' the resolved address in CorrectEmailAddress is used instead of the raw
                    ' value.
                    If Mailitem.SenderEmailAddress.ToUpper().Contains("CN=") Then
                        headerToWrite += "From: " + CorrectEmailAddress + vbCrLf
                    Else
                        headerToWrite += "From: " + Mailitem.SenderEmailAddress + vbCrLf
                    End If
                    If Mailitem.BodyFormat = Microsoft.Office.Interop.Outlook.OlBodyFormat.olFormatHTML Then
                        headerToWrite += "  <br /> "
                    End If
                End If

                If Not Mailitem.To Is Nothing Then
                    Helper.WriteLog("Mailitem.To.ToString : " + Mailitem.To.ToString, "")
                    headerToWrite += "To: " + Mailitem.To + vbCrLf
                    If Mailitem.BodyFormat = Microsoft.Office.Interop.Outlook.OlBodyFormat.olFormatHTML Then
                        headerToWrite += "  <br /> "
                    End If
                End If

                If Not Mailitem.Subject Is Nothing Then
                    Helper.WriteLog("Mailitem.Subject.ToString : " + Mailitem.Subject.ToString, "")
                    headerToWrite += "Subject: " + Mailitem.Subject + vbCrLf
                    If Mailitem.BodyFormat = Microsoft.Office.Interop.Outlook.OlBodyFormat.olFormatHTML Then
                        headerToWrite += "  <br /> "
                    End If
                End If

                If Not Mailitem.CC Is Nothing Then
                    Helper.WriteLog("Mailitem.CC.ToString : " + Mailitem.CC.ToString, "")
                    headerToWrite += "Cc: " + Mailitem.CC + vbCrLf
                    If Mailitem.BodyFormat = Microsoft.Office.Interop.Outlook.OlBodyFormat.olFormatHTML Then
                        headerToWrite += "  <br /> "
                    End If
                End If
            Else
                Helper.WriteLog("IsReportItem", "")
                If Not ReportItem.Subject Is Nothing Then
                    Helper.WriteLog("ReportItem.Subject.ToString : " + ReportItem.Subject.ToString, "")
                    headerToWrite += "Subject: " + ReportItem.Subject + vbCrLf
                End If
            End If
            Helper.WriteLog("GetHeader() successfull.", "")
        Catch ex As Exception
            Helper.WriteLog("Error inside GetHeader(): " + ex.ToString, "")
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Puts the header block from headerToWrite into an HTML file just after its opening head tag
    ''' and writes the whole file back.
    ''' </summary>
    Private Sub WriteHeader(ByVal Flpath As String)
        Dim ErrMessage As String = ""
        Try
            'Read in file containing our html
            Dim HTML As String

            Dim sr As New StreamReader(Flpath)
            HTML = sr.ReadToEnd()
            sr.Close()

            'Pattern we are looking for in our html
            Dim strPattern As String = "(<head)(?s)(.*?)(>)"
            Dim HeadString As String = Nothing
            Dim myRegex As New Regex(strPattern, RegexOptions.IgnoreCase)

            ' Match the regular expression pattern against a text string.
            Dim m As Match = myRegex.Match(HTML.ToLower)
            If m.Success Then
                ' The header is wrapped in a div and placed right after the matched tag, so the
                ' tag itself is kept.
                HeadString = m.Value & vbCrLf & "<div>" & vbCrLf & headerToWrite & vbCrLf & "<br /></div>"
            Else
                ErrMessage = "Could not find match"
            End If

            'Replace the first match found with our string
            HTML = myRegex.Replace(HTML, HeadString, 1)

            'Write the file back to disk
            Dim SW As New StreamWriter(Flpath)
            SW.Write(HTML)
            SW.Close()

        Catch ex As Exception
            Helper.WriteLog(ErrMessage & vbCrLf & ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Returns the sender's SMTP address as plain text, or an empty string when there is no mail
    ''' item, nothing could be extracted, or any step throws.
    ''' </summary>
    Private Function GetCorrectSenderMail() As String
        Dim strSenderEmail As String = ""
        Dim SenderEmailAddress As String = ""
        Try
            If Not Mailitem Is Nothing Then

                ' For Exchange senders the stored address is resolved through a MAPI recipient to
                ' its Exchange user, and that user's primary SMTP address is used.
                If Mailitem.SenderEmailType.ToLower() = "ex" Then
                    Helper.WriteLog(vbCrLf + "        ----------" + "Mail From Exchange Server:---------" + vbCrLf + vbCrLf + Mailitem.SenderEmailAddress, "")

                    Dim TmpExchange As Microsoft.Office.Interop.Outlook.ExchangeUser
                    Dim ObjRecipient As Microsoft.Office.Interop.Outlook.Recipient
                    ObjRecipient = app.GetNamespace("MAPI").CreateRecipient(Mailitem.SenderEmailAddress)
                    TmpExchange = ObjRecipient.AddressEntry.GetExchangeUser
                    SenderEmailAddress = TmpExchange.PrimarySmtpAddress
                    strSenderEmail = SenderEmailAddress.Trim
                Else
                    ' For other senders a MAPI property is read through the PropertyAccessor as
                    ' text. The code expects raw header text in it containing "Return-Path:" and
                    ' "Delivered-To:" fields.
                    SenderEmailAddress = Mailitem.PropertyAccessor.GetProperty("http://schemas.microsoft.com/mapi/proptag/0x007D001E").ToString()
                    Helper.WriteLog(vbCrLf + "        ----------" + "Mail using Property Accessor:---------" + vbCrLf + vbCrLf + SenderEmailAddress, "")
                    ' The text is cut before the first "Delivered-To:", then from "Return-Path:"
                    ' onward, and the label and angle brackets are removed. For example,
                    ' "Return-Path: <sender>" followed by a "Delivered-To:" line reduces to
                    ' "sender". Without "Delivered-To:" the result stays empty.
                    If SenderEmailAddress.Contains("Delivered-To:") Then
                        SenderEmailAddress = SenderEmailAddress.Substring(0, SenderEmailAddress.IndexOf("Delivered-To:"))
                        SenderEmailAddress = SenderEmailAddress.Substring(SenderEmailAddress.IndexOf("Return-Path:"))
                        SenderEmailAddress = SenderEmailAddress.Replace("Return-Path:", "")
                        SenderEmailAddress = SenderEmailAddress.Replace("<", "")
                        SenderEmailAddress = SenderEmailAddress.Replace(">", "")
                        strSenderEmail = SenderEmailAddress.Trim
                    End If
                End If

            End If
        Catch ex As Exception
            Helper.WriteLog("Error while reading sender email address - " + ex.Message, "")
            strSenderEmail = ""
        End Try

        Helper.WriteLog(vbCrLf + "SenderEmail : " + strSenderEmail, "")
        Return strSenderEmail
    End Function

    ''' <summary>
    ''' Rewrites inline image references in a saved HTML body so that "cid:" sources point at
    ''' uploaded image files on the server. EmailImages supplies the pairs: each key is matched
    ''' after "cid:", and each value is the file name used in the new link.
    ''' </summary>
    Private Sub SetImageLinkForInlineImage(ByVal filename As String)
        Try
            Helper.WriteLog("Entered into Setting link for embedded images in html file", "")
            Dim pattern As String
            Dim replace As String
            Dim path As String = String.Empty
            ' The link path comes from Helper.reppath without its leading "./". In the
            ' default-uploads case that is the whole result, e.g. "./UPLOADS/_DEFAULT/x" becomes
            ' "UPLOADS/_DEFAULT/x". Otherwise it is combined with reprootpath and the first three
            ' characters are dropped.
            If Helper.reppath.StartsWith("./UPLOADS/_DEFAULT") Then
                path = System.IO.Path.Combine(Helper.reprootpathE, Helper.reppath.Substring(2))
                path = Helper.reppath.Substring(2)
            Else
                path = System.IO.Path.Combine(Helper.reprootpath, Helper.reppath.Substring(2))
                path = path.Substring(3)
            End If

            ' The file is read and written again for each image, so every replacement works on the
            ' output of the one before.
            For Each entry In EmailImages
                Dim newEntry As DictionaryEntry = entry
                Dim sr As New StreamReader(filename)
                Dim HTML As String = sr.ReadToEnd()
                sr.Close()

                ' The pattern needs the quoted value to start with "cid:" plus the key and to have
                ' at least one more character before the closing quote. The whole quoted value is
                ' replaced with a quoted URL made of systemURL, the path and the image file name.
                pattern = """cid:" + newEntry.Key.ToString() + "(.+?)"""
                replace = """" + Helper.systemURL + "/" + path + "/" + newEntry.Value.ToString() + """"
                Dim myRegex As New Regex(pattern)

                'Replace the first match found with our string
                HTML = myRegex.Replace(HTML, replace, 1)

                'Write the file back to disk
                Dim SW As New StreamWriter(filename)
                SW.Write(HTML)
                SW.Close()

                Helper.WriteLog("Path for file " + newEntry.Value.ToString() + " is " + replace, "")

            Next
        Catch ex As Exception
            Helper.WriteLog(vbNewLine & Now & vbNewLine & ex.Message & ex.Source & ex.StackTrace, "")
        End Try
    End Sub

    ''' <summary>
    ''' Writes the report document for one queue folder. If an attachment row is marked as the
    ''' report, that attachment is saved, along with the email body when the setting calls for it.
    ''' Otherwise the email body, or a blank-page notice, becomes the report file.
    ''' </summary>
    Private Sub GetReportDocument(ByVal QueueSubDir As String)
        Try
            ' The security manager's warning switches are turned off for the whole method and
            ' turned back on in the Finally block, even when an error occurs.
            Helper.SecurityManager1.DisableOOMWarnings = True
            Helper.SecurityManager1.DisableCDOWarnings = True
            Helper.WriteLog("Entered into GetReportDocument()", "")
            For Each drCurrent As DataRow In dtAttachmentList.Rows()
                Helper.WriteLog("Entered in for Loop inside GetReportDocument()", "")
                Helper.WriteLog("Value for Include: " + drCurrent("Include").ToString(), "")
                Helper.WriteLog("Value for Report: " + drCurrent("Report").ToString(), "")
                Helper.WriteLog("Value for PDF: " + drCurrent("PDF").ToString(), "")
                ' Rows count only when Include is "True" and Report is "Y", and never when
                ' UploadOption is 4 (4 - 1 = 3). When several rows qualify, the last one wins
                ' because each overwrites the selected fields.
                If drCurrent("Include").ToString() = "True" And drCurrent("Report").ToString() = "Y" And Helper.UploadOption - 1 <> 3 Then
                    Helper.WriteLog("Retriving SelectedReportFileName and SelectedReportFileChecked", "")
                    SelectedReportFileName = drCurrent("AttachmentList").ToString()
                    ' Mailindex is the attachment's position in the Outlook Attachments
                    ' collection, which counts from 1, and it is used below to pick the attachment
                    ' to save.
                    SelectedReportFileNameIndex = CInt(drCurrent("Mailindex"))
                    Helper.WriteLog("SelectedReportFileName = " + SelectedReportFileName, "")
                    SelectedReportFileChecked = drCurrent("PDF").ToString()
                    Helper.WriteLog("SelectedReportFileChecked = " + SelectedReportFileChecked, "")
                End If
            Next
            Helper.WriteLog("For loop completed.", "")
            If SelectedReportFileName <> "" Then
                ' Only the file-name part of the attachment name is kept, so the saved copy sits
                ' directly in the queue folder.
                Dim FileName As String = QueueSubDir + "\" + System.IO.Path.GetFileName(SelectedReportFileName)

                Helper.WriteLog("FileName=" & FileName, "")
                If IsMailItem Then
                    Helper.WriteLog("IsMailItem", "")
                    If Mailitem Is Nothing Then
                        Helper.WriteLog("MailItem is nothing.", "")
                    End If

                    If Mailitem.Attachments Is Nothing Then
                        Helper.WriteLog("Mailitem.Attachments is nothing.", "")
                    End If

                    ' These checks only log. The SaveAsFile call below still runs and throws if
                    ' the item or attachment is missing, and the outer handler catches that.
                    If Mailitem.Attachments.Item(SelectedReportFileNameIndex) Is Nothing Then
                        Helper.WriteLog("Mailitem.Attachments.Item(SelectedReportFileName) is nothing.", "")
                    End If

                    Mailitem.Attachments.Item(SelectedReportFileNameIndex).SaveAsFile(FileName)
                Else
                    Helper.WriteLog("IsReportItem", "")
                    If ReportItem Is Nothing Then
                        Helper.WriteLog("ReportItem is nothing.", "")
                    End If

                    If ReportItem.Attachments Is Nothing Then
                        Helper.WriteLog("ReportItem.Attachments is nothing.", "")
                    End If

                    If ReportItem.Attachments.Item(SelectedReportFileNameIndex) Is Nothing Then
                        Helper.WriteLog("ReportItem.Attachments.Item(SelectedReportFileName) is nothing.", "")
                    End If

                    ReportItem.Attachments.Item(SelectedReportFileNameIndex).SaveAsFile(FileName)
                End If

                Helper.WriteLog("Attachment saved as : " + FileName, "")

                ' The email body is also saved next to the report attachment only when
                ' UploadEmailBody is 4 or more (4 - 1 = 3 meets ">= 3").
                If Helper.UploadEmailBody - 1 >= 3 Then
                    Dim AttachmentFileName As String = QueueSubDir + "\Attachments\" + strEmailBodyFormat
                    Helper.WriteLog("AttFileName=" & AttachmentFileName, "")
                    ' All writes below append. The existence check keeps a body file that is
                    ' already there from getting a second copy.
                    If Not File.Exists(AttachmentFileName) Then
                        If System.IO.Directory.Exists(QueueSubDir + "\Attachments\") = False Then
                            Helper.WriteLog("Created Directory : " + QueueSubDir + "\Attachments\", "")
                            System.IO.Directory.CreateDirectory(QueueSubDir + "\Attachments\")
                        End If
                        If IsMailItem Then
                            Helper.WriteLog("IsMailItem", "")
                            If Not Mailitem.Body Is Nothing Then
                                If Mailitem.BodyFormat = Microsoft.Office.Interop.Outlook.OlBodyFormat.olFormatPlain Then
                                    If chkIncludeHeader.Checked Then
                                        GetHeader()
                                        Helper.WriteLog("headerToWrite : " + headerToWrite, "")
                                        ' For plain text the header, a blank line and the trimmed
                                        ' body are appended in that order, each ending with CRLF.
                                        My.Computer.FileSystem.WriteAllText(AttachmentFileName, headerToWrite + vbCrLf, True)
                                        Helper.WriteLog("Saved HeadeToWrite:", "")
                                        My.Computer.FileSystem.WriteAllText(AttachmentFileName, vbCrLf, True)
                                    End If
                                    My.Computer.FileSystem.WriteAllText(AttachmentFileName, Mailitem.Body.TrimEnd() + vbCrLf, True)
                                Else
                                    My.Computer.FileSystem.WriteAllText(AttachmentFileName, Mailitem.HTMLBody.TrimEnd() + vbCrLf, True)
                                    ' check whether the html tag is present, if not, its not a proper html file we need to append html tag.
                                    CheckForHtmlTag(AttachmentFileName)
                                    ' The HTML steps go in this order: the html tag check, then
                                    ' the image links, then the encoding check. The header is
                                    ' inserted last, so WriteHeader works on the final file and
                                    ' needs its head tag.
                                    SetImageLinkForInlineImage(AttachmentFileName)
                                    CheckForEncoding(AttachmentFileName)
                                    If chkIncludeHeader.Checked Then
                                        GetHeader()
                                        WriteHeader(AttachmentFileName)
                                    End If
                                End If
                            Else
                                ' An item with no body still gets a file holding just a line
                                ' break.
                                My.Computer.FileSystem.WriteAllText(AttachmentFileName, vbCrLf, True)
                            End If
                        Else
                            Helper.WriteLog("IsReportItem", "")
                            If Not ReportItem.Body Is Nothing Then
                                If chkIncludeHeader.Checked Then
                                    GetHeader()
                                    Helper.WriteLog("headerToWrite : " + headerToWrite, "")
                                    My.Computer.FileSystem.WriteAllText(AttachmentFileName, headerToWrite + vbCrLf, True)
                                    Helper.WriteLog("Saved HeadeToWrite:", "")
                                    My.Computer.FileSystem.WriteAllText(AttachmentFileName, vbCrLf, True)
                                End If
                                My.Computer.FileSystem.WriteAllText(AttachmentFileName, ReportItem.Body.TrimEnd() + vbCrLf, True)
                            Else
                                My.Computer.FileSystem.WriteAllText(AttachmentFileName, vbCrLf, True)
                            End If
                        End If
                    End If
                End If

            Else
                ' No report attachment was selected, so the body file in the queue folder itself
                ' serves as the report.
                Helper.WriteLog("Inside Else condition.", "")

                Dim FileName As String

                Dim writer As StreamWriter = Nothing

                Helper.WriteLog("QueueSubDir=" + QueueSubDir, "")

                FileName = QueueSubDir + "\" + strEmailBodyFormat
                Helper.WriteLog("FileName=" + FileName, "")
                Try
                    If Not File.Exists(FileName) Then
                        ' With the body-as-report option unchecked, a fixed three-line notice is
                        ' written instead of the body, so a report file always exists.
                        If chkIncludeEmailBodyAsReport.Checked Then
                            Helper.WriteLog("chkIncludeEmailBodyAsReport.Checked", "")
                            If IsMailItem Then
                                Helper.WriteLog("IsMailItem", "")
                                If Not Mailitem.Body Is Nothing Then
                                    If Mailitem.BodyFormat = Microsoft.Office.Interop.Outlook.OlBodyFormat.olFormatPlain Then
                                        If chkIncludeHeader.Checked Then
                                            Helper.WriteLog("chkIncludeHeader.Checked", "")
                                            GetHeader()
                                            Helper.WriteLog("headerToWrite : " + headerToWrite, "")
                                            My.Computer.FileSystem.WriteAllText(FileName, headerToWrite + vbCrLf, True)
                                            Helper.WriteLog("Saved HeadeToWrite:", "")
                                            My.Computer.FileSystem.WriteAllText(FileName, vbCrLf, True)
                                        End If
                                        My.Computer.FileSystem.WriteAllText(FileName, Mailitem.Body.TrimEnd() + vbCrLf, True)
                                    Else
                                        My.Computer.FileSystem.WriteAllText(FileName, Mailitem.HTMLBody.TrimEnd() + vbCrLf, True)
                                        CheckForHtmlTag(FileName)
                                        SetImageLinkForInlineImage(FileName)
                                        CheckForEncoding(FileName)
                                        If chkIncludeHeader.Checked Then
                                            GetHeader()
                                            WriteHeader(FileName)
                                        End If
                                    End If
                                Else
                                    My.Computer.FileSystem.WriteAllText(FileName, vbCrLf, True)
                                End If
                            Else
                                Helper.WriteLog("IsReportItem", "")
                                If Not ReportItem.Body Is Nothing Then
                                    If chkIncludeHeader.Checked Then
                                        Helper.WriteLog("chkIncludeHeader.Checked", "")
                                        GetHeader()
                                        Helper.WriteLog("headerToWrite : " + headerToWrite, "")
                                        My.Computer.FileSystem.WriteAllText(FileName, headerToWrite + vbCrLf, True)
                                        Helper.WriteLog("Saved HeadeToWrite:", "")
                                        My.Computer.FileSystem.WriteAllText(FileName, vbCrLf, True)
                                    End If
                                    My.Computer.FileSystem.WriteAllText(FileName, ReportItem.Body.TrimEnd() + vbCrLf, True)
                                Else
                                    My.Computer.FileSystem.WriteAllText(FileName, vbCrLf, True)
                                End If
                            End If
                        Else
                            My.Computer.FileSystem.WriteAllText(FileName, "This page is intentionally blank." + vbCrLf + "The content of this email begins with the next page." + vbCrLf + "Thank you." + vbCrLf, True)
                            Helper.WriteLog("Filename: " + FileName + " saved.", "")
                        End If
                    End If
                Catch ex As Exception
                    Throw ex
                Finally
                    If Not writer Is Nothing Then
                        writer.Flush()
                        writer.Dispose()
                        writer = Nothing
                    End If
                End Try
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message)
            Helper.WriteLog(vbNewLine & Now & vbNewLine & ex.Message & ex.Source & ex.StackTrace, "")
        Finally
            Helper.SecurityManager1.DisableOOMWarnings = False
            Helper.SecurityManager1.DisableCDOWarnings = False
        End Try
    End Sub

    ''' <summary>
    ''' Splits a comma-separated list into its parts without trimming. "a,,b" gives three entries,
    ''' the middle one empty. A null or empty input returns Nothing rather than an empty array, so
    ''' callers must check for Nothing.
    ''' </summary>
    Private Function GetTypes(ByVal strType As String) As String()
        Dim delimStr As String = ","
        Dim delimiter As Char() = delimStr.ToCharArray()
        Dim strTypes As String() = Nothing

        Try
            If Not String.IsNullOrEmpty(strType) Then
                strTypes = strType.Split(delimiter)
            End If
        Catch ex As Exception
            Throw ex
        End Try

        Return strTypes

    End Function

#End Region

End Class
