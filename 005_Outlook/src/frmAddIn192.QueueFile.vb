' Writes a queue entry for the current Outlook item into an XML queue file, copies the item's
' attachments into a per-store queue folder, and fetches the File#/Claim# list from the web
' service. CreateFirstNode starts an empty document, AppendNode adds an entry under an existing
' store, and OverWriteNode replaces the entry that the shared node field already points at. All
' three build the same EntryId children from the form controls and save the whole document to the
' path field. They use the node and Element fields as cursors, so each call reassigns them from
' the top. SaveAttachments finds the queue folders through strStoreId and strFolderName and saves
' files under names cleaned by AttFileValidation. Every method except AttFileValidation catches
' its own errors, shows them in red on the status label, logs them and does not rethrow.
Imports System.Xml
Imports System.IO

Partial Public Class frmAddIn192
    Inherits System.Windows.Forms.Form

#Region " CreateFirstNode "
    ''' <summary>
    ''' Builds the tree from scratch: Root, then one StoreId carrying the trimmed strStoreId, then
    ''' one EntryId under it holding every field, and saves it. doc must have no document element
    ''' yet, because XmlDocument accepts only one and a second AppendChild at the top would throw
    ''' into the Catch.
    ''' </summary>
    Private Sub CreateFirstNode(ByVal doc As XmlDocument)
        Try
            ' node is a shared cursor that each AppendChild result replaces, so after the EntryId
            ' is added it points at that entry and every later element becomes a child of the
            ' entry, not of the store.
            node = doc.AppendChild(doc.CreateElement("Root"))
            node = node.AppendChild(doc.CreateElement("StoreId"))
            node.Attributes.Append(doc.CreateAttribute("Value"))
            node.Attributes("Value").Value = strStoreId.ToString.Trim

            node = node.AppendChild(doc.CreateElement("EntryId"))
            node.Attributes.Append(doc.CreateAttribute("IdValue"))
            node.Attributes("IdValue").Value = strEntryId.ToString.Trim

            ' Exactly one of FileNo and ClaimNo gets txtFile.Text, chosen by the exact text of
            ' cmbOptions; any other text writes both empty. For example, Claim# with 12345 typed
            ' gives an empty FileNo and ClaimNo 12345.
            Element = doc.CreateElement("FileNo")
            If cmbOptions.Text = "File#" Then
                Element.InnerText = txtFile.Text
            Else
                Element.InnerText = ""
            End If
            node.AppendChild(Element)

            Element = doc.CreateElement("ClaimNo")
            If cmbOptions.Text = "Claim#" Then
                Element.InnerText = txtFile.Text
            Else
                Element.InnerText = ""
            End If
            node.AppendChild(Element)

            Dim selectedrow As Integer
            Element = doc.CreateElement("ReportTitle")
            Element.InnerText = txtReportEnclosureTitle.Text
            ' With flagValdevan set, a report type other than Miscellaneous gives its own name.
            ' Miscellaneous with a typed title keeps the title. Miscellaneous with a blank title
            ' takes the ReportTitle of the selected report attachment, or "EmailBody" when
            ' findSelectedReportAttachment returns -1. Without the flag the typed title is kept,
            ' even when blank.
            If flagValdevan = True Then
                If cmbReportType.Text.Trim() = "Miscellaneous" Then
                    If txtReportEnclosureTitle.Text.Trim = "" Then
                        selectedrow = findSelectedReportAttachment()
                        If selectedrow = -1 Then
                            Element.InnerText = "EmailBody"
                        Else
                            ' The index returned by findSelectedReportAttachment is used directly
                            ' on dtAttachmentList, so any value other than -1 must be a valid row.
                            Element.InnerText = dtAttachmentList.Rows(selectedrow)("ReportTitle").ToString()
                        End If
                    Else
                        Element.InnerText = txtReportEnclosureTitle.Text
                    End If
                Else
                    Element.InnerText = cmbReportType.Text.Trim()
                End If
            End If
            node.AppendChild(Element)

            ' SelectedIndex 0 to 2 store the caption of the matching radio button and 3 stores the
            ' combo's own text; any other index, including -1 for no selection, leaves the element
            ' empty.
            Element = doc.CreateElement("UploadOption")
            If cmbUploadMethods.SelectedIndex = 0 Then
                Element.InnerText = rdbBundleAll.Text
            ElseIf cmbUploadMethods.SelectedIndex = 1 Then
                Element.InnerText = rdbUploadAsAttachment.Text
            ElseIf cmbUploadMethods.SelectedIndex = 2 Then
                Element.InnerText = rdbZipAttachment.Text
            ElseIf cmbUploadMethods.SelectedIndex = 3 Then
                Element.InnerText = cmbUploadMethods.Text
            End If
            node.AppendChild(Element)

            Element = doc.CreateElement("EmailBodyOption")
            Element.InnerText = cmbEmailBodyOptions.Text
            node.AppendChild(Element)

            Element = doc.CreateElement("FolderPath")
            Element.InnerText = strFolderName
            node.AppendChild(Element)

            ' ReportTypeID and AdjusterEmailFlag are written only when flagValdevan is set, so
            ' readers of the file must treat both as optional. A blank report type is stored as 0;
            ' otherwise SelectedValue is used, and if that is Nothing the ToString call throws
            ' into the Catch.
            If flagValdevan = True Then
                Element = doc.CreateElement("ReportTypeID")
                If cmbReportType.Text.Trim() = "" Then
                    Element.InnerText = "0"
                Else

                    Element.InnerText = cmbReportType.SelectedValue.ToString
                End If
                node.AppendChild(Element)

                Element = doc.CreateElement("AdjusterEmailFlag")
                ' Boolean.ToString writes True or False.
                Element.InnerText = chkAdjusterEmail.Checked.ToString
                node.AppendChild(Element)
            End If

            Element = doc.CreateElement("ReportFileName")
            Element.InnerText = SelectedReportFileName
            node.AppendChild(Element)

            Element = doc.CreateElement("SelectedReportFileChecked")
            Element.InnerText = SelectedReportFileChecked
            node.AppendChild(Element)

            Element = doc.CreateElement("CheckedAttachments")
            ' Index 4 appends the PDFATTACHMENT marker to the shared CheckedAttachments field
            ' itself, not only to this element, with no separator. The field keeps it, so another
            ' build before the field is reset appends it a second time.
            If Me.cmbEmailBodyOptions.SelectedIndex = 4 Then
                CheckedAttachments = CheckedAttachments & "PDFATTACHMENT"
            End If
            Element.InnerText = CheckedAttachments
            node.AppendChild(Element)

            Element = doc.CreateElement("ReportDate")
            ' DateTime.ToString without a format follows the current culture, so the stored text
            ' depends on the machine's regional settings.
            Element.InnerText = dtpReportDate.Value.ToString()
            node.AppendChild(Element)


            ' XmlTextWriter on a path creates the file or truncates an existing one, so the saved
            ' document replaces the whole file. Indented formatting affects layout only.
            Dim writer As New XmlTextWriter(path, System.Text.Encoding.UTF8)
            writer.Formatting = System.Xml.Formatting.Indented
            doc.Save(writer)
            writer.Close()
            ' Only the text is set on success; the label keeps its current ForeColor.
            ToolStripStatusLabel1.Text = "Creating the queue file."
        Catch ex As Exception
            ' Exceptions end here: the caller gets no failure signal other than the red status
            ' text and the log entry, which records the time, message, source and stack trace.
            ToolStripStatusLabel1.ForeColor = Drawing.Color.Red
            ToolStripStatusLabel1.Text = ex.Message & " (Please email the log file by clicking on 'Email Log' button)"
            Helper.WriteLog("" & vbNewLine & Now & vbNewLine & ex.Message & vbNewLine & ex.Source & vbNewLine & ex.StackTrace, "")
        End Try
    End Sub
