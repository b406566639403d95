' Uploads a queued Outlook message's body and its included attachments through the Outlook web
' service, then cleans up on the server and locally. It also enforces which upload-method and
' email-body options may be combined, and restores those choices from a per-user queue XML file.
' UploadToWebService builds the two server paths, calls one of two upload methods and records the
' outcome in UploadCompleted, which CompleteUpload reads to decide whether to delete the server
' directories. The option handlers and FillGridFromQueue share dtAttachmentList,
' prevEmailBodyOption, FromQueueForm and flagLoad, so FillGridFromQueue needs dtAttachmentList
' filled before it runs.
Imports System.IO
Imports System.net.Mime.MediaTypeNames
Imports System.Data.SqlClient
Imports System.Xml
Imports System.Windows.Forms.Application
Imports System.ComponentModel
Imports Helper
Imports Outlook.Outlookservice

Partial Public Class frmAddIn
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The upload-method handler switches read-only on column style 5 of the first table style, so
    ''' any table style given to this grid needs at least six column styles.
    ''' </summary>
    Private WithEvents dgAttachments As System.Windows.Forms.DataGrid

    ' Indicates that it is from Queue Form

    ''' <summary>
    ''' Uploads the message body and included attachments through the web service, then cleans up
    ''' via CompleteUpload. When flagValdevan is set, success means a positive EmailLogID; otherwise
    ''' it means the Boolean from UploadAttachment.
    ''' </summary>
    Private Sub UploadToWebService()
        Try
            ' Outlook object-model and CDO warnings stay off for the whole upload; the Finally
            ' block turns them back on even after an exception.
            Helper.SecurityManager1.DisableOOMWarnings = True
            Helper.SecurityManager1.DisableCDOWarnings = True
            ' The proxy is kept in the shared web field, disposed before CompleteUpload runs, and
            ' then replaced there by a new instance.
            Me.web = New Outlookservice.OutlookWebServices

            Me.web.Url = GetConfigValueFromKey("WebServiceURL")

            Me.web.Proxy = Helper.proxyObject
            WriteLog("Connection to the webservice successful. " & Now)
            CallUpdateStatus("Connection to the webservice successful.", Color.Black)
            Dim InputDirPath As String
            ' Everything up to and including the first backslash is dropped, so "srv\in\abc"
            ' becomes "in\abc"; with no backslash, IndexOf returns -1 and the whole string is
            ' kept.
            InputDirPath = strFTPAttachmentPath.Substring(strFTPAttachmentPath.IndexOf("\") + 1)
            WriteLog("InputDirPath = " & InputDirPath)
            WriteLog("InputDirPath Size = " & InputDirPath.Length)

            Dim OutputDirPath As String
            OutputDirPath = strFTPEntryIDPath.Substring(strFTPEntryIDPath.IndexOf("\") + 1)
            WriteLog("OutputDirPath = " & OutputDirPath)
            WriteLog("OutputDirPath Size= " & OutputDirPath.Length)

            Dim UploadAttachFlag As Boolean = False
            ' Both the string conversion and the parse use the current culture, so the picker's
            ' date and time come back the same before being sent.
            Dim strDate As String = dtpReportDate.Value.ToString()
            Dim convertedDateTime As Date = Convert.ToDateTime(strDate)
            Dim AttachmentIncluded As Integer = 0
            ' Only whether the count is above zero matters: it decides whether OptionSelected or
            ' an empty option string goes to the service.
            If dtAttachmentList.Rows.Count <> 0 Then
                For x As Integer = 0 To dtAttachmentList.Rows.Count - 1
                    If dtAttachmentList.Rows(x)("Include").ToString() = "True" Then
                        AttachmentIncluded = AttachmentIncluded + 1
                    End If
                Next
            End If
            ' The service always gets a string for this argument, with "False" standing in when
            ' nothing has been set.
            If SelectedReportFileChecked Is Nothing Then
                SelectedReportFileChecked = "False"
            End If
            If flagValdevan = True Then
                Dim flagUpload As Boolean = False
                Dim strIP As String = GetIPAddress()
                Dim EmailLogID As Integer = 0
                Dim ReportTitle1 As String
                Dim index As Integer
                ' Title choice, for example: type "Miscellaneous" with an empty enclosure title
                ' and the selected report at row 2 sends row 2's ReportTitle; with no selected
                ' report (-1) it sends "EmailBody"; any other type sends the type name itself.
                If strReportType = "Miscellaneous" Then
                    If strReportEnclosureTitle = "" Then
                        index = findSelectedReportAttachment()
                        If index = -1 Then
                            ReportTitle1 = "EmailBody"
                        Else
                            ReportTitle1 = dtAttachmentList.Rows(index)("ReportTitle").ToString()
                        End If
                    Else
                        ReportTitle1 = strReportEnclosureTitle
                    End If
                Else
                    ReportTitle1 = strReportType
                End If
                If AttachmentIncluded > 0 Then
                    ' The four calls differ only in the option argument and the mode literal; PDF
                    ' mode is chosen only when strEmailBodyOption is exactly "REPORT (PDF)"
                    ' (case-sensitive), and every other value falls back to text.
                    If strEmailBodyOption = "REPORT (PDF)" Then

                        EmailLogID = web.UploadAttachmentValdevan(Helper.CompanyID, Helper.Username, Helper.Password, InputDirPath, OutputDirPath, Me.OptionSelected, Helper.AcId, FileClaimField, FileClaimValue, ReportTitle1, "UPLOAD EMAIL BODY AS PDF", SelectedReportFileName, SelectedReportFileChecked, CheckedAttachments, convertedDateTime, strEmailBodyFormat)
                    Else
                        ' The marker is appended to the shared CheckedAttachments field before it
                        ' is sent; FillGridFromQueue removes the same marker when it replays a
                        ' queued entry.
                        If Helper.UploadEmailBody = 5 Then
                            CheckedAttachments = CheckedAttachments & "PDFATTACHMENT"
                        End If
                        EmailLogID = web.UploadAttachmentValdevan(Helper.CompanyID, Helper.Username, Helper.Password, InputDirPath, OutputDirPath, Me.OptionSelected, Helper.AcId, FileClaimField, FileClaimValue, ReportTitle1, "UPLOAD EMAIL BODY AS TEXT", SelectedReportFileName, SelectedReportFileChecked, CheckedAttachments, convertedDateTime, strEmailBodyFormat)
                    End If

                Else
                    If strEmailBodyOption = "REPORT (PDF)" Then

                        EmailLogID = web.UploadAttachmentValdevan(Helper.CompanyID, Helper.Username, Helper.Password, InputDirPath, OutputDirPath, "", Helper.AcId, FileClaimField, FileClaimValue, ReportTitle1, "UPLOAD EMAIL BODY AS PDF", SelectedReportFileName, SelectedReportFileChecked, CheckedAttachments, convertedDateTime, strEmailBodyFormat)
                    Else
                        EmailLogID = web.UploadAttachmentValdevan(Helper.CompanyID, Helper.Username, Helper.Password, InputDirPath, OutputDirPath, "", Helper.AcId, FileClaimField, FileClaimValue, ReportTitle1, "UPLOAD EMAIL BODY AS TEXT", SelectedReportFileName, SelectedReportFileChecked, CheckedAttachments, convertedDateTime, strEmailBodyFormat)
                    End If

                End If

                ' Valdevan_InsertUpdate runs only for a positive log ID, and success below is
                ' judged by EmailLogID alone.
                If EmailLogID > 0 Then
                    flagUpload = web.Valdevan_InsertUpdate(Helper.CompanyID, Helper.Username, Helper.Password, Helper.AcId, FileClaimField, FileClaimValue, strReportTypeID, strAdjusterEmailFlag, EmailLogID, strIP)
                End If
                If EmailLogID > 0 Then
                    WriteLog("Upload attachment with option is completed. " & Now)
                    CallUpdateStatus("Upload attachment with option is completed.", Color.Black)
                    UploadCompleted = True
                Else
                    WriteLog("Problem occured while uploading the files. " & Now)
                    CallUpdateStatus("Problem occured while uploading the files. ", Color.Red)
                    UploadCompleted = False
                    CallUpdateStatus("Upload was not successful.", Color.Red)
                End If

            Else

                ' The flagValdevan branch sends a derived title, but this branch passes
                ' strReportEnclosureTitle unchanged, even when it is empty.
                If AttachmentIncluded > 0 Then
                    If strEmailBodyOption = "REPORT (PDF)" Then

                        UploadAttachFlag = web.UploadAttachment(Helper.CompanyID, Helper.Username, Helper.Password, InputDirPath, OutputDirPath, OptionSelected, Helper.AcId, FileClaimField, FileClaimValue, strReportEnclosureTitle, "UPLOAD EMAIL BODY AS PDF", SelectedReportFileName, SelectedReportFileChecked, CheckedAttachments, convertedDateTime, strEmailBodyFormat)
                    Else
                        If Helper.UploadEmailBody = 5 Then
                            CheckedAttachments = CheckedAttachments & "PDFATTACHMENT"
                        End If
                        UploadAttachFlag = web.UploadAttachment(Helper.CompanyID, Helper.Username, Helper.Password, InputDirPath, OutputDirPath, OptionSelected, Helper.AcId, FileClaimField, FileClaimValue, strReportEnclosureTitle, "UPLOAD EMAIL BODY AS TEXT", SelectedReportFileName, SelectedReportFileChecked, CheckedAttachments, convertedDateTime, strEmailBodyFormat)
                    End If
                Else
                    If strEmailBodyOption = "REPORT (PDF)" Then

                        UploadAttachFlag = web.UploadAttachment(Helper.CompanyID, Helper.Username, Helper.Password, InputDirPath, OutputDirPath, "", Helper.AcId, FileClaimField, FileClaimValue, strReportEnclosureTitle, "UPLOAD EMAIL BODY AS PDF", SelectedReportFileName, SelectedReportFileChecked, CheckedAttachments, convertedDateTime, strEmailBodyFormat)
                    Else
                        UploadAttachFlag = web.UploadAttachment(Helper.CompanyID, Helper.Username, Helper.Password, InputDirPath, OutputDirPath, "", Helper.AcId, FileClaimField, FileClaimValue, strReportEnclosureTitle, "UPLOAD EMAIL BODY AS TEXT", SelectedReportFileName, SelectedReportFileChecked, CheckedAttachments, convertedDateTime, strEmailBodyFormat)
                    End If
                End If
                If UploadAttachFlag Then
                    WriteLog("Upload attachment with option is completed. " & Now)
                    CallUpdateStatus("Upload attachment with option is completed.", Color.Black)
                    UploadCompleted = True
                Else
                    WriteLog("Problem occured while uploading the files. " & Now)
                    CallUpdateStatus("Problem occured while uploading the files. ", Color.Red)
                    UploadCompleted = False
                    CallUpdateStatus("Upload was not successful.", Color.Red)
                End If
            End If
            ' The proxy is released before cleanup because CompleteUpload creates its own instance
            ' in the same field.
            web.Dispose()
            web = Nothing
            WriteLog("Entering in UploadStub: " & vbCrLf)
            WriteLog("OutputDirPath : " & OutputDirPath)
            ' CompleteUpload is called directly on the current thread, not through UploadStub. It
            ' runs whether or not the upload succeeded: server directories are deleted only on
            ' success, while the queue entry and local attachments are removed either way.
            CompleteUpload(OutputDirPath)

        Catch ex As Exception
            ' Any exception, including one rethrown from CompleteUpload, ends here; cleanup steps
            ' not yet reached are skipped, and UploadCompleted keeps whatever value it had at that
            ' point.
            CallUpdateStatus("Problem occured while uploading the files.", Color.Red)
            WriteLog(vbCrLf & Now & vbCrLf & ex.Message & vbCrLf & ex.Source & vbCrLf & ex.StackTrace)
            CallUpdateStatus("Upload was not successful.", Color.Red)
        Finally
            SecurityManager1.DisableOOMWarnings = False
            SecurityManager1.DisableCDOWarnings = False
        End Try

    End Sub
    ''' <summary>
    ''' The signature matches CompleteUpload so that UploadStub can pass it to Control.Invoke.
    ''' </summary>
    Delegate Sub dlgUpload(ByVal OutputDirPath As String)
    ''' <summary>
    ''' When called from a thread other than the form's, UploadStub marshals CompleteUpload onto the
    ''' UI thread and blocks until it returns; on the UI thread it calls it directly.
    ''' </summary>
    Private Sub UploadStub(ByVal OutputDirPath As String)
        Try
            If Me.InvokeRequired = True Then
                Dim method As New dlgUpload(AddressOf CompleteUpload)
                Me.Invoke(method, New Object() {OutputDirPath})
            Else
                CompleteUpload(OutputDirPath)
            End If
        Catch ex As Exception
            Throw ex
        End Try

    End Sub
    ''' <summary>
    ''' CompleteUpload adds OutputDirPath as a new row of the form's dtEntryId table and attaches
    ''' that table to ds for DeleteSourceDirectories; Tables.Add throws if the table already belongs
    ''' to a DataSet, so it expects dtEntryId to be unattached on entry.
    ''' </summary>
    Private Sub CompleteUpload(ByVal OutputDirPath As String)
        Try

            web = New Outlookservice.OutlookWebServices
            web.Url = GetConfigValueFromKey("WebServiceURL")
            web.Proxy = Helper.proxyObject

            Dim drEntryid As DataRow = dtEntryId.NewRow
            drEntryid(0) = OutputDirPath
            dtEntryId.Rows.Add(drEntryid)
            ds.Tables.Add(dtEntryId)
            ' Deletion is requested only after a successful upload, so the server source
            ' directories of a failed upload stay in place.
            If UploadCompleted Then
                If web.DeleteSourceDirectories(ds) = True Then
                    WriteLog("Directory Deletion completed." & Now)
                    CallUpdateStatus("Directory Deletion completed.", Color.Black)
                Else
                    WriteLog("Problem occured while deleting the directories. " & Now)
                    CallUpdateStatus("Problem occured while deleting the directories.", Color.Black)

                End If
            End If


            web.Dispose()
            web = Nothing
            ' The queue entry is removed by store and entry ID whatever the outcome of the upload.
            DeleteFromQueueFile(strStoreId, strEntryId)
            ' delete attachments files in Bin\attachments
            If Directory.Exists(currentAttachmentDir) Then
                ' The recursive delete removes the local attachment folder along with all files
                ' and subfolders in it.
                Directory.Delete(currentAttachmentDir, True)
            End If
            If UploadCompleted Then
                WriteLog("Upload Completed.")
                CallUpdateStatus("Upload Completed.", Color.Black)
            Else
                WriteLog("Upload was not successful.")
                CallUpdateStatus("Upload was not successful.", Color.Red)
            End If

        Catch ex As Exception

            Throw ex

        End Try

    End Sub
    ''' <summary>
    ''' Changing the search option first resets the attachment grid through the radio-button click
    ''' handler, then relabels the match button.
    ''' </summary>
    Private Sub cmbOptions_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cmbOptions.SelectedIndexChanged


        ' Reset attachment grid, deselect attachments when Option is changed.
        rdbFile_Click(Nothing, Nothing)

        ' Only the "Claim#" and "File#" options show the confirm label; every other option uses
        ' "Get Matches".
        Select Case cmbOptions.Text
            Case "Claim#", "File#"
                BtnGetEnsuredName.Text = "Confirm Insured/Claimant"
            Case Else
                BtnGetEnsuredName.Text = "Get Matches"
        End Select

    End Sub

    Private Sub cmbUploadMethods_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cmbUploadMethods.SelectedIndexChanged

        ' Column style 5 is editable only while upload method 0 is selected; the check guards
        ' against a grid with no table style yet.
        If (dgAttachments.TableStyles.Count() <> 0) Then
            If (cmbUploadMethods.SelectedIndex <> 0) Then
                dgAttachments.TableStyles(0).GridColumnStyles(5).ReadOnly = True
            Else
                dgAttachments.TableStyles(0).GridColumnStyles(5).ReadOnly = False
            End If

        End If
        If dgAttachments.TableStyles.Count > 0 Then
            ShowUploadOrder()
        End If

        ' Check if exist Report
        Dim reportFound As Boolean = False
        ' The presence of a row marked as Report decides the default body option below.
        For Each r As DataRow In dtAttachmentList.Rows
            If r("Report") = "Y" Then
                reportFound = True
                Exit For
            End If
        Next
        ' Setting SelectedIndex here raises cmbEmailBodyOptions_SelectedIndexChanged, which
        ' validates the new value and may revert it. Methods 0 to 2 pick body option 0 when a
        ' report row exists and 2 otherwise; method 3 always picks 0.
        Select Case cmbUploadMethods.SelectedIndex  'PDF Bundle
            Case 0, 1, 2
                If reportFound Then
                    cmbEmailBodyOptions.SelectedIndex = 0
                Else
                    cmbEmailBodyOptions.SelectedIndex = 2
                End If
            Case 3      'report for each attachment
                cmbEmailBodyOptions.SelectedIndex = 0
        End Select

        ' If PDF Bundle is selected, report file has to be selected
        If cmbUploadMethods.SelectedIndex = 0 Then
            ' For method 0 exactly one row, the selected report, ends up with PDF set and all
            ' others are cleared; when no report is selected (-1) the PDF flags are left as they
            ' are.
            Dim idx As Integer = findSelectedReportAttachment()
            If idx <> -1 Then
                ' Select Report automatically
                For Each dr As DataRow In dtAttachmentList.Rows
                    If dtAttachmentList.Rows.IndexOf(dr) = idx Then
                        dr("PDF") = True
                    Else
                        dr("PDF") = False
                    End If
                Next
            End If
        End If

    End Sub
    ''' <summary>
    ''' Body-option indexes map as set in FillGridFromQueue: 0 Do not include, 1 Report (Text/HTML),
    ''' 2 Report (PDF), 3 Attachment (Text/HTML), 4 Attachment (PDF). A rejected choice is reverted
    ''' to prevEmailBodyOption, which raises this handler again; that nested call validates the old
    ''' value and stores it before the outer call continues. flagLoad hides the message boxes but
    ''' not the revert.
    ''' </summary>
    Private Sub cmbEmailBodyOptions_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cmbEmailBodyOptions.SelectedIndexChanged
        ' "Do not include" falsly allowed even though Report PDF is required

        If Not FromQueueForm Then
            Dim foundReport As Boolean = False
            For Each r As DataRow In dtAttachmentList.Rows
                If r("Report") = "Y" Then
                    foundReport = True
                    Exit For
                End If
            Next
            ' With attachments present and method other than 3, the rule is: no report row rejects
            ' 0, 3 and 4, and a report row rejects 1 and 2. For example, with attachments but no
            ' row marked Report, picking 3 shows a message and restores the previous index.
            If dtAttachmentList.Rows.Count <> 0 AndAlso cmbUploadMethods.SelectedIndex <> 3 Then
                ' Check if exist Report
                If Not foundReport Then
                    ' Restrict the option if exist Attachments
                    If cmbEmailBodyOptions.SelectedIndex = 0 Or cmbEmailBodyOptions.SelectedIndex = 3 Or cmbEmailBodyOptions.SelectedIndex = 4 Then
                        If Not flagLoad Then
                            MessageBox.Show("Please select Report from attachment list above!", Me.Text)
                        End If
                        cmbEmailBodyOptions.SelectedIndex = prevEmailBodyOption
                    End If
                Else
                    If cmbEmailBodyOptions.SelectedIndex = 1 Or cmbEmailBodyOptions.SelectedIndex = 2 Then
                        If Not flagLoad Then
                            MessageBox.Show("Can not select this option!", Me.Text)
                        End If
                        cmbEmailBodyOptions.SelectedIndex = prevEmailBodyOption
                    End If
                End If
            End If
            ' UploadOption - Files as seperate reports:	Report File in email body is not uploaded
            If cmbUploadMethods.SelectedIndex = 3 AndAlso (cmbEmailBodyOptions.SelectedIndex = 3 Or cmbEmailBodyOptions.SelectedIndex = 4) Then
                ' Method 3 rejects the attachment body options 3 and 4, whether or not a report
                ' row exists.
                If Not flagLoad Then
                    MessageBox.Show("Can not select this option!", Me.Text)
                End If
                cmbEmailBodyOptions.SelectedIndex = prevEmailBodyOption
            End If
            ' The header checkbox is disabled for the two attachment body options, 3 and 4.
            If cmbEmailBodyOptions.SelectedIndex >= 3 Then
                chkIncludeHeader.Enabled = False
            Else
                chkIncludeHeader.Enabled = True
            End If
            ' "Do not include" falsly allowed even though Report PDF is required
            If dtAttachmentList.Rows.Count = 0 And (cmbEmailBodyOptions.SelectedIndex = 0 Or cmbEmailBodyOptions.SelectedIndex = 3 Or cmbEmailBodyOptions.SelectedIndex = 4) Then
                ' With an empty attachment list, options 0, 3 and 4 are rejected, so only 1 and 2
                ' remain available.
                If Not flagLoad Then
                    MessageBox.Show("Can not select this option!", Me.Text)
                End If
                cmbEmailBodyOptions.SelectedIndex = prevEmailBodyOption
            End If
            ' Because this runs after any revert, prevEmailBodyOption always holds the last index
            ' that passed validation.
            prevEmailBodyOption = cmbEmailBodyOptions.SelectedIndex
        Else    ' Initialize variable after loading data at replaying
            ' FromQueueForm skips validation exactly once, for the restored value set in
            ' FillGridFromQueue. If the restored index equals the current one, no
            ' SelectedIndexChanged fires, and FillGridFromQueue clears the flag itself.
            FromQueueForm = False
        End If
    End Sub

    Private Sub BtnEmailLog_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtnEmailLog.Click
        ' Each click opens a new, non-modal log window.
        Dim emailLogForm As frmEmailLog = New frmEmailLog
        emailLogForm.Show()
    End Sub
    Public Sub setGrpBoxVisibility(ByVal visible As Boolean)
        ' All four group boxes are shown or hidden together.
        grpAttachments.Visible = visible
        grpReportDetails.Visible = visible
        gbActivitis.Visible = visible
        GroupBox5.Visible = visible
    End Sub
    ''' <summary>
    ''' FillGridFromQueue reads the queue file named after the user, finds this entry by strEntryId,
    ''' and restores the upload method, body option, included rows, sort orders, PDF flags, report
    ''' type, date and adjuster flag. Row lookups use DefaultView(0), so a matching EntryId row must
    ''' exist.
    ''' </summary>
    Private Sub FillGridFromQueue()
        ' fill data from Queue File
        Dim queuefile As String = GetPath() & "/" & Helper.Username & "Queue.xml"
        Dim qds As DataSet = New DataSet
        ' This local table hides the form-level dtEntryId that CompleteUpload adds rows to, so
        ' that field is left untouched here.
        Dim dtEntryId As DataTable

        Dim pdfList, uploadOrderList As String

        uploadOrderList = ""
        pdfList = ""
        Dim strEnclosureTitlesList As String
        Dim hash_order As Hashtable
        Dim hash_titles As Hashtable
        hash_order = New Hashtable()
        hash_titles = New Hashtable()


        ' ReadXml infers the schema from the file, so column lookups below depend on the element
        ' names written when the entry was queued.
        qds.ReadXml(queuefile)

        dtEntryId = New DataTable
        dtEntryId = qds.Tables("EntryId")
        ' The filter keeps only the row for the current message, which every DefaultView(0) read
        ' below uses.
        dtEntryId.DefaultView.RowFilter = "IdValue = '" & strEntryId & "'"

        ChkAttachment.Checked = False
        gbActivitis.Enabled = True
        If dgAttachments.VisibleRowCount > 0 Then
            cmbUploadMethods.Enabled = True
        End If
        ' An upload-option string that matches none of the four names leaves the current selection
        ' unchanged.
        If dtEntryId.DefaultView(0)("UploadOption").ToString() <> "" Then
            If dtEntryId.DefaultView(0)("UploadOption").ToString() = "PDF Bundle" Then
                cmbUploadMethods.SelectedIndex = 0
            ElseIf dtEntryId.DefaultView(0)("UploadOption").ToString() = "Upload as attached" Then
                cmbUploadMethods.SelectedIndex = 1
            ElseIf dtEntryId.DefaultView(0)("UploadOption").ToString() = "Zip attachments" Then
                cmbUploadMethods.SelectedIndex = 2
            ElseIf dtEntryId.DefaultView(0)("UploadOption").ToString() = "Upload all attachments as their own Reports" Then
                cmbUploadMethods.SelectedIndex = 3
            End If
        End If

        ' The flag makes the body-option handler accept the restored value without validation; it
        ' is cleared again right after.
        FromQueueForm = True
        If dtEntryId.DefaultView(0)("EmailBodyOption").ToString() <> "" Then
            If dtEntryId.DefaultView(0)("EmailBodyOption").ToString() = "Do not include" Then
                cmbEmailBodyOptions.SelectedIndex = 0
            ElseIf dtEntryId.DefaultView(0)("EmailBodyOption").ToString() = "Report (Text)" Or dtEntryId.DefaultView(0)("EmailBodyOption").ToString() = "Report (HTML)" Then
                cmbEmailBodyOptions.SelectedIndex = 1
            ElseIf dtEntryId.DefaultView(0)("EmailBodyOption").ToString() = "Report (PDF)" Then
                cmbEmailBodyOptions.SelectedIndex = 2
            ElseIf dtEntryId.DefaultView(0)("EmailBodyOption").ToString() = "Attachment (Text)" Or dtEntryId.DefaultView(0)("EmailBodyOption").ToString() = "Attachment (HTML)" Then
                cmbEmailBodyOptions.SelectedIndex = 3
            ElseIf dtEntryId.DefaultView(0)("EmailBodyOption").ToString() = "Attachment (PDF)" Then
                cmbEmailBodyOptions.SelectedIndex = 4
            End If
        End If
        FromQueueForm = False

        ' The marker added at upload time for UploadEmailBody 5 is stripped here; this edits only
        ' the in-memory row, not the queue file.
        If dtEntryId.DefaultView(0)("CheckedAttachments").ToString().Contains("PDFATTACHMENT") Then
            dtEntryId.DefaultView(0)("CheckedAttachments") = dtEntryId.DefaultView(0)("CheckedAttachments").ToString().Replace("PDFATTACHMENT", "")
        End If
        If dtEntryId.DefaultView.Count > 0 Then
            ' For example, "a.pdf,UploadOrder,x.doc_1,y.pdf_2" gives pdfList "a.pdf," and pairs
            ' ",x.doc_1,y.pdf_2". The split then starts with an empty element, which is why the
            ' loop begins at 1.
            If dtEntryId.DefaultView(0)("CheckedAttachments").ToString().Contains("UploadOrder") Then
                pdfList = dtEntryId.DefaultView(0)("CheckedAttachments").ToString().Replace("UploadOrder", "*")
                uploadOrderList = pdfList.Split("*")(1)
                pdfList = pdfList.Split("*")(0)

                Dim SortOrderNameValuePairs As String() = uploadOrderList.Split(",")
                Dim intSortOrder As Integer
                Dim sortOrderValue As String
                Dim NumVal As Integer = SortOrderNameValuePairs.Length - 1
                For i As Integer = 1 To NumVal

                    ' The number after the last underscore becomes the sort key and the text
                    ' before it the name, so "my_file.doc_3" gives key 3 and name "my_file.doc";
                    ' if a sort number repeats, the first name is kept.
                    intSortOrder = CInt(SortOrderNameValuePairs(i).Substring(SortOrderNameValuePairs(i).LastIndexOf("_") + 1, SortOrderNameValuePairs(i).Length - SortOrderNameValuePairs(i).LastIndexOf("_") - 1))
                    sortOrderValue = SortOrderNameValuePairs(i).Substring(0, SortOrderNameValuePairs(i).LastIndexOf("_"))
                    If Not hash_order.Contains(intSortOrder) Then
                        hash_order.Add(intSortOrder, sortOrderValue)
                    End If

                Next
            End If

            ' Titles are comma-separated "name|<>|title" entries, and empty entries are skipped.
            ' pdfList is replaced by the text before REPORTTITLES. A repeated attachment name
            ' makes Hashtable.Add throw.
            If (dtEntryId.DefaultView(0)("CheckedAttachments").ToString().Contains("REPORTTITLES")) Then
                ' When titles are present, pdfList is taken again from the text before
                ' REPORTTITLES, so it replaces the value set by the UploadOrder split above.
                strEnclosureTitlesList = dtEntryId.DefaultView(0)("CheckedAttachments").ToString().Replace("REPORTTITLES", "*")
                pdfList = strEnclosureTitlesList.Split("*")(0)
                strEnclosureTitlesList = strEnclosureTitlesList.Split("*")(1)

                Dim straParameters As String() = strEnclosureTitlesList.Split(",")
                Dim AttTitle As String

                Dim intNumVal As Integer = straParameters.Length - 1

                For i As Integer = 0 To intNumVal
                    If straParameters(i) <> "" Then
                        AttTitle = straParameters(i)
                        AttTitle = AttTitle.Replace("|<>|", "*")
                        hash_titles.Add(AttTitle.Split("*")(0), AttTitle.Split("*")(1))

                    End If
                Next

            End If

            ' Three restore paths: no titles and a report file marks that report row and applies
            ' sort orders; no titles and no report file applies sort orders only; titles present
            ' mark rows as included without setting SortOrder.
            If hash_titles.Count = 0 Then
                If (dtEntryId.DefaultView(0)("ReportFileName").ToString() <> "") Then

                    For i As Integer = 0 To dtAttachmentList.Rows.Count - 1
                        ' The report file name is compared with the raw AttachmentList value,
                        ' while the sort-order match compares against AttFileValidation of it.
                        If dtEntryId.DefaultView(0)("ReportFileName").ToString() = dtAttachmentList.Rows(i)("AttachmentList").ToString() Then
                            dtAttachmentList.Rows(i)("Report") = "Y"
                            dtAttachmentList.Rows(i)("Include") = 1
                            If (dtEntryId.DefaultView(0)("SelectedReportFileChecked").ToString() = "True") Then
                                dtAttachmentList.Rows(i)("PDF") = "True"
                            End If
                        End If

                        For Each kvp As DictionaryEntry In hash_order

                            If kvp.Value.ToString() = AttFileValidation(dtAttachmentList.Rows(i)("AttachmentList").ToString()) Then
                                dtAttachmentList.Rows(i)("Include") = 1
                                dtAttachmentList.Rows(i)("SortOrder") = kvp.Key
                            End If

                        Next

                    Next

                Else
                    For i As Integer = 0 To dtAttachmentList.Rows.Count - 1

                        For Each kvp As DictionaryEntry In hash_order

                            If kvp.Value.ToString() = AttFileValidation(dtAttachmentList.Rows(i)("AttachmentList").ToString()) Then
                                dtAttachmentList.Rows(i)("Include") = 1
                                dtAttachmentList.Rows(i)("SortOrder") = kvp.Key
                            End If

                        Next

                    Next
                End If
            Else
                For i As Integer = 0 To dtAttachmentList.Rows.Count - 1

                    For Each kvp As DictionaryEntry In hash_titles

                        If kvp.Key.ToString() = AttFileValidation(dtAttachmentList.Rows(i)("AttachmentList").ToString()) Then
                            dtAttachmentList.Rows(i)("Include") = 1
                        End If

                    Next

                Next

            End If

            Dim pdfNames As String()
            ' Split always returns at least one element, so the length check below always passes;
            ' each row whose validated name appears in the list gets PDF set.
            pdfNames = pdfList.Split(",")

            'Highlight PDF
            If pdfNames.Length > 0 Then
                For i = 0 To dtAttachmentList.Rows.Count - 1
                    For count = 0 To pdfNames.Length - 1
                        If pdfNames(count) = AttFileValidation(dtAttachmentList.Rows(i)("AttachmentList").ToString()) Then
                            dtAttachmentList.Rows(i)("PDF") = "True"
                        End If
                    Next

                Next
            End If

            ' The report type and adjuster flag are written only for a Valdevan account.
            If flagValdevan AndAlso dtEntryId.DefaultView(0)("ReportTitle").ToString() <> "" Then

                ' Enclosure misc. populates saved enclosure title after changing the report type
                If dtEntryId.DefaultView(0)("ReportTypeID").ToString() = "42" Then
                    cmbReportType.SelectedValue = dtEntryId.DefaultView(0)("ReportTypeID").ToString()
                    txtReportEnclosureTitle.Text = dtEntryId.DefaultView(0)("ReportTitle").ToString()
                Else

                    cmbReportType.SelectedValue = dtEntryId.DefaultView(0)("ReportTypeID").ToString()
                End If
            End If
            ' Upload Dialog Box date reverses
            dtpReportDate.Value = DateValue(dtEntryId.DefaultView(0)("ReportDate").ToString())
            ' The date is parsed with DateValue from the stored text, and the custom display
            ' format is then applied from Helper.DateFormat.
            dtpReportDate.CustomFormat = Helper.DateFormat
            If flagValdevan AndAlso dtEntryId.DefaultView(0)("AdjusterEmailFlag").ToString() = "True" Then
                chkAdjusterEmail.Checked = True
            End If
            Dim flgCheckAttachment As Boolean = True
            ' ChkAttachment is checked only when every row's Include equals "True"; with an empty
            ' attachment list the loop never runs and the box is checked.
            For A As Integer = 0 To dtAttachmentList.Rows.Count - 1
                If dtAttachmentList.Rows(A)("Include") <> "True" Then
                    flgCheckAttachment = False
                    Exit For
                End If
            Next

            If flgCheckAttachment = True Then
                ChkAttachment.Checked = True
            End If
        End If


    End Sub
End Class
