' Prepares the add-in form when it opens. It attaches to a running Outlook instance or starts one,
' and builds the email-body options from the selected item's body format. It restores the stored
' file/claim, upload and include preferences into their controls. It also asks the web service
' which account IDs may see the email-body-as-report checkbox and the report-type controls. It
' then takes one of two paths: when mOutlookMenu is set, it reopens the item named by strEntryId
' and strStoreId to edit a queued entry; otherwise it reads the current Explorer selection and
' records that item's IDs. Both paths load the item's attachments into dtAttachmentList, bind it
' to the grid and then rename duplicate attachment names, while the two SecurityManager1 warning
' flags stay on until Finally clears them.
Imports System.Xml
Imports System.IO
Imports Extensibility
Imports System.Runtime.InteropServices
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Core
Imports Microsoft.Office.Interop.Outlook
Imports System.Data.SqlClient
Imports System.IO.Compression
Imports System.Data.OleDb
Imports WeOnlyDo.Client
Imports Outlook.Outlookservice


Partial Public Class frmAddIn

#Region "Form Load/Grid Population"
    ''' <summary>
    ''' Sets IsAddInFormOpen before the Try, so the flag is True even when a later step throws.
    ''' Errors before the inner Try, such as in the web service calls, reach the outer Catch and
    ''' show a message box. Errors inside the inner Try show in the status strip instead, and both
    ''' are written to the log.
    ''' </summary>
    Private Sub frmAddIn_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        IsAddInFormOpen = True
        Try
            ' Both flags stay on for the whole load; the Finally block turns them off whether the
            ' load completes or throws.
            SecurityManager1.DisableOOMWarnings = True
            SecurityManager1.DisableCDOWarnings = True
            setGrpBoxVisibility(False)

            If Panel2.Enabled = False Then
                Panel2.Enabled = True
            End If

            btnViewQueue.Visible = True
            btnSubmit.Visible = True
            btnAddToQueue.Text = "Add to Queue"

            ' Runs ahead of the web service setup below, which assigns proxyObject to web.Proxy.
            SetProxyObject()
            Try
                ' GetObject with no path attaches to an Outlook instance that is already running.
                ' If none is running it throws, the empty Catch swallows that, app stays Nothing,
                ' and CreateObject below starts a new instance.
                app = GetObject(, "Outlook.Application")
            Catch ex As System.Exception

            End Try

            If app Is Nothing Then
                app = CreateObject("Outlook.Application")
            End If

            ' A failed creation is only logged; execution carries on into the code below, which
            ' reads app.ActiveExplorer.
            If app Is Nothing Then
                WriteLog("Outlook object could not be created!", "")
            End If

            ' The option list depends on the first selected item. A plain-text mail gets the Text
            ' variants and EmailBody.txt; any other mail format gets the HTML variants and
            ' EmailBody.html. An empty selection or a non-mail item falls back to the Text list.
            ' Both lists have five entries in the same order, so indexes 0 to 4 mean the same
            ' choice either way, which the UploadEmailBody mapping near the end relies on.
            cmbEmailBodyOptions.Items.Clear()
            Dim item1 As Object = New Object
            ' AndAlso short-circuits, so Selection.Item(1) is read only when an Explorer exists
            ' and something is selected; Outlook collections are 1-based, so Item(1) is the first
            ' selected item.
            If app.ActiveExplorer IsNot Nothing AndAlso app.ActiveExplorer.Selection.Count > 0 AndAlso TypeOf app.ActiveExplorer.Selection.Item(1) Is MailItem Then
                item1 = DirectCast(app.ActiveExplorer.Selection.Item(1), MailItem)
                If item1.BodyFormat = OlBodyFormat.olFormatPlain Then
                    cmbEmailBodyOptions.Items.Add("Do not include")
                    cmbEmailBodyOptions.Items.Add("Report (Text)")
                    cmbEmailBodyOptions.Items.Add("Report (PDF)")
                    cmbEmailBodyOptions.Items.Add("Attachment (Text)")
                    cmbEmailBodyOptions.Items.Add("Attachment (PDF)")
                    strEmailBodyFormat = "EmailBody.txt"
                Else
                    cmbEmailBodyOptions.Items.Add("Do not include")
                    cmbEmailBodyOptions.Items.Add("Report (HTML)")
                    cmbEmailBodyOptions.Items.Add("Report (PDF)")
                    cmbEmailBodyOptions.Items.Add("Attachment (HTML)")
                    cmbEmailBodyOptions.Items.Add("Attachment (PDF)")
                    strEmailBodyFormat = "EmailBody.html"
                End If
            Else
                cmbEmailBodyOptions.Items.Add("Do not include")
                cmbEmailBodyOptions.Items.Add("Report (Text)")
                cmbEmailBodyOptions.Items.Add("Report (PDF)")
                cmbEmailBodyOptions.Items.Add("Attachment (Text)")
                cmbEmailBodyOptions.Items.Add("Attachment (PDF)")
                strEmailBodyFormat = "EmailBody.txt"
            End If

            ' flagLoad is True while the form sets its own control values; it is cleared again
            ' after the grid, layout and title are set.
            flagLoad = True
            ' Index 0 is selected first, so a FileClaim or UploadOption value outside the cases
            ' below leaves the first entry selected.
            cmbOptions.SelectedIndex = 0 'Assign the default selected index
            cmbUploadMethods.SelectedIndex = 0
            ' The radio button and the combo index are set as a pair. FileClaim 1 means File with
            ' index 0, and 2 means Claim with index 1.
            Select Case FileClaim
                Case 1
                    rdbFile.Checked = True
                    cmbOptions.SelectedIndex = 0
                Case 2
                    rdbClaim.Checked = True
                    cmbOptions.SelectedIndex = 1
            End Select

            ' UploadOption values 1 to 3 pair a radio button with combo index 0 to 2. Value 4 sets
            ' index 3 only, because no radio button matches it.
            Select Case UploadOption
                Case 1
                    rdbBundleAll.Checked = True : cmbUploadMethods.SelectedIndex = 0
                Case 2
                    rdbUploadAsAttachment.Checked = True : cmbUploadMethods.SelectedIndex = 1
                Case 3
                    rdbZipAttachment.Checked = True : cmbUploadMethods.SelectedIndex = 2
                Case 4
                    cmbUploadMethods.SelectedIndex = 3
            End Select

            If IncludeAttachment = False Then ChkAttachment.Checked = False Else ChkAttachment.Checked = True
            If IncludeHeader = False Then chkIncludeHeader.Checked = False Else chkIncludeHeader.Checked = True

            ' The web service client's address comes from the WebServiceURL configuration key, and
            ' it uses the proxy prepared earlier; both later service calls go through this client.
            Dim strIncludeEmailBodyIDs As String
            web = New Outlook.Outlookservice.OutlookWebServices
            web.Url = GetConfigValueFromKey("WebServiceURL")
            web.Proxy = proxyObject

            strIncludeEmailBodyIDs = web.GetIncludeEmailBodyIDs()
            ' "0" or an empty reply shows the checkbox for every account. Otherwise the
            ' comma-separated list is sorted so BinarySearch can test it for AcId. The label
            ' replaces the checkbox when AcId is not listed. Example: "12,5,40" sorts as strings
            ' to "12","40","5", and AcId 5 is found as "5".
            If strIncludeEmailBodyIDs = "0" Or strIncludeEmailBodyIDs = "" Then
                chkIncludeEmailBodyAsReport.Visible = True
                lblEmailBody.Visible = False
            Else
                Dim arrEmailBody() As String = strIncludeEmailBodyIDs.Split(",")
                Array.Sort(arrEmailBody)
                If Array.BinarySearch(arrEmailBody, AcId.ToString()) >= 0 Then
                    chkIncludeEmailBodyAsReport.Visible = True
                    lblEmailBody.Visible = False
                Else
                    chkIncludeEmailBodyAsReport.Visible = False
                    lblEmailBody.Visible = True
                End If
            End If

            Dim strValdevanIDs As String
            strValdevanIDs = web.GetValdevanIDs()

            ' An empty list or "0" leaves flagValdevan unchanged, so the report-type controls stay
            ' visible. A non-empty list that lacks AcId hides them.
            If Not (strValdevanIDs = "" Or strValdevanIDs = "0") Then
                Dim arrValdevanID() As String = strValdevanIDs.Split(",")
                Array.Sort(arrValdevanID)
                ' An AcId found in the list keeps the report-type controls and the layout as they
                ' are.
                If Array.BinarySearch(arrValdevanID, AcId.ToString()) >= 0 Then

                Else
                    ' The panel moves up and the form and report group shrink by the same 26
                    ' pixels, closing the space left by the hidden report-type controls. The
                    ' enclosure title label takes the report date label's top, and its text box
                    ' sits 18 pixels below it.
                    pnlOriginalOutlook.Top = pnlOriginalOutlook.Top - 26
                    Me.Height = Me.Height - 26
                    chkAdjusterEmail.Visible = False
                    lblReportType.Visible = False
                    cmbReportType.Visible = False
                    lblREportEnclosureTitle.Top = lblReportDate.Top
                    txtReportEnclosureTitle.Top = lblREportEnclosureTitle.Top + 18
                    grpReportDetails.Height = grpReportDetails.Height - 26
                    ' When flagValdevan is cleared, GetReportTypeList below is skipped.
                    flagValdevan = False
                End If
            End If

            If flagValdevan Then
                GetReportTypeList()
            End If

            ' The file/claim list is fetched only while FileClaimList is Nothing, so a later load
            ' of the form reuses it. DoEvents lets the status message paint before the load
            ' continues.
            If FileClaimList Is Nothing Then
                GetFileClaimList()
                CallUpdateStatus("Retrival of File/Claim List Completed...", Color.Black)
                System.Windows.Forms.Application.DoEvents()
            End If

            ' Adds a String EntryId column to dtEntryId and an Int32 Mailindex column to
            ' dtAttachmentList. The Mailindex column must exist before the attachment rows below
            ' assign row("Mailindex"). The other columns those rows fill are not added here, so
            ' they must already be in the table.
            dcEntryId = New DataColumn("EntryId", System.Type.GetType("System.String"))

            dtEntryId.Columns.Add(dcEntryId)
            dcEntryId = Nothing

            Dim dcAttachment As DataColumn
            dcAttachment = New DataColumn("Mailindex", System.Type.GetType("System.Int32"))

            dtAttachmentList.Columns.Add(dcAttachment)
            dcAttachment = Nothing

            Try
                ' mOutlookMenu picks the path. True reopens a stored item from strEntryId and
                ' strStoreId through the MAPI namespace and turns the form into an editor for a
                ' queued entry: Submit and View Queue are hidden and the add button reads Save.
                ' False works from the current Explorer selection.
                If (mOutlookMenu = True) Then
                    Dim objTemp As Object = New Object
                    objNs = app.GetNamespace("MAPI")
                    If (objNs Is Nothing) Then
                        WriteLog("Namespace object could not be created!", "")
                    End If
                    ' A Nothing result is only logged. It then falls into the non-mail branch
                    ' below, where ReportItem is assigned only when the object really is a
                    ' ReportItem; otherwise the field keeps whatever it held before.
                    objTemp = objNs.GetItemFromID(strEntryId, strStoreId)
                    If (objTemp Is Nothing) Then
                        WriteLog("Mailitem object could not be created!", "")
                    End If
                    btnSubmit.Visible = False
                    btnViewQueue.Visible = False
                    btnAddToQueue.Text = "Save"

                    ' Rebuilds the body options from the reopened item, replacing the list built
                    ' from the Explorer selection earlier, since the stored item need not be the
                    ' one that is selected.
                    If TypeOf objTemp Is MailItem Then
                        IsMailItem = True
                        Mailitem = DirectCast(objTemp, MailItem)
                        cmbEmailBodyOptions.Items.Clear()

                        If Mailitem.BodyFormat = OlBodyFormat.olFormatPlain Then

                            cmbEmailBodyOptions.Items.Add("Do not include")
                            cmbEmailBodyOptions.Items.Add("Report (Text)")
                            cmbEmailBodyOptions.Items.Add("Report (PDF)")
                            cmbEmailBodyOptions.Items.Add("Attachment (Text)")
                            cmbEmailBodyOptions.Items.Add("Attachment (PDF)")
                            strEmailBodyFormat = "EmailBody.txt"
                        Else
                            cmbEmailBodyOptions.Items.Add("Do not include")
                            cmbEmailBodyOptions.Items.Add("Report (HTML)")
                            cmbEmailBodyOptions.Items.Add("Report (PDF)")
                            cmbEmailBodyOptions.Items.Add("Attachment (HTML)")
                            cmbEmailBodyOptions.Items.Add("Attachment (PDF)")
                            strEmailBodyFormat = "EmailBody.html"
                        End If
                        If (Mailitem Is Nothing) Then
                            WriteLog("Mailitem is nothing.", "")
                        End If
                        ' The file/claim text comes from the queued entry, and Panel2 is disabled
                        ' so its controls cannot be changed while the entry is edited.
                        txtFile.Text = FileClaimValueFromQueue
                        GetInsuredName()
                        Panel2.Enabled = False

                        ' Titles keep at most the first 150 characters of the subject; a
                        ' 200-character subject keeps characters 0 to 149, and a shorter subject
                        ' is used whole.
                        If (Mailitem.Subject IsNot Nothing) Then
                            If (Mailitem.Subject.Length > 150) Then
                                txtReportEnclosureTitle.Text = Mailitem.Subject.Substring(0, 150).ToString
                            Else
                                txtReportEnclosureTitle.Text = Mailitem.Subject.ToString
                            End If
                        Else
                            WriteLog("Mailitem Subject is nothing!", "")
                            txtReportEnclosureTitle.Text = ""
                        End If

                        ' The format is captured before Body is read and assigned back afterwards,
                        ' so the item is left with the format it had when it was opened.
                        BodyFormat = Mailitem.BodyFormat
                        If (Mailitem.Body IsNot Nothing) Then
                            txtEmailBody.Text = Mailitem.Body.Trim()
                        Else
                            txtEmailBody.Text = ""
                            WriteLog("Mailitem Body is nothing!", "")
                        End If
                        Mailitem.BodyFormat = BodyFormat
                        ' Only attachments whose file name does not appear in HTMLBody as "cid:"
                        ' plus that name are counted. Inline images referenced that way are not
                        ' offered for upload. Example: three attachments, one of them referenced
                        ' as cid:logo.png, give FillAttachmentList a count of 2.
                        Dim count As Integer = 0
                        For Each itemAttachment As Attachment In Mailitem.Attachments
                            If Mailitem.HTMLBody.Contains("cid:" & itemAttachment.FileName) Then
                            Else
                                count = count + 1
                            End If
                        Next

                        FillAttachmentList(count)

                        If (Mailitem.Attachments Is Nothing) Then
                            WriteLog("Mailitem.Attachments is nothing!", "")
                        End If

                        If Mailitem.Attachments.Count > 0 Then
                            gbActivitis.Enabled = True
                            grpAttachments.Enabled = True
                            cmbUploadMethods.Enabled = True
                            WriteLog("Attachments list started populating...", "")
                            Dim mailindex As Integer = 0
                            ' mailindex counts every attachment, inline ones included, so it stays
                            ' each attachment's 1-based position in Mailitem.Attachments. Example:
                            ' an inline image at position 1 and a PDF at position 2 give a single
                            ' row whose Mailindex is 2. Inline names are kept in EmailImagesBK
                            ' instead of becoming rows.
                            For Each itemAttachment As Attachment In Mailitem.Attachments
                                mailindex = mailindex + 1
                                WriteLog("Mailindex " & mailindex & " - " & itemAttachment.FileName, "")
                                If Mailitem.HTMLBody.Contains("cid:" & itemAttachment.FileName) = False Then
                                    Dim row As DataRow
                                    row = dtAttachmentList.NewRow()
                                    row("Include") = 0
                                    row("Report") = "N"
                                    ' Both the full file name and the title without its extension
                                    ' pass through AttFileValidation before they are stored.
                                    row("AttachmentList") = AttFileValidation(itemAttachment.FileName)
                                    row("PDF") = 0
                                    row("ReportTitle") = AttFileValidation(System.IO.Path.GetFileNameWithoutExtension(itemAttachment.FileName))
                                    row("Mailindex") = mailindex

                                    dtAttachmentList.Rows.Add(row)
                                    gbActivitis.Enabled = True
                                    grpAttachments.Enabled = True
                                    cmbUploadMethods.Enabled = True
                                Else
                                    EmailImagesBK.Add(itemAttachment.FileName)
                                End If
                            Next
                            WriteLog("Attachments list populated...", "")

                            ' When every attachment was inline, no rows exist and the upload
                            ' method goes back to index 0.
                            If dtAttachmentList.Rows.Count = 0 Then
                                cmbUploadMethods.SelectedIndex = 0
                            End If

                            ' SortOrder numbers the rows 1 to n in the order they were added, with
                            ' no gaps, unlike Mailindex, which skips the inline attachments.
                            ' Include is then set on every row from IncludeAttachment, overwriting
                            ' the 0 written when the row was made.
                            For intCount As Integer = 0 To dtAttachmentList.Rows.Count - 1
                                dtAttachmentList.Rows(intCount).Item("SortOrder") = intCount + 1
                                If IncludeAttachment = True Then
                                    dtAttachmentList.Rows(intCount).Item("Include") = 1
                                Else
                                    dtAttachmentList.Rows(intCount).Item("Include") = 0
                                End If
                                WriteLog(intCount & " - " & dtAttachmentList.Rows(intCount).Item("AttachmentList").ToString(), "")
                            Next
                        Else
                            ' With no attachments at all, the attachment group and the upload
                            ' method are disabled, but the activities group stays enabled.
                            If dtAttachmentList.Rows.Count = 0 Then
                                cmbUploadMethods.SelectedIndex = 0
                            End If
                            gbActivitis.Enabled = True
                            grpAttachments.Enabled = False
                            cmbUploadMethods.Enabled = False
                        End If
                        ShowUploadOrder()
                    Else
                        ' A non-mail item always gets the Text option list and EmailBody.txt,
                        ' whatever its format.
                        IsMailItem = False
                        cmbEmailBodyOptions.Items.Clear()

                        cmbEmailBodyOptions.Items.Add("Do not include")
                        cmbEmailBodyOptions.Items.Add("Report (Text)")
                        cmbEmailBodyOptions.Items.Add("Report (PDF)")
                        cmbEmailBodyOptions.Items.Add("Attachment (Text)")
                        cmbEmailBodyOptions.Items.Add("Attachment (PDF)")

                        strEmailBodyFormat = "EmailBody.txt"
                        If TypeOf objTemp Is ReportItem Then
                            ReportItem = DirectCast(objTemp, ReportItem)
                        End If

                        If (ReportItem Is Nothing) Then
                            WriteLog("Reportitem is nothing.", "")
                        End If

                        txtFile.Text = FileClaimValueFromQueue

                        If (ReportItem IsNot Nothing AndAlso ReportItem.Subject IsNot Nothing) Then
                            If (ReportItem.Subject.Length > 150) Then
                                txtReportEnclosureTitle.Text = ReportItem.Subject.Substring(0, 150).ToString
                            Else
                                txtReportEnclosureTitle.Text = ReportItem.Subject.ToString
                            End If
                        Else
                            WriteLog("Reportitem Subject is nothing.", "")
                        End If

                        If (ReportItem IsNot Nothing AndAlso ReportItem.Body IsNot Nothing) Then
                            txtEmailBody.Text = ReportItem.Body.Trim()
                        Else
                            txtEmailBody.Text = ""
                            WriteLog("Reportitem body is nothing.", "")
                        End If

                        ' Report items have no cid filter: every attachment is counted and listed.
                        ' SortOrder and Mailindex are both count + 1 at creation, so an attachment
                        ' that is Nothing is skipped but still uses up its number.
                        If (ReportItem IsNot Nothing AndAlso ReportItem.Attachments IsNot Nothing) Then
                            FillAttachmentList(ReportItem.Attachments.Count)
                        Else
                            FillAttachmentList(0)
                        End If

                        If (ReportItem IsNot Nothing AndAlso ReportItem.Attachments Is Nothing) Then
                            WriteLog("Reportitem.Attachments is nothing.", "")
                        End If

                        If (ReportItem IsNot Nothing AndAlso ReportItem.Attachments IsNot Nothing AndAlso ReportItem.Attachments.Count > 0) Then
                            gbActivitis.Enabled = True
                            grpAttachments.Enabled = True
                            cmbUploadMethods.Enabled = True
                            WriteLog("Attachments list started populating...", "")
                            ' Adding Attachment Files
                            For count As Integer = 0 To ReportItem.Attachments.Count - 1
                                If (ReportItem.Attachments.Item(count + 1) IsNot Nothing) Then
                                    Dim row As DataRow
                                    row = dtAttachmentList.NewRow()
                                    row("Include") = 0
                                    row("Report") = "N"
                                    row("AttachmentList") = AttFileValidation(ReportItem.Attachments.Item(count + 1).FileName)
                                    row("PDF") = 0
                                    row("ReportTitle") = AttFileValidation(System.IO.Path.GetFileNameWithoutExtension(ReportItem.Attachments.Item(count + 1).FileName))
                                    row("SortOrder") = count + 1
                                    row("Mailindex") = count + 1
                                    dtAttachmentList.Rows.Add(row)
                                    gbActivitis.Enabled = True
                                    grpAttachments.Enabled = True
                                    cmbUploadMethods.Enabled = True
                                Else
                                    WriteLog("Reportitem.Attachments.Item(" & count + 1 & ") is nothing!", "")
                                End If
                            Next
                            WriteLog("Attachments list populated...", "")
                            ' Unlike the mail path, SortOrder is not renumbered here, so it keeps
                            ' the numbers assigned in the loop above.
                            For intCount As Integer = 0 To dtAttachmentList.Rows.Count - 1
                                If IncludeAttachment = True Then
                                    dtAttachmentList.Rows(intCount).Item("Include") = 1
                                Else
                                    dtAttachmentList.Rows(intCount).Item("Include") = 0
                                End If
                                WriteLog(intCount & " - " & dtAttachmentList.Rows(intCount).Item("AttachmentList").ToString(), "")
                            Next
                        Else
                            gbActivitis.Enabled = True
                            grpAttachments.Enabled = False
                            cmbUploadMethods.Enabled = False
                        End If
                        ShowUploadOrder()
                    End If
                    ' mOutlookMenu is reset, so the next load takes the Explorer path unless a
                    ' caller sets it again. The grid is bound before FillGridFromQueue runs.
                    FromQueue = True
                    mOutlookMenu = False
                    BindAttachmentGrid()
                    FillGridFromQueue()
                Else
                    DirPath = GetPath()
                    path = DirPath & "\" & username & "Queue.xml"
                    ' This path reads the first selected item directly, without the selection
                    ' count check used when the body options were built.
                    If app.ActiveExplorer.Selection.Item(1) Is Nothing Then
                        WriteLog("app.ActiveExplorer.Selection.Item(1) is nothing.", "")
                    End If
                    If TypeOf app.ActiveExplorer.Selection.Item(1) Is MailItem Then
                        IsMailItem = True
                        Mailitem = DirectCast(app.ActiveExplorer.Selection.Item(1), MailItem)

                        If Mailitem Is Nothing Then
                            WriteLog("MailItem is nothing", "")
                        End If
                        If Mailitem.Parent Is Nothing Then
                            WriteLog("MailItem.Parent is nothing", "")
                        End If
                        If Mailitem.Parent.storeid Is Nothing Then
                            WriteLog("MailItem.Parent.storeid is nothing", "")
                        End If
                        If Mailitem.EntryID Is Nothing Then
                            WriteLog("MailItem.EntryID is nothing", "")
                        End If

                        ' These IDs are the pair that the queue path later passes to GetItemFromID
                        ' to reopen this same item.
                        strStoreId = Mailitem.Parent.storeid
                        strEntryId = Mailitem.EntryID
                        If (Mailitem.Subject IsNot Nothing) Then
                            If (Mailitem.Subject.Length > 150) Then
                                txtReportEnclosureTitle.Text = Mailitem.Subject.Substring(0, 150).ToString
                            Else
                                txtReportEnclosureTitle.Text = Mailitem.Subject.ToString
                            End If
                        Else
                            WriteLog("MailItem.Subject is nothing", "")
                            txtReportEnclosureTitle.Text = ""
                        End If

                        If TypeOf Mailitem Is MailItem Then
                            BodyFormat = Mailitem.BodyFormat
                        End If

                        If (Mailitem.Body IsNot Nothing) Then
                            txtEmailBody.Text = Mailitem.Body.Trim()
                        Else
                            WriteLog("MailItem.Body is nothing", "")
                            txtEmailBody.Text = ""
                        End If

                        If TypeOf Mailitem Is MailItem Then
                            Mailitem.BodyFormat = BodyFormat
                        End If
                        Dim count As Integer = 0
                        ' The same cid filter as on the queue path: only attachments not
                        ' referenced as inline images are counted and listed.
                        For Each itemAttachment As Attachment In Mailitem.Attachments
                            If Mailitem.HTMLBody.Contains("cid:" & itemAttachment.FileName) Then
                            Else
                                count = count + 1
                            End If
                        Next
                        FillAttachmentList(count)
                        If (Mailitem.Attachments Is Nothing) Then
                            WriteLog("MailItem.Attachments is nothing.", "")
                        End If
                        If Mailitem.Attachments.Count > 0 Then
                            gbActivitis.Enabled = True
                            grpAttachments.Enabled = True
                            cmbUploadMethods.Enabled = True
                            WriteLog("Attachments list started populating...", "")
                            Dim mailindex As Integer = 0
                            ' Mailindex keeps the attachment's 1-based position in the mail,
                            ' counting the inline images that are skipped.
                            For Each itemAttachment As Attachment In Mailitem.Attachments
                                mailindex = mailindex + 1
                                WriteLog("Mailindex " & mailindex & " - " & itemAttachment.FileName, "")
                                If Mailitem.HTMLBody.Contains("cid:" & itemAttachment.FileName) = False Then
                                    Dim row As DataRow
                                    row = dtAttachmentList.NewRow()
                                    row("Include") = 0
                                    row("Report") = "N"
                                    row("AttachmentList") = AttFileValidation(itemAttachment.FileName)
                                    row("PDF") = 0
                                    row("ReportTitle") = AttFileValidation(System.IO.Path.GetFileNameWithoutExtension(itemAttachment.FileName))
                                    row("Mailindex") = mailindex
                                    dtAttachmentList.Rows.Add(row)
                                    gbActivitis.Enabled = True
                                    grpAttachments.Enabled = True
                                    cmbUploadMethods.Enabled = True
                                Else
                                    EmailImagesBK.Add(itemAttachment.FileName)
                                End If
                            Next
                            WriteLog("Attachments list populated...", "")
                            If dtAttachmentList.Rows.Count = 0 Then
                                cmbUploadMethods.SelectedIndex = 0
                            End If
                            ' SortOrder is renumbered 1 to n over the rows kept, and Include is
                            ' then set from IncludeAttachment.
                            For intCount As Integer = 0 To dtAttachmentList.Rows.Count - 1
                                dtAttachmentList.Rows(intCount).Item("SortOrder") = intCount + 1
                                If IncludeAttachment = True Then
                                    dtAttachmentList.Rows(intCount).Item("Include") = 1
                                Else
                                    dtAttachmentList.Rows(intCount).Item("Include") = 0
                                End If
                                WriteLog(intCount & " - " & dtAttachmentList.Rows(intCount).Item("AttachmentList").ToString(), "")
                            Next
                        Else
                            If dtAttachmentList.Rows.Count = 0 Then
                                cmbUploadMethods.SelectedIndex = 0
                            End If
                            gbActivitis.Enabled = True
                            grpAttachments.Enabled = False
                            cmbUploadMethods.Enabled = False
                        End If
                        ShowUploadOrder()
                    Else
                        IsMailItem = False

                        ' ReportItem is assigned only when the selection is a ReportItem. Any
                        ' other item type leaves the field as it was, which the Nothing checks
                        ' that follow guard against.
                        If TypeOf app.ActiveExplorer.Selection.Item(1) Is ReportItem Then
                            ReportItem = DirectCast(app.ActiveExplorer.Selection.Item(1), ReportItem)
                        End If

                        If (ReportItem Is Nothing) Then
                            WriteLog("ReportItem is nothing", "")
                        End If
                        If (ReportItem IsNot Nothing AndAlso ReportItem.Parent Is Nothing) Then
                            WriteLog("ReportItem.Parent is nothing", "")
                        End If
                        If (ReportItem IsNot Nothing AndAlso ReportItem.Parent IsNot Nothing) Then
                            If (ReportItem.Parent.storeid Is Nothing) Then
                                WriteLog("ReportItem.Parent.storeid is nothing", "")
                            End If
                        End If
                        If (ReportItem IsNot Nothing AndAlso ReportItem.EntryID Is Nothing) Then
                            WriteLog("ReportItem.EntryID is nothing", "")
                        End If
                        ' The entry ID is taken whenever ReportItem exists. The store ID is taken
                        ' only when the item also has a Parent; otherwise strStoreId keeps its
                        ' earlier value.
                        If (ReportItem IsNot Nothing) Then
                            strEntryId = ReportItem.EntryID
                            If (ReportItem.Parent IsNot Nothing) Then
                                strStoreId = ReportItem.Parent.storeid

                            End If
                        End If
                        If (ReportItem IsNot Nothing AndAlso ReportItem.Subject IsNot Nothing) Then
                            If (ReportItem.Subject.Length > 150) Then
                                txtReportEnclosureTitle.Text = ReportItem.Subject.Substring(0, 150).ToString
                            Else
                                txtReportEnclosureTitle.Text = ReportItem.Subject.ToString
                            End If
                        Else
                            WriteLog("Reportitem Subject is nothing.", "")
                        End If

                        If (ReportItem IsNot Nothing AndAlso ReportItem.Body IsNot Nothing) Then
                            txtEmailBody.Text = ReportItem.Body.Trim()
                        Else
                            txtEmailBody.Text = ""
                            WriteLog("ReportItem.Body is nothing", "")
                        End If

                        If (ReportItem IsNot Nothing AndAlso ReportItem.Attachments IsNot Nothing) Then
                            FillAttachmentList(ReportItem.Attachments.Count)
                        Else
                            FillAttachmentList(0)
                        End If
                        If (ReportItem IsNot Nothing AndAlso ReportItem.Attachments Is Nothing) Then
                            WriteLog("ReportItem.Attachments is nothing.", "")
                        End If
                        If ReportItem IsNot Nothing AndAlso ReportItem.Attachments.Count > 0 Then
                            gbActivitis.Enabled = True
                            grpAttachments.Enabled = True
                            cmbUploadMethods.Enabled = True
                            WriteLog("Attachments list started populating...", "")
                            ' Adding Attachment Files
                            For count As Integer = 0 To ReportItem.Attachments.Count - 1
                                If (ReportItem.Attachments.Item(count + 1) IsNot Nothing) Then
                                    Dim row As DataRow
                                    row = dtAttachmentList.NewRow()
                                    row("Include") = 0
                                    row("Report") = "N"
                                    row("AttachmentList") = AttFileValidation(ReportItem.Attachments.Item(count + 1).FileName)
                                    row("PDF") = 0
                                    row("ReportTitle") = AttFileValidation(System.IO.Path.GetFileNameWithoutExtension(ReportItem.Attachments.Item(count + 1).FileName))
                                    row("SortOrder") = count + 1
                                    row("Mailindex") = count + 1
                                    dtAttachmentList.Rows.Add(row)
                                    gbActivitis.Enabled = True
                                    grpAttachments.Enabled = True
                                    cmbUploadMethods.Enabled = True
                                Else
                                    WriteLog("ReportItem.Attachments.Item(" & count + 1 & ") is nothing!", "")
                                End If
                            Next
                            WriteLog("Attachments list populated...", "")
                            For intCount As Integer = 0 To dtAttachmentList.Rows.Count - 1
                                If IncludeAttachment = True Then
                                    dtAttachmentList.Rows(intCount).Item("Include") = 1
                                Else
                                    dtAttachmentList.Rows(intCount).Item("Include") = 0
                                End If
                                WriteLog(intCount & " - " & dtAttachmentList.Rows(intCount).Item("AttachmentList").ToString(), "")
                            Next
                        Else
                            gbActivitis.Enabled = True
                            grpAttachments.Enabled = False
                            cmbUploadMethods.Enabled = False
                        End If
                        ShowUploadOrder()
                    End If

                    BindAttachmentGrid()
                    ' Runs only on the Explorer path: the report date defaults to today in the
                    ' configured DateFormat, and the insured and claimant labels start empty.
                    dtpReportDate.Value = Date.Today
                    dtpReportDate.CustomFormat = DateFormat
                    lblInsuredName.Text = ""
                    lblClaimantName.Text = ""

                    ' With no listed attachments, the body option is index 1, the Report variant
                    ' as Text or HTML, and prevEmailBodyOption records that 1. Otherwise
                    ' UploadEmailBody values 1 to 5 map to indexes 0 to 4, and 2 and 3 also check
                    ' their radio buttons. A value outside 1 to 5 leaves the selection unchanged.
                    If dtAttachmentList.Rows.Count = 0 Then
                        cmbEmailBodyOptions.SelectedIndex = 1
                        prevEmailBodyOption = 1
                    Else
                        Select Case UploadEmailBody
                            Case 1
                                cmbEmailBodyOptions.SelectedIndex = 0
                            Case 2
                                rdbBodyAsText.Checked = True : cmbEmailBodyOptions.SelectedIndex = 1
                            Case 3
                                rdbBodyAsPDF.Checked = True : cmbEmailBodyOptions.SelectedIndex = 2
                            Case 4
                                cmbEmailBodyOptions.SelectedIndex = 3
                            Case 5
                                cmbEmailBodyOptions.SelectedIndex = 4
                        End Select
                    End If
                End If

                ' Runs after the report-type layout may have shrunk, so the positions start from
                ' the adjusted layout. The title pads the version far to the right with a run of
                ' spaces.
                SetControlPositionsforDPI()
                Me.Text = "FileTrac Outlook Email Tool                                                                                                                                                        " & Version
                ' flagLoad is cleared before the duplicate-name pass, which changes only the
                ' DataTable and sets no control.
                flagLoad = False
                WriteLog(vbCrLf & "Checking for duplicate filenames in Attachmnet list ", "")
                ' Names are compared in upper case, so names that differ only by case count as
                ' duplicates. j starts at 2, so the first row is never renamed. The later row of a
                ' matching pair gets "_" and its own 1-based row number inserted before the last
                ' dot, or at the end when the name has none.
                For i As Integer = 1 To dtAttachmentList.Rows.Count
                    ' Because j also covers rows before i, each row is compared with every other
                    ' row, and a renamed name is compared again on later passes of i. Example:
                    ' "a.pdf", "A.PDF", "a.pdf" become "a.pdf", "A_2.PDF", "a_3.pdf".
                    For j As Integer = 2 To dtAttachmentList.Rows.Count
                        If dtAttachmentList.Rows(i - 1).Item("AttachmentList").ToString.ToUpper = dtAttachmentList.Rows(j - 1).Item("AttachmentList").ToString.ToUpper And Not i = j Then
                            Dim strAttachment As String = dtAttachmentList.Rows(j - 1).Item("AttachmentList").ToString
                            Dim intDot As Integer = strAttachment.LastIndexOf(".")
                            If intDot < 0 Then intDot = strAttachment.Length
                            ' Example: "report.v2.pdf" in row 3 splits at the last dot and becomes
                            ' "report.v2_3.pdf", while "README" in row 3 has no dot and becomes
                            ' "README_3".
                            dtAttachmentList.Rows(j - 1).Item("AttachmentList") = strAttachment.Substring(0, intDot) & "_" & j & strAttachment.Substring(intDot)
                            WriteLog("Attachmnet " & strAttachment & " at mailindex " & dtAttachmentList.Rows(j - 1).Item("Mailindex").ToString & " is renamed as " & dtAttachmentList.Rows(j - 1).Item("AttachmentList").ToString, "")
                        End If
                    Next
                Next
                WriteLog("Checking Completed " & vbCrLf, "")
            Catch ex As System.Exception
                ' Errors in the item-loading part turn the status strip red and ask the user to
                ' email the log; the message, source and stack trace go to the log with a
                ' timestamp.
                ToolStripStatusLabel1.ForeColor = Color.Red
                ToolStripStatusLabel1.Text = ex.Message & " (Please email the log file by clicking on 'Email Log' button)"
                WriteLog(vbCrLf & Now & vbCrLf & ex.Message & vbCrLf & ex.Source & vbCrLf & ex.StackTrace, "")
            End Try
        Catch ex As System.Exception
            ' Errors raised before the item-loading part are logged the same way and shown in a
            ' message box, since the status strip may not yet reflect the load.
            WriteLog(vbCrLf & Now & vbCrLf & ex.Message & vbCrLf & ex.Source & vbCrLf & ex.StackTrace, "")
            MessageBox.Show(ex.Message)
        Finally
            ' Always runs, so the warning flags set at the start of the load are cleared on
            ' success and on failure alike.
            SecurityManager1.DisableOOMWarnings = False
            SecurityManager1.DisableCDOWarnings = False
        End Try
    End Sub

#End Region
End Class