#End Region
#Region " Append Node "
    ''' <summary>
    ''' Adds a new EntryId under the StoreId whose Value equals strStoreId and leaves the other
    ''' entries in place, then saves the whole document. doc must already hold that store.
    ''' SelectSingleNode returns Nothing when nothing matches, and the next line then throws into
    ''' the Catch, so nothing is saved.
    ''' </summary>
    Private Sub AppendNode(ByVal doc As XmlDocument)
        Try
            Dim selectedrow As Integer
            node = doc.SelectSingleNode("/Root/StoreId[@Value='" + strStoreId + "']")
            node = node.AppendChild(doc.CreateElement("EntryId"))
            node.Attributes.Append(doc.CreateAttribute("IdValue"))
            node.Attributes("IdValue").Value = strEntryId.ToString.Trim

            Element = doc.CreateElement("FileNo")
            If cmbOptions.Text = "File#" Then
                Element.InnerText = txtFile.Text
            Else
                Element.InnerText = ""
            End If
            node.AppendChild(Element)

            Element = doc.CreateElement("ClaimNo")
            If cmbOptions.Text = "Claim#" Then
                Element.InnerText = txtFile.Text
            Else
                Element.InnerText = ""
            End If
            node.AppendChild(Element)

            Element = doc.CreateElement("ReportTitle")
            Element.InnerText = txtReportEnclosureTitle.Text
            If flagValdevan = True Then
                If cmbReportType.Text.Trim() = "Miscellaneous" Then
                    If txtReportEnclosureTitle.Text.Trim = "" Then
                        selectedrow = findSelectedReportAttachment()
                        If selectedrow = -1 Then
                            Element.InnerText = "EmailBody"
                        Else
                            Element.InnerText = dtAttachmentList.Rows(selectedrow)("ReportTitle").ToString()
                        End If
                    Else
                        Element.InnerText = txtReportEnclosureTitle.Text
                    End If
                Else
                    Element.InnerText = cmbReportType.Text.Trim()
                End If
            End If
            ' The title branches above follow the same rules as in CreateFirstNode.
            node.AppendChild(Element)

            Element = doc.CreateElement("UploadOption")
            If cmbUploadMethods.SelectedIndex = 0 Then
                Element.InnerText = rdbBundleAll.Text
            ElseIf cmbUploadMethods.SelectedIndex = 1 Then
                Element.InnerText = rdbUploadAsAttachment.Text
            ElseIf cmbUploadMethods.SelectedIndex = 2 Then
                Element.InnerText = rdbZipAttachment.Text
            ElseIf cmbUploadMethods.SelectedIndex = 3 Then
                Element.InnerText = cmbUploadMethods.Text
            End If
            node.AppendChild(Element)

            Element = doc.CreateElement("EmailBodyOption")
            Element.InnerText = cmbEmailBodyOptions.Text
            node.AppendChild(Element)

            Element = doc.CreateElement("FolderPath")
            Element.InnerText = strFolderName
            node.AppendChild(Element)

            If flagValdevan = True Then
                Element = doc.CreateElement("ReportTypeID")
                If cmbReportType.Text.Trim() = "" Then
                    Element.InnerText = "0"
                Else

                    Element.InnerText = cmbReportType.SelectedValue.ToString
                End If
                node.AppendChild(Element)

                Element = doc.CreateElement("AdjusterEmailFlag")
                Element.InnerText = chkAdjusterEmail.Checked.ToString
                node.AppendChild(Element)
            End If

            Element = doc.CreateElement("ReportFileName")
            Element.InnerText = SelectedReportFileName
            node.AppendChild(Element)

            Element = doc.CreateElement("SelectedReportFileChecked")
            Element.InnerText = SelectedReportFileChecked
            node.AppendChild(Element)

            Element = doc.CreateElement("CheckedAttachments")
            ' As in CreateFirstNode, this changes CheckedAttachments itself.
            If cmbEmailBodyOptions.SelectedIndex = 4 Then
                CheckedAttachments = CheckedAttachments & "PDFATTACHMENT"
            End If
            Element.InnerText = CheckedAttachments
            node.AppendChild(Element)

            Element = doc.CreateElement("ReportDate")
            Element.InnerText = dtpReportDate.Value.ToString()
            node.AppendChild(Element)

            Dim writer As New XmlTextWriter(path, System.Text.Encoding.UTF8)
            writer.Formatting = System.Xml.Formatting.Indented
            doc.Save(writer)
            writer.Close()
            ' Unlike CreateFirstNode, success here resets the label colour to black and also
            ' writes a log line.
            ToolStripStatusLabel1.ForeColor = Drawing.Color.Black
            ToolStripStatusLabel1.Text = "Appending node in to the queue file."
            Helper.WriteLog("Appending node in to the queue file.", "")
        Catch ex As Exception
            ToolStripStatusLabel1.ForeColor = Drawing.Color.Red
            ToolStripStatusLabel1.Text = ex.Message & " (Please email the log file by clicking on 'Email Log' button)"
            Helper.WriteLog("" & vbNewLine & Now & vbNewLine & ex.Message & vbNewLine & ex.Source & vbNewLine & ex.StackTrace, "")
        End Try
    End Sub
