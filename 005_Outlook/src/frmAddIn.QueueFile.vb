Imports System.Xml
Imports System.IO

Partial Public Class frmAddIn
    Inherits System.Windows.Forms.Form

    'Internally used Variables.

#Region " Class Level Methods "

    ''' <summary>
    ''' This funtion will create the first node if the queue file is not there in the system.
    ''' </summary>
    Private Sub CreateFirstNode(ByVal doc As XmlDocument)
        Try

            'Create First Node in to the XMl file.
            node = doc.AppendChild(doc.CreateElement("Root"))

            'Create Second Node and Append Store Id as an attribute.
            node = node.AppendChild(doc.CreateElement("StoreId"))
            node.Attributes.Append(doc.CreateAttribute("Value"))
            node.Attributes("Value").Value = strStoreId.ToString().Trim()

            'Create Third Node and Append Entry Id as an attribute.
            node = node.AppendChild(doc.CreateElement("EntryId"))
            node.Attributes.Append(doc.CreateAttribute("IdValue"))
            node.Attributes("IdValue").Value = strEntryId.ToString().Trim()

            'Create Fourth Node for File Number.
            Element = doc.CreateElement("FileNo")
            If cmbOptions.Text = "File#" Then
                Element.InnerText = txtFile.Text
            Else
                Element.InnerText = ""
            End If
            node.AppendChild(Element)

            'Create Fifth Node for Claim Number.
            Element = doc.CreateElement("ClaimNo")
            If cmbOptions.Text = "Claim#" Then
                Element.InnerText = txtFile.Text
            Else
                Element.InnerText = ""
            End If
            node.AppendChild(Element)

            'Create Sixth Node for Report Enclosure Title.
            Element = doc.CreateElement("ReportTitle")
            Element.InnerText = txtReportEnclosureTitle.Text
            ' For Valdevan, the title is replaced. A non-Miscellaneous type writes the type name.
            ' Miscellaneous with a blank title writes the selected report attachment's title, or
            ' "EmailBody" when findSelectedReportAttachment returns -1.
            If flagValdevan = True Then
                If cmbReportType.Text.Trim = "Miscellaneous" Then
                    If txtReportEnclosureTitle.Text.Trim = "" Then
                        Dim selectedrow As Integer
                        selectedrow = findSelectedReportAttachment()
                        If selectedrow = -1 Then
                            Element.InnerText = "EmailBody"
                        Else
                            Element.InnerText = dtAttachmentList.Rows(selectedrow)("ReportTitle").ToString
                        End If
                    Else
                        Element.InnerText = txtReportEnclosureTitle.Text
                    End If
                Else
                    Element.InnerText = cmbReportType.Text.Trim
                End If
            End If
            node.AppendChild(Element)

            'Create Seventh Node for Upload options.
            Element = doc.CreateElement("UploadOption")

            ' Indexes 0 to 2 write the matching radio button's caption and 3 writes the combo
            ' text. Any other index, including -1 for no selection, leaves UploadOption empty.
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

            'Create Eigth Node for Email Body options.
            Element = doc.CreateElement("EmailBodyOption")
            Element.InnerText = cmbEmailBodyOptions.Text
            node.AppendChild(Element)

            'Create Nineth Node for Folder Path.
            Element = doc.CreateElement("FolderPath")
            Element.InnerText = strFolderName
            node.AppendChild(Element)

            'Create Report Type Node.
            If flagValdevan = True Then
                Element = doc.CreateElement("ReportTypeID")
                ' A blank report type writes "0". Non-blank text with no selected item makes
                ' SelectedValue Nothing, and the catch then leaves the file unwritten.
                If cmbReportType.Text.Trim() = "" Then
                    Element.InnerText = "0"
                Else
                    Element.InnerText = cmbReportType.SelectedValue.ToString()
                End If
                node.AppendChild(Element)

                'Create Adjuster Email Flag Node.
                Element = doc.CreateElement("AdjusterEmailFlag")
                Element.InnerText = chkAdjusterEmail.Checked.ToString()
                node.AppendChild(Element)
            End If

            'Create Report File Name
            Element = doc.CreateElement("ReportFileName")
            Element.InnerText = SelectedReportFileName
            node.AppendChild(Element)

            'Create SelectedReportFileChecked Node
            Element = doc.CreateElement("SelectedReportFileChecked")
            Element.InnerText = SelectedReportFileChecked
            node.AppendChild(Element)

            'Create ChekedAttachments Node
            Element = doc.CreateElement("CheckedAttachments")
            ' This appends to the field itself, not just the element, until the next Add to Queue
            ' or Submit click builds the field afresh.
            If cmbEmailBodyOptions.SelectedIndex = 4 Then
                CheckedAttachments = CheckedAttachments & "PDFATTACHMENT"
            End If
            Element.InnerText = CheckedAttachments
            node.AppendChild(Element)

            'Create Valdevan Report Date Node
            Element = doc.CreateElement("ReportDate")
            ' DateTime.ToString uses the current culture, so the file must be read with the same
            ' culture settings.
            Element.InnerText = dtpReportDate.Value.ToString()
            node.AppendChild(Element)

            Dim xmlWriter As XmlTextWriter
            ' This overwrites the file at path with UTF-8, indented output.
            xmlWriter = New XmlTextWriter(path, System.Text.Encoding.UTF8)
            xmlWriter.Formatting = Formatting.Indented
            doc.Save(xmlWriter)

            xmlWriter.Close()
            ToolStripStatusLabel1.Text = "Creating the queue file."
        Catch ex As Exception
            ToolStripStatusLabel1.ForeColor = Color.Red
            ToolStripStatusLabel1.Text = ex.Message & " " & "(Please email the log file by clicking on 'Email Log' button)"
            Helper.WriteLog(ControlChars.NewLine & Now & ControlChars.NewLine & ex.Message & ControlChars.NewLine & ex.Source & ControlChars.NewLine & ex.StackTrace, "")
        End Try
    End Sub

    ''' <summary>
    ''' This function will append the node in to the file, if the file is existing.
    ''' also it will do not add the StoreId node one more time in to the xml file.
    ''' </summary>
    Private Sub AppendNode(ByVal doc As XmlDocument)
        Try

            'Create Node and Append Store Id as an attribute.
            node = doc.SelectSingleNode("/Root/StoreId[@Value='" & strStoreId & "']")
            node = node.AppendChild(doc.CreateElement("EntryId"))
            node.Attributes.Append(doc.CreateAttribute("IdValue"))
            node.Attributes("IdValue").Value = strEntryId.ToString().Trim()

            'Create Node for File Number.
            Element = doc.CreateElement("FileNo")
            If cmbOptions.Text = "File#" Then
                Element.InnerText = txtFile.Text
            Else
                Element.InnerText = ""
            End If
            node.AppendChild(Element)

            'Create Fifth Node for Claim Number.
            Element = doc.CreateElement("ClaimNo")
            If cmbOptions.Text = "Claim#" Then
                Element.InnerText = txtFile.Text
            Else
                Element.InnerText = ""
            End If
            node.AppendChild(Element)

            'Create Sixth Node for Report Enclosure Title.
            Element = doc.CreateElement("ReportTitle")
            Element.InnerText = txtReportEnclosureTitle.Text
            If flagValdevan = True Then
                If cmbReportType.Text.Trim = "Miscellaneous" Then
                    If txtReportEnclosureTitle.Text.Trim = "" Then
                        Dim selectedrow As Integer
                        selectedrow = findSelectedReportAttachment()
                        If selectedrow = -1 Then
                            Element.InnerText = "EmailBody"
                        Else
                            Element.InnerText = dtAttachmentList.Rows(selectedrow)("ReportTitle").ToString
                        End If
                    Else
                        Element.InnerText = txtReportEnclosureTitle.Text
                    End If
                Else
                    Element.InnerText = cmbReportType.Text.Trim
                End If
            End If
            node.AppendChild(Element)

            'Create Node for Upload options.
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

            'Create Node for Email Body options.
            Element = doc.CreateElement("EmailBodyOption")
            Element.InnerText = cmbEmailBodyOptions.Text
            node.AppendChild(Element)

            'Create Node for Folder Path.
            Element = doc.CreateElement("FolderPath")
            Element.InnerText = strFolderName
            node.AppendChild(Element)

            'Create Report Type Node.
            If flagValdevan = True Then
                Element = doc.CreateElement("ReportTypeID")
                If cmbReportType.Text.Trim() = "" Then
                    Element.InnerText = "0"
                Else
                    Element.InnerText = cmbReportType.SelectedValue.ToString()
                End If
                node.AppendChild(Element)

                'Create Adjuster Email Flag Node.
                Element = doc.CreateElement("AdjusterEmailFlag")
                Element.InnerText = chkAdjusterEmail.Checked.ToString()
                node.AppendChild(Element)
            End If

            'Create Report File Name
            Element = doc.CreateElement("ReportFileName")
            Element.InnerText = SelectedReportFileName
            node.AppendChild(Element)

            'Create SelectedReportFileChecked Node
            Element = doc.CreateElement("SelectedReportFileChecked")
            Element.InnerText = SelectedReportFileChecked
            node.AppendChild(Element)

            'Create ChekedAttachments Node
            Element = doc.CreateElement("CheckedAttachments")
            If cmbEmailBodyOptions.SelectedIndex = 4 Then
                CheckedAttachments = CheckedAttachments & "PDFATTACHMENT"
            End If
            Element.InnerText = CheckedAttachments
            node.AppendChild(Element)

            'Create Valdevan Report Date Node
            Element = doc.CreateElement("ReportDate")
            Element.InnerText = dtpReportDate.Value.ToString()
            node.AppendChild(Element)

            Dim xmlWriter As XmlTextWriter
            xmlWriter = New XmlTextWriter(path, System.Text.Encoding.UTF8)
            xmlWriter.Formatting = Formatting.Indented
            doc.Save(xmlWriter)
            xmlWriter.Close()
            ToolStripStatusLabel1.ForeColor = Color.Black
            ToolStripStatusLabel1.Text = "Appending node in to the queue file."
            Helper.WriteLog("Appending node in to the queue file.", "")
        Catch ex As Exception
            ToolStripStatusLabel1.ForeColor = Color.Red
            ToolStripStatusLabel1.Text = ex.Message & " " & "(Please email the log file by clicking on 'Email Log' button)"
            Helper.WriteLog(ControlChars.NewLine & Now & ControlChars.NewLine & ex.Message & ControlChars.NewLine & ex.Source & ControlChars.NewLine & ex.StackTrace, "")
        End Try
    End Sub

    ''' <summary>
    ''' This function will replace the node already there in the file.
    ''' this function will remove one more node (current selected node)
    ''' and will add The Store Id again.
    ''' </summary>
    Private Sub OverWriteNode(ByVal doc As XmlDocument)
        Try
            'Get the parent node off current selected node.
            Dim xnodeStore As Xml.XmlNode
            ' On entry, node must already point at the EntryId element being replaced. Its parent
            ' is the StoreId element.
            xnodeStore = node.ParentNode

            'Check that, xnodeStore contains only one node or not. if contains then remove
            'the complete node in to the xml file. if contains more then one node then remove the single node.
            If xnodeStore.ChildNodes.Count() = 1 Then
                ' When this EntryId is the only child, the whole StoreId element is removed and a
                ' new one is added at the end of Root. Otherwise only the EntryId is removed and
                ' its StoreId stays where it is.
                xnodeStore.ParentNode.RemoveChild(xnodeStore)
                node = doc.SelectSingleNode("/Root")
                node = node.AppendChild(doc.CreateElement("StoreId"))
                node.Attributes.Append(doc.CreateAttribute("Value"))
                node.Attributes("Value").Value = strStoreId.ToString().Trim()
            Else
                node.ParentNode.RemoveChild(node)
                node = doc.SelectSingleNode("/Root/StoreId[@Value='" & strStoreId & "']")
            End If

            ' The file is saved only after the new entry is built. If building it fails, the file
            ' on disk still holds the old entry.
            node = doc.SelectSingleNode("/Root/StoreId[@Value='" & strStoreId & "']")
            node = node.AppendChild(doc.CreateElement("EntryId"))
            node.Attributes.Append(doc.CreateAttribute("IdValue"))
            node.Attributes("IdValue").Value = strEntryId.ToString().Trim()

            'Create Node for File Number.
            Element = doc.CreateElement("FileNo")
            If cmbOptions.Text = "File#" Then
                Element.InnerText = txtFile.Text
            Else
                Element.InnerText = ""
            End If
            node.AppendChild(Element)

            'Create Fifth Node for Claim Number.
            Element = doc.CreateElement("ClaimNo")
            If cmbOptions.Text = "Claim#" Then
                Element.InnerText = txtFile.Text
            Else
                Element.InnerText = ""
            End If
            node.AppendChild(Element)

            'Create Sixth Node for Report Enclosure Title.
            Element = doc.CreateElement("ReportTitle")
            Element.InnerText = txtReportEnclosureTitle.Text
            If flagValdevan = True Then
                If cmbReportType.Text.Trim = "Miscellaneous" Then
                    If txtReportEnclosureTitle.Text.Trim = "" Then
                        Dim selectedrow As Integer
                        selectedrow = findSelectedReportAttachment()
                        If selectedrow = -1 Then
                            Element.InnerText = "EmailBody"
                        Else
                            Element.InnerText = dtAttachmentList.Rows(selectedrow)("ReportTitle").ToString
                        End If
                    Else
                        Element.InnerText = txtReportEnclosureTitle.Text
                    End If
                Else
                    Element.InnerText = cmbReportType.Text.Trim
                End If
            End If
            node.AppendChild(Element)

            'Create Node for Upload options.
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

            'Create Node for Email Body options.
            Element = doc.CreateElement("EmailBodyOption")
            Element.InnerText = cmbEmailBodyOptions.Text
            node.AppendChild(Element)

            'Create Node for Folder Path.
            Element = doc.CreateElement("FolderPath")
            Element.InnerText = strFolderName
            node.AppendChild(Element)

            'Create Report Type Node.
            If flagValdevan = True Then
                Element = doc.CreateElement("ReportTypeID")
                If cmbReportType.Text.Trim() = "" Then
                    Element.InnerText = "0"
                Else
                    Element.InnerText = cmbReportType.SelectedValue.ToString()
                End If
                node.AppendChild(Element)

                'Create Adjuster Email Flag Node.
                Element = doc.CreateElement("AdjusterEmailFlag")
                Element.InnerText = chkAdjusterEmail.Checked.ToString()
                node.AppendChild(Element)
            End If

            'Create Report File Name
            Element = doc.CreateElement("ReportFileName")
            Element.InnerText = SelectedReportFileName
            node.AppendChild(Element)

            'Create SelectedReportFileChecked Node
            Element = doc.CreateElement("SelectedReportFileChecked")
            Element.InnerText = SelectedReportFileChecked
            node.AppendChild(Element)

            'Create ChekedAttachments Node
            Element = doc.CreateElement("CheckedAttachments")
            If cmbEmailBodyOptions.SelectedIndex = 4 Then
                CheckedAttachments = CheckedAttachments & "PDFATTACHMENT"
            End If
            Element.InnerText = CheckedAttachments
            node.AppendChild(Element)

            'Create Valdevan Report Date Node
            Element = doc.CreateElement("ReportDate")
            Element.InnerText = dtpReportDate.Value.ToString()
            node.AppendChild(Element)

            Dim xmlWriter As XmlTextWriter
            xmlWriter = New XmlTextWriter(path, System.Text.Encoding.UTF8)
            xmlWriter.Formatting = Formatting.Indented
            doc.Save(xmlWriter)

            xmlWriter.Close()
            ToolStripStatusLabel1.ForeColor = Color.Black
            ToolStripStatusLabel1.Text = "Overwriting node in the queue file."
        Catch ex As Exception
            ToolStripStatusLabel1.ForeColor = Color.Red
            ToolStripStatusLabel1.Text = ex.Message & " " & "(Please email the log file by clicking on 'Email Log' button)"
            Helper.WriteLog(ControlChars.NewLine & Now & ControlChars.NewLine & ex.Message & ControlChars.NewLine & ex.Source & ControlChars.NewLine & ex.StackTrace, "")
        End Try
    End Sub

    ''' <summary>
    ''' This function will save the all attachments related to this email.
    ''' </summary>
    ''' <remarks>
    ''' This function will save the Attachments in to the Attachments folder below the queue folder of this email.
    ''' </remarks>
    Private Sub SaveAttachments()
        Dim flagIsImageAddedInHTMLBody As Boolean
        Dim strFileName As String
        Dim QueueSubDir As String

        Try
            strFileName = ""

            QueueMainDir = DirPath & "\" & Helper.GetStroreLocationNew(strStoreId)
            If Not Directory.Exists(QueueMainDir) Then
                Directory.CreateDirectory(QueueMainDir)
            End If

            QueueSubDir = IO.Path.Combine(QueueMainDir, strFolderName)
            ' The local QueueSubDir hides the field. This copy is how other members get the folder
            ' this call created.
            Me.QueueSubDir = QueueSubDir
            If Not Directory.Exists(QueueSubDir) Then
                Directory.CreateDirectory(QueueSubDir)
            End If

            'this part of the code is saving the images added on body for outlook mail message
            flagIsImageAddedInHTMLBody = False
            Dim obj As DictionaryEntry
            For i As Integer = 0 To EmailImagesBK.Count - 1
                If EmailImages.Count <> 0 Then
                    ' An image whose name is already a key in EmailImages has been saved before
                    ' and is skipped. The flag is reset after each image.
                    For Each obj In EmailImages
                        If obj.Key.ToString() = EmailImagesBK(i).ToString() Then
                            flagIsImageAddedInHTMLBody = True
                            Exit For
                        End If
                    Next
                End If
                If flagIsImageAddedInHTMLBody = True Then
                    flagIsImageAddedInHTMLBody = False
                Else
                    strFileName = AttFileValidation(EmailImagesBK(i).ToString())
                    Dim imgtempfilename As String = IO.Path.GetFileNameWithoutExtension(strFileName)
                    ' HH is a 24-hour clock and fff gives milliseconds; the loop index keeps names
                    ' distinct within one call.
                    imgtempfilename = imgtempfilename & "_EmbeddedImage" & Format(Now(), "ddMMMyy_HHmmssfff") & "_" & i.ToString
                    Dim ext As String = IO.Path.GetExtension(strFileName)
                    strFileName = imgtempfilename & ext


                    If Not Directory.Exists(QueueSubDir & "\Attachments\") Then
                        Directory.CreateDirectory(QueueSubDir & "\Attachments\")
                    End If

                    Mailitem.Attachments(EmailImagesBK(i).ToString()).SaveAsFile(QueueSubDir & "\Attachments\" & strFileName)
                    ' Storing the saved name also means a name repeated in EmailImagesBK is found
                    ' on its later turn and saved only once.
                    EmailImages.Add(EmailImagesBK(i).ToString(), strFileName)
                End If

            Next
            GetReportDocument(QueueSubDir)

            For i As Integer = 0 To dtAttachmentList.Rows.Count - 1
                ' Only rows marked for inclusion that are not the report ("Report" = "N") are
                ' saved here.
                If dtAttachmentList.Rows(i)("Include").ToString = "True" And dtAttachmentList.Rows(i)("Report").ToString = "N" Then
                    If Not Directory.Exists(QueueSubDir & "\Attachments\") Then
                        Directory.CreateDirectory(QueueSubDir & "\Attachments\")
                    End If

                    ' This first check uses the raw attachment name and the next uses the cleaned
                    ' name. A file already present under either name is not saved again.
                    If Not File.Exists(QueueSubDir & "\Attachments\" & dtAttachmentList.Rows(i)("AttachmentList").ToString) Then

                        strFileName = AttFileValidation(dtAttachmentList.Rows(i)("AttachmentList").ToString)

                        'Save attachment in to the folder.
                        If Not File.Exists(QueueSubDir & "\Attachments\" & strFileName) Then
                            If IsMailItem = True Then
                                Mailitem.Attachments(dtAttachmentList.Rows(i)("Mailindex").ToString()).SaveAsFile(QueueSubDir & "\Attachments\" & strFileName)
                            Else
                                ReportItem.Attachments(dtAttachmentList.Rows(i)("Mailindex").ToString()).SaveAsFile(QueueSubDir & "\Attachments\" & strFileName)
                            End If
                        End If
                        ToolStripStatusLabel1.ForeColor = Color.Black
                        ToolStripStatusLabel1.Text = "Saving attachment: " & strFileName
                    End If
                End If
            Next

        Catch ex As Exception
            ToolStripStatusLabel1.ForeColor = Color.Red
            ToolStripStatusLabel1.Text = ex.Message & " " & "(Please email the log file by clicking on 'Email Log' button)"
            Helper.WriteLog(ControlChars.NewLine & Now & ControlChars.NewLine & ex.Message & ControlChars.NewLine & ex.Source & ControlChars.NewLine & ex.StackTrace, "")
        End Try
    End Sub

    Private Function AttFileValidation(ByVal mfile As String) As String
        Helper.WriteLog("Entered into AttFileValidation().", "")
        Dim str As String = ""
        Dim extension As String
        Dim i As Integer
        Dim flag As Boolean = False
        Dim strTemp As String = ""


        ' Comparing to vbNullString treats Nothing and "" alike, so either one returns "".
        If mfile <> vbNullString Then
            strTemp = mfile
            extension = IO.Path.GetExtension(mfile)
            Helper.WriteLog("File extension: " & extension, "")
            mfile = IO.Path.GetFileNameWithoutExtension(mfile)
            Helper.WriteLog("Filename without extension: " & mfile, "")
            ' Files ending in ".esx" (any case) are returned unchanged. The extension is never
            ' cleaned.
            If extension.ToLower() = ".esx" Then
                str = mfile & extension
            Else
                ' Each character is kept or swapped one for one, so the name keeps its length:
                ' "Report (1).pdf" becomes "Report _1_.pdf". Names that differ only in replaced
                ' characters collide: "a(b).txt" and "a[b].txt" both become "a_b_.txt".
                For i = 1 To Len(mfile)
                    Dim c As String, d As String
                    c = Mid(mfile, i, 1)
                    d = Mid(mfile, i + 1, Len(mfile))
                    ' In a Like pattern "#" matches any single digit, not the "#" character, so
                    ' digits survive and "#" becomes "_". "[A-Z]" and "[a-z]" cover only
                    ' unaccented ASCII letters, so accented letters are replaced too.
                    If c Like "[A-Z]" Or c Like "[a-z]" Or c Like " " Or c Like "-" Or c Like "#" Then
                        str = str & c
                    Else
                        str = str & "_"
                        flag = True
                    End If
                Next
                str = str & extension
            End If

        End If

        Helper.WriteLog("Returning successfully from AttFileValidation(). Returning value: " + str, "")
        Return str

    End Function

    Private Sub GetFileClaimList()
        Try
            ToolStripStatusLabel1.ForeColor = Color.Black
            ToolStripStatusLabel1.Text = "Connecting to the server..."
            Helper.WriteLog("Connecting to the web service for GetFileClaimList..." & Now(), "")
            ' DoEvents lets the status label repaint before the blocking web call.
            Application.DoEvents()
            Dim ds As New DataSet
            web = New Outlookservice.OutlookWebServices
            web.Url = Helper.GetConfigValueFromKey("WebServiceURL")
            web.Proxy = Helper.proxyObject
            ToolStripStatusLabel1.ForeColor = Color.Black
            ToolStripStatusLabel1.Text = "Refreshing Claim/File List"
            Application.DoEvents()
            'call the GetInsuredName web service function
            If cmbOptions.Text = "File#" Then
                ds = web.GetInsuredName(Helper.CompanyID, Helper.Username, Helper.Password, Helper.UserID, Helper.AcId, Helper.RoleID, False, txtFile.Text.Trim)
            ElseIf cmbOptions.Text = "Claim#" Then
                ds = web.GetInsuredName(Helper.CompanyID, Helper.Username, Helper.Password, Helper.UserID, Helper.AcId, Helper.RoleID, True, txtFile.Text.Trim)
            End If
            web.Dispose()
            web = Nothing
            Helper.WriteLog("successfully received the Claim/File List from webservice..." & Now(), "")
            ' On failure this assignment is skipped, so Helper.FileClaimList keeps its previous
            ' value.
            Helper.FileClaimList = ds
        Catch ex As Exception
            ToolStripStatusLabel1.ForeColor = Color.Red
            ToolStripStatusLabel1.Text = ex.Message & " " & "(Please email the log file by clicking on 'Email Log' button)"
            Helper.WriteLog(ControlChars.NewLine & Now & ControlChars.NewLine & ex.Message & ControlChars.NewLine & ex.Source & ControlChars.NewLine & ex.StackTrace, "")
        Finally
            If web IsNot Nothing Then
                web.Dispose()
                web = Nothing
            End If
        End Try
    End Sub

#End Region


End Class