#End Region
#Region " Overwrite Node "
    ''' <summary>
    ''' Replaces an existing entry. The shared node field must already point at the EntryId being
    ''' replaced, because its parent is taken as the store. The old entry is removed from the
    ''' in-memory document and a new one with the current form values is appended at the end of the
    ''' store, so the entry's position changes.
    ''' </summary>
    Private Sub OverWriteNode(ByVal doc As XmlDocument)
        Try
            Dim xnodeStore As XmlNode
            xnodeStore = node.ParentNode
            ' A count of 1 means the entry is the store's only child, so the whole StoreId is
            ' removed and a fresh, empty StoreId is appended to Root. For example, a store with
            ' three entries keeps its element and has three again after the swap, while a store
            ' with one is rebuilt and moves to the end of Root.
            If xnodeStore.ChildNodes.Count = 1 Then
                xnodeStore.ParentNode.RemoveChild(xnodeStore)
                node = doc.SelectSingleNode("/Root")
                node = node.AppendChild(doc.CreateElement("StoreId"))
                node.Attributes.Append(doc.CreateAttribute("Value"))
                node.Attributes("Value").Value = strStoreId.ToString.Trim
            Else
                ' Removes only this entry; its sibling entries stay.
                node.ParentNode.RemoveChild(node)
                node = doc.SelectSingleNode("/Root/StoreId[@Value='" + strStoreId + "']")
            End If
            ' The file is saved only after the new entry is built. If building the new entry
            ' fails, the file on disk still holds the old entry.
            ' Re-selects StoreId in both branches so node is the store element before the new
            ' EntryId is appended.
            node = doc.SelectSingleNode("/Root/StoreId[@Value='" + strStoreId + "']")

            Dim selectedrow As Integer
            ' From here the entry is built as in CreateFirstNode and AppendNode; a change to the
            ' field set has to be made in all three methods to keep entries alike.
            node = node.AppendChild(doc.CreateElement("EntryId"))
            node.Attributes.Append(doc.CreateAttribute("IdValue"))
            node.Attributes("IdValue").Value = strEntryId.ToString.Trim

            Element = doc.CreateElement("FileNo")
            If cmbOptions.Text = "File#" Then
                Element.InnerText = txtFile.Text
            Else
                Element.InnerText = ""
            End If
            node.AppendChild(Element)

            Element = doc.CreateElement("ClaimNo")
            If cmbOptions.Text = "Claim#" Then
                Element.InnerText = txtFile.Text
            Else
                Element.InnerText = ""
            End If
            node.AppendChild(Element)

            Element = doc.CreateElement("ReportTitle")
            Element.InnerText = txtReportEnclosureTitle.Text
            If flagValdevan = True Then
                If cmbReportType.Text.Trim() = "Miscellaneous" Then
                    If txtReportEnclosureTitle.Text.Trim = "" Then
                        selectedrow = findSelectedReportAttachment()
                        If selectedrow = -1 Then
                            Element.InnerText = "EmailBody"
                        Else
                            Element.InnerText = dtAttachmentList.Rows(selectedrow)("ReportTitle").ToString()
                        End If
                    Else
                        Element.InnerText = txtReportEnclosureTitle.Text
                    End If
                Else
                    Element.InnerText = cmbReportType.Text.Trim()
                End If
            End If
            node.AppendChild(Element)

            Element = doc.CreateElement("UploadOption")
            If cmbUploadMethods.SelectedIndex = 0 Then
                Element.InnerText = rdbBundleAll.Text
            ElseIf cmbUploadMethods.SelectedIndex = 1 Then
                Element.InnerText = rdbUploadAsAttachment.Text
            ElseIf cmbUploadMethods.SelectedIndex = 2 Then
                Element.InnerText = rdbZipAttachment.Text
            ElseIf cmbUploadMethods.SelectedIndex = 3 Then
                Element.InnerText = cmbUploadMethods.Text
            End If
            node.AppendChild(Element)

            Element = doc.CreateElement("EmailBodyOption")
            Element.InnerText = cmbEmailBodyOptions.Text
            node.AppendChild(Element)

            Element = doc.CreateElement("FolderPath")
            Element.InnerText = strFolderName
            node.AppendChild(Element)

            If flagValdevan = True Then
                Element = doc.CreateElement("ReportTypeID")
                If cmbReportType.Text.Trim() = "" Then
                    Element.InnerText = "0"
                Else

                    Element.InnerText = cmbReportType.SelectedValue.ToString
                End If
                node.AppendChild(Element)

                Element = doc.CreateElement("AdjusterEmailFlag")
                Element.InnerText = chkAdjusterEmail.Checked.ToString
                node.AppendChild(Element)
            End If

            Element = doc.CreateElement("ReportFileName")
            Element.InnerText = SelectedReportFileName
            node.AppendChild(Element)

            Element = doc.CreateElement("SelectedReportFileChecked")
            Element.InnerText = SelectedReportFileChecked
            node.AppendChild(Element)

            Element = doc.CreateElement("CheckedAttachments")
            ' As in the other two builders, the marker is added to the shared field.
            If cmbEmailBodyOptions.SelectedIndex = 4 Then
                CheckedAttachments = CheckedAttachments & "PDFATTACHMENT"
            End If
            Element.InnerText = CheckedAttachments
            node.AppendChild(Element)

            Element = doc.CreateElement("ReportDate")
            Element.InnerText = dtpReportDate.Value.ToString()
            node.AppendChild(Element)

            Dim writer As New XmlTextWriter(path, System.Text.Encoding.UTF8)
            writer.Formatting = System.Xml.Formatting.Indented
            doc.Save(writer)
            writer.Close()
            ToolStripStatusLabel1.ForeColor = Drawing.Color.Black
            ' The red error path below leaves the file unchanged only if the failure came before
            ' the Save call.
            ToolStripStatusLabel1.Text = "Overwriting node in the queue file."
        Catch ex As Exception
            ToolStripStatusLabel1.ForeColor = Drawing.Color.Red
            ToolStripStatusLabel1.Text = ex.Message & " (Please email the log file by clicking on 'Email Log' button)"
            Helper.WriteLog("" & vbNewLine & Now & vbNewLine & ex.Message & vbNewLine & ex.Source & vbNewLine & ex.StackTrace, "")
        End Try
    End Sub
#End Region
#Region " Save Attachments "
    ''' <summary>
    ''' Copies what the queue entry needs into a folder named by Helper.GetStroreLocationNew for
    ''' strStoreId, with strFolderName under it: embedded images first, then the report through
    ''' GetReportDocument, then each included non-report attachment. Folders are created when
    ''' missing. QueueMainDir and QueueSubDir are shared fields set here, so they hold the values
    ''' from the most recent call.
    ''' </summary>
    Private Sub SaveAttachments()
        Try
            Dim strAttName As String = ""
            Dim isattachfound As Boolean
            Dim i As Integer

            QueueMainDir = DirPath & "\" & Helper.GetStroreLocationNew(strStoreId)
            If System.IO.Directory.Exists(QueueMainDir) = False Then
                System.IO.Directory.CreateDirectory(QueueMainDir)
            End If

            Dim strQueueSubDirPath As String
            strQueueSubDirPath = IO.Path.Combine(QueueMainDir, strFolderName)
            QueueSubDir = strQueueSubDirPath

            If System.IO.Directory.Exists(QueueSubDir) = False Then
                System.IO.Directory.CreateDirectory(QueueSubDir)
            End If

            ' EmailImages maps an embedded image name to the file name it was saved under. Names
            ' in EmailImagesBK that already have a key there are skipped, so an image is saved at
            ' most once while EmailImages keeps its entries.
            isattachfound = False
            For i = 0 To EmailImagesBK.Count - 1
                If EmailImages.Count <> 0 Then
                    Dim obj As DictionaryEntry
                    For Each obj In EmailImages
                        If obj.Key.ToString = EmailImagesBK(i).ToString Then
                            isattachfound = True
                            Exit For
                        End If
                    Next
                End If
                ' The flag is set by the inner search and cleared right after use, so each name
                ' starts its search with False.
                If isattachfound = True Then
                    isattachfound = False
                Else
                    strAttName = AttFileValidation(EmailImagesBK(i).ToString)

                    ' For an entry logo.png at index 2, AttFileValidation keeps logo.png, and the
                    ' saved name becomes logo, then _EmbeddedImage, the timestamp and _2, then
                    ' .png.
                    Dim FN As String = System.IO.Path.GetFileNameWithoutExtension(strAttName)
                    ' HH is a 24-hour clock and fff gives milliseconds; the loop index keeps names
                    ' distinct within one call.
                    FN = FN & "_EmbeddedImage" & Format(Now, "ddMMMyy_HHmmssfff") & "_" & i.ToString
                    Dim FE As String = System.IO.Path.GetExtension(strAttName)
                    strAttName = FN + FE

                    If System.IO.Directory.Exists(QueueSubDir & "\Attachments\") = False Then
                        System.IO.Directory.CreateDirectory(QueueSubDir & "\Attachments\")
                    End If

                    ' The attachment is looked up by the EmailImagesBK string and read from
                    ' Mailitem, not ReportItem.
                    Mailitem.Attachments(EmailImagesBK(i).ToString).SaveAsFile(QueueSubDir & "\Attachments\" & strAttName)
                    ' Recording the saved name here is what makes the search above skip this image
                    ' on a later call.
                    EmailImages.Add(EmailImagesBK(i).ToString, strAttName)
                End If
            Next

            ' Runs after the embedded images and before the other attachments, with the same
            ' subfolder.
            GetReportDocument(QueueSubDir)

            For i = 0 To dtAttachmentList.Rows.Count - 1
                ' Both columns are compared as strings; rows whose Report column is not N are
                ' skipped here.
                If dtAttachmentList.Rows(i)("Include").ToString = "True" And dtAttachmentList.Rows(i)("Report").ToString = "N" Then
                    If System.IO.Directory.Exists(QueueSubDir & "\Attachments\") = False Then
                        System.IO.Directory.CreateDirectory(QueueSubDir & "\Attachments\")
                    End If
                    ' Two existence checks: the raw name, then the cleaned name the file would be
                    ' written under. A name such as Invoice 2.pdf cleans to itself, so both checks
                    ' look at the same file. An existing file is not overwritten by this loop.
                    If System.IO.File.Exists(QueueSubDir & "\Attachments\" & dtAttachmentList.Rows(i)("AttachmentList").ToString) = False Then
                        strAttName = AttFileValidation(dtAttachmentList.Rows(i)("AttachmentList").ToString)
                        If System.IO.File.Exists(QueueSubDir & "\Attachments\" & strAttName) = False Then
                            If IsMailItem = True Then
                                ' IsMailItem picks which Outlook item the attachment comes from;
                                ' Mailindex is the row's stored attachment index, passed as a
                                ' string.
                                Mailitem.Attachments(dtAttachmentList.Rows(i)("Mailindex").ToString).SaveAsFile(QueueSubDir & "\Attachments\" & strAttName)
                            Else
                                ReportItem.Attachments(dtAttachmentList.Rows(i)("Mailindex").ToString).SaveAsFile(QueueSubDir & "\Attachments\" & strAttName)
                            End If
                        End If
                        ' The status line is updated even when the cleaned file already existed
                        ' and nothing was saved.
                        ToolStripStatusLabel1.ForeColor = Color.Black
                        ToolStripStatusLabel1.Text = "Saving attachment: " & strAttName
                    End If
                End If
            Next

        Catch ex As Exception
            ToolStripStatusLabel1.ForeColor = Drawing.Color.Red
            ToolStripStatusLabel1.Text = ex.Message & " (Please email the log file by clicking on 'Email Log' button)"
            Helper.WriteLog("" & vbNewLine & Now & vbNewLine & ex.Message & vbNewLine & ex.Source & vbNewLine & ex.StackTrace, "")
        End Try
    End Sub
#End Region
#Region " Attachment Validation"
    ''' <summary>
    ''' Cleans a file name for saving into the queue folder. Any directory part is dropped, the
    ''' extension is kept untouched, and each character of the base name that fails the pattern test
    ''' is replaced by one underscore, so the base name keeps its length.
    ''' </summary>
    Private Function AttFileValidation(ByVal mfile As String) As String
        Helper.WriteLog("Entered into AttFileValidation().", "")
        Dim i As Integer
        Dim FN As String = ""
        Dim flagspl As Boolean = False
        Dim fileString As String = ""

        fileString = mfile
        Dim ext As String = System.IO.Path.GetExtension(mfile)
        Helper.WriteLog("File extension: " & ext, "")

        mfile = System.IO.Path.GetFileNameWithoutExtension(mfile)
        Helper.WriteLog("Filename without extension: " & mfile, "")

        ' Names ending in .esx, in any letter case, skip the character check and come back as base
        ' name plus extension.
        If ext.ToLower = ".esx" Then
            FN = mfile + ext
        Else
            For i = 1 To Len(mfile)
                Dim c As String = Mid(mfile, i, 1)
                Dim d As String = Mid(mfile, i + 1, Len(mfile))
                ' In a VB Like pattern # matches one digit, not a literal hash sign, so digits are
                ' kept and # itself becomes an underscore. Example: Invoice (final).v2.pdf splits
                ' into Invoice (final).v2 and .pdf and comes back as Invoice _final__v2.pdf.
                If c Like "[A-Z]" Or c Like "[a-z]" Or c Like " " Or c Like "-" Or c Like "#" Then
                    FN = FN & c
                Else
                    FN = FN & "_"
                    flagspl = True
                End If
            Next
            FN = FN & ext
        End If
        Helper.WriteLog("Returning successfully from AttFileValidation(). Returning value: " & FN, "")
        Return FN
    End Function
#End Region

#Region " Get File#/Claim# List "
    ''' <summary>
    ''' Asks the web service for the insured-name list matching the trimmed txtFile.Text and stores
    ''' the resulting DataSet in Helper.FileClaimList. The Boolean argument is False for File# and
    ''' True for Claim#; any other cmbOptions text makes no call and stores the empty DataSet
    ''' created below.
    ''' </summary>
    Private Sub GetFileClaimList()
        Try
            ToolStripStatusLabel1.ForeColor = Drawing.Color.Black
            ToolStripStatusLabel1.Text = "Connecting to the server..."
            Helper.WriteLog("Connecting to the web service for GetFileClaimList..." & Now, "")
            ' DoEvents lets the label repaint before the blocking web call; it also lets other
            ' queued UI events run in the middle of this method.
            Application.DoEvents()
            Dim FileClaimList As New DataSet
            ' web is a form field, not a local, which is why Finally checks it: on success it is
            ' already Nothing, and after an exception it is disposed there.
            web = New Outlookservice.OutlookWebServices
            web.Url = Helper.GetConfigValueFromKey("WebServiceURL")
            web.Proxy = Helper.proxyObject

            ToolStripStatusLabel1.ForeColor = Drawing.Color.Black
            ToolStripStatusLabel1.Text = "Refreshing Claim/File List"
            Application.DoEvents()

            If cmbOptions.Text = "File#" Then
                FileClaimList = web.GetInsuredName(Helper.CompanyID, Helper.Username, Helper.Password, Helper.UserID, Helper.AcId, Helper.RoleID, False, txtFile.Text.Trim)
            ElseIf cmbOptions.Text = "Claim#" Then
                FileClaimList = web.GetInsuredName(Helper.CompanyID, Helper.Username, Helper.Password, Helper.UserID, Helper.AcId, Helper.RoleID, True, txtFile.Text.Trim)
            End If
            web.Dispose()
            web = Nothing
            Helper.WriteLog("successfully received the Claim/File List from webservice..." & Now, "")
            ' Reached only on success; after an exception Helper.FileClaimList keeps its previous
            ' value.
            Helper.FileClaimList = FileClaimList
        Catch ex As Exception
            ToolStripStatusLabel1.ForeColor = Drawing.Color.Red
            ToolStripStatusLabel1.Text = ex.Message & " (Please email the log file by clicking on 'Email Log' button)"
            Helper.WriteLog("" & vbNewLine & Now & vbNewLine & ex.Message & vbNewLine & ex.Source & vbNewLine & ex.StackTrace, "")
        Finally
            If web IsNot Nothing Then
                web.Dispose()
                web = Nothing
            End If
        End Try
    End Sub
#End Region

End Class
