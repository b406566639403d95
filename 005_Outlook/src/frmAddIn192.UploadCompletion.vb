' Uploads the files already placed on the server for the current Outlook item through a SOAP web
' service, then cleans up and restores form state from a saved per-user queue. UploadToWebService
' picks the Valdevan or the standard upload call, records the outcome in UploadCompleted and
' passes control to CompleteUpload, which deletes the server directories only on success and
' always clears the queue entry and the local attachment folder. The combo-box handlers keep the
' upload method, the email body option and the attachment grid consistent with each other.
' FromQueueForm lets FillGridFromQueue set the email body option without its change handler
' rejecting it.
Imports Microsoft.Office.Core
Imports Microsoft.Office.Interop

Imports Office = Microsoft.Office.Core

Imports System.Data.SqlClient
Imports System.Runtime.InteropServices
Imports System.ComponentModel
Imports WeOnlyDo.Client.FTP
Imports System.Xml
Imports System.Net
Imports System.IO

Partial Public Class frmAddIn192
    Inherits Form


    ''' <summary>
    ''' Runs the whole upload. The shared web field is created here and disposed before
    ''' CompleteUpload builds its own instance. Any exception, including one rethrown by
    ''' CompleteUpload, ends in the Catch block, and the Finally block always turns the Outlook
    ''' security warnings back on.
    ''' </summary>
    Private Sub UploadToWebService()
        Try
            ' Object-model and CDO warnings are suppressed while the mail item's body and
            ' attachments are read, and the Finally block turns them back on.
            Helper.SecurityManager1.DisableOOMWarnings = True
            Helper.SecurityManager1.DisableCDOWarnings = True


            ' The URL and proxy come from configuration and must be set before any web method is
            ' called.
            web = New Outlookservice.OutlookWebServices()
            web.Url = Helper.GetConfigValueFromKey("WebServiceURL")
            web.Proxy = Helper.proxyObject


            Helper.WriteLog("Connection to the webservice successful. " & Now(), "")
            CallUpdateStatus("Connection to the webservice successful.", Color.Black)

            ' Drops everything up to and including the first backslash, so "ftp\abc\def" becomes
            ' "abc\def". With no backslash, IndexOf gives -1, the start index becomes 0 and the
            ' whole string is kept.
            Dim InputDirPath = strFTPAttachmentPath.Substring(strFTPAttachmentPath.IndexOf("\") + 1)
            Helper.WriteLog("InputDirPath = " & InputDirPath, "")
            Helper.WriteLog("InputDirPath Size = " & InputDirPath.Length, "")

            ' Same rule as for the input path. This value is also the directory that
            ' CompleteUpload later asks the service to delete.
            Dim OutputDirPath = strFTPEntryIDPath.Substring(strFTPEntryIDPath.IndexOf("\") + 1)
            Helper.WriteLog("OutputDirPath = " & OutputDirPath, "")
            Helper.WriteLog("OutputDirPath Size= " & OutputDirPath.Length, "")

            Dim checkstatus As Boolean = False

            ' The picker value is turned into text and parsed back with the current culture, so
            ' ReportDate holds the same date and time as the picker.
            Dim ReportDateString As String = dtpReportDate.Value.ToString
            Dim ReportDate As DateTime = Convert.ToDateTime(ReportDateString)


            Dim AttachmentCount As Integer = 0

            ' For a mail item, attachments referenced in the HTML body as "cid:" plus their file
            ' name are inline images and are not counted. Only the remaining attachments decide
            ' which upload variant runs below.
            If (IsMailItem) Then
                For Each atter As Microsoft.Office.Interop.Outlook.Attachment In Mailitem.Attachments
                    If Not Mailitem.HTMLBody.Contains("cid:" & atter.FileName) Then
                        AttachmentCount += 1
                    End If
                Next
            Else
                ' Items that are not mail items have every attachment counted, with no inline
                ' check.
                AttachmentCount = ReportItem.Attachments.Count
            End If
            ' The web methods get the text "False" rather than Nothing when no report file was
            ' ticked.
            If SelectedReportFileChecked Is Nothing Then
                SelectedReportFileChecked = "False"
            End If

            ' Valdevan accounts use an upload call that returns an integer ID and a second
            ' insert/update call. Other accounts use one call that returns a Boolean.
            If flagValdevan = True Then
                Dim InsertUpdateRet As Boolean = False
                Dim ResultRet As Integer = 0
                Dim RetReportTypeName As String
                Dim IPAddress As String = Helper.GetIPAddress()

                ' The report type name sent is strReportType, except for "Miscellaneous". There
                ' the enclosure title is used, or, when that is empty, the ReportTitle of the
                ' selected report attachment, or "EmailBody" when no attachment is selected.
                If strReportType = "Miscellaneous" Then
                    If strReportEnclosureTitle = "" Then


                        ' findSelectedReportAttachment returns -1 when no row is selected as the
                        ' report. Otherwise it returns a row index in dtAttachmentList.
                        Dim index As Integer = findSelectedReportAttachment()
                        If index = -1 Then
                            RetReportTypeName = "EmailBody"

                        Else

                            RetReportTypeName = dtAttachmentList.Rows(index)("ReportTitle").ToString

                        End If


                    Else
                        RetReportTypeName = strReportEnclosureTitle
                    End If

                Else

                    RetReportTypeName = strReportType

                End If
                If AttachmentCount > 0 Then
                    ' The last text argument tells the service whether the email body goes up as a
                    ' PDF or as text. Only "REPORT (PDF)" selects the PDF form.
                    If strEmailBodyOption = "REPORT (PDF)" Then

                        ResultRet = web.UploadAttachmentValdevan(Helper.CompanyID, Helper.Username, Helper.Password, InputDirPath, OutputDirPath, OptionSelected, Helper.AcId, FileClaimField, FileClaimValue, RetReportTypeName, "UPLOAD EMAIL BODY AS PDF", SelectedReportFileName, SelectedReportFileChecked, CheckedAttachments, ReportDate, strEmailBodyFormat)

                    Else

                        ' When the UploadEmailBody setting equals 5, the marker "PDFATTACHMENT" is
                        ' appended to the checked-attachment string. FillGridFromQueue strips this
                        ' marker again when it restores the grid.
                        If Helper.UploadEmailBody = 5 Then
                            CheckedAttachments += "PDFATTACHMENT"
                        End If
                        ResultRet = web.UploadAttachmentValdevan(Helper.CompanyID, Helper.Username, Helper.Password, InputDirPath, OutputDirPath, OptionSelected, Helper.AcId, FileClaimField, FileClaimValue, RetReportTypeName, "UPLOAD EMAIL BODY AS TEXT", SelectedReportFileName, SelectedReportFileChecked, CheckedAttachments, ReportDate, strEmailBodyFormat)


                    End If

                Else
                    ' With no counted attachments, an empty string replaces OptionSelected as the
                    ' upload option and no marker is appended.
                    If strEmailBodyOption = "REPORT (PDF)" Then
                        ResultRet = web.UploadAttachmentValdevan(Helper.CompanyID, Helper.Username, Helper.Password, InputDirPath, OutputDirPath, "", Helper.AcId, FileClaimField, FileClaimValue, RetReportTypeName, "UPLOAD EMAIL BODY AS PDF", SelectedReportFileName, SelectedReportFileChecked, CheckedAttachments, ReportDate, strEmailBodyFormat)
                    Else

                        ResultRet = web.UploadAttachmentValdevan(Helper.CompanyID, Helper.Username, Helper.Password, InputDirPath, OutputDirPath, "", Helper.AcId, FileClaimField, FileClaimValue, RetReportTypeName, "UPLOAD EMAIL BODY AS TEXT", SelectedReportFileName, SelectedReportFileChecked, CheckedAttachments, ReportDate, strEmailBodyFormat)

                    End If

                End If

                ' ResultRet is the ID passed on to Valdevan_InsertUpdate, so that call runs only
                ' for a positive result. UploadCompleted depends on ResultRet alone, not on
                ' InsertUpdateRet.
                If ResultRet > 0 Then
                    InsertUpdateRet = web.Valdevan_InsertUpdate(Helper.CompanyID, Helper.Username, Helper.Password, Helper.AcId, FileClaimField, FileClaimValue, strReportTypeID, strAdjusterEmailFlag, ResultRet, IPAddress)


                End If
                ' Only the upload result decides success here. A positive ID counts as success,
                ' while zero or a negative value sets UploadCompleted to False and shows red
                ' status messages.
                If ResultRet > 0 Then

                    Helper.WriteLog("Upload attachment with option is completed. " & Now(), "")
                    CallUpdateStatus("Upload attachment with option is completed.", Color.Black)
                    UploadCompleted = True

                Else
                    Helper.WriteLog("Problem occured while uploading the files. " & Now(), "")
                    CallUpdateStatus("Problem occured while uploading the files. ", Color.Red)
                    UploadCompleted = False
                    CallUpdateStatus("Upload was not successful.", Color.Red)
                End If


            Else

                ' Same four-way choice as the Valdevan branch, but strReportEnclosureTitle is sent
                ' directly instead of the derived report type name.
                If AttachmentCount > 0 Then
                    If strEmailBodyOption = "REPORT (PDF)" Then

                        checkstatus = web.UploadAttachment(Helper.CompanyID, Helper.Username, Helper.Password, InputDirPath, OutputDirPath, OptionSelected, Helper.AcId, FileClaimField, FileClaimValue, strReportEnclosureTitle, "UPLOAD EMAIL BODY AS PDF", SelectedReportFileName, SelectedReportFileChecked, CheckedAttachments, ReportDate, strEmailBodyFormat)

                    Else

                        If Helper.UploadEmailBody = 5 Then
                            CheckedAttachments += "PDFATTACHMENT"
                        End If
                        checkstatus = web.UploadAttachment(Helper.CompanyID, Helper.Username, Helper.Password, InputDirPath, OutputDirPath, OptionSelected, Helper.AcId, FileClaimField, FileClaimValue, strReportEnclosureTitle, "UPLOAD EMAIL BODY AS TEXT", SelectedReportFileName, SelectedReportFileChecked, CheckedAttachments, ReportDate, strEmailBodyFormat)


                    End If

                Else
                    If strEmailBodyOption = "REPORT (PDF)" Then
                        checkstatus = web.UploadAttachment(Helper.CompanyID, Helper.Username, Helper.Password, InputDirPath, OutputDirPath, "", Helper.AcId, FileClaimField, FileClaimValue, strReportEnclosureTitle, "UPLOAD EMAIL BODY AS PDF", SelectedReportFileName, SelectedReportFileChecked, CheckedAttachments, ReportDate, strEmailBodyFormat)
                    Else

                        checkstatus = web.UploadAttachment(Helper.CompanyID, Helper.Username, Helper.Password, InputDirPath, OutputDirPath, "", Helper.AcId, FileClaimField, FileClaimValue, strReportEnclosureTitle, "UPLOAD EMAIL BODY AS TEXT", SelectedReportFileName, SelectedReportFileChecked, CheckedAttachments, ReportDate, strEmailBodyFormat)

                    End If

                End If

                ' The Boolean from UploadAttachment sets UploadCompleted, which CompleteUpload
                ' reads to decide whether to delete the server directories.
                If checkstatus = True Then

                    Helper.WriteLog("Upload attachment with option is completed. " & Now(), "")
                    CallUpdateStatus("Upload attachment with option is completed.", Color.Black)
                    UploadCompleted = True

                Else
                    Helper.WriteLog("Problem occured while uploading the files. " & Now(), "")
                    CallUpdateStatus("Problem occured while uploading the files. ", Color.Red)
                    UploadCompleted = False
                    CallUpdateStatus("Upload was not successful.", Color.Red)
                End If
            End If



            ' The proxy is released here because CompleteUpload assigns a new instance to the same
            ' field.
            web.Dispose()
            web = Nothing
            Helper.WriteLog("Entering in UploadStub: " & vbNewLine, "")
            Helper.WriteLog("OutputDirPath : " & OutputDirPath, "")
            ' Called directly on the current thread. UploadStub is the variant that switches to
            ' the form's thread first.
            CompleteUpload(OutputDirPath)


        Catch ex As Exception

            CallUpdateStatus("Problem occured while uploading the files.", Color.Red)

            Helper.WriteLog(vbNewLine & Now() & vbNewLine & ex.Message & vbNewLine & ex.Source & vbNewLine & ex.StackTrace, "")
            CallUpdateStatus("Upload was not successful.", Color.Red)

        Finally

            ' Runs on success and on failure, so the warning suppression never outlives this
            ' method.
            Helper.SecurityManager1.DisableOOMWarnings = False
            Helper.SecurityManager1.DisableCDOWarnings = False
        End Try



    End Sub

    ''' <summary>
    ''' Routes CompleteUpload onto the form's UI thread. When InvokeRequired is true, it calls it
    ''' synchronously through Control.Invoke with a dlgUpload delegate. Otherwise it calls it
    ''' directly.
    ''' </summary>
    Private Sub UploadStub(ByVal OutputDirPath As String)
        Try

            If (Me.InvokeRequired) Then

                Dim d As New dlgUpload(AddressOf CompleteUpload)
                Me.Invoke(d, New Object() {OutputDirPath})

            Else
                CompleteUpload(OutputDirPath)

            End If

        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' Finishes an upload. It records OutputDirPath in dtEntryId, adds that table to the shared
    ''' DataSet ds, and sends ds to the service for deletion only when UploadCompleted is True. It
    ''' then always removes the queue entry and the local attachment folder, so a failed upload is
    ''' not kept for another attempt. Exceptions are rethrown to the caller.
    ''' </summary>
    Private Sub CompleteUpload(ByVal OutputDirPath As String)
        Try
            web = New Outlookservice.OutlookWebServices()
            web.Url = Helper.GetConfigValueFromKey("WebServiceURL")
            web.Proxy = Helper.proxyObject


            ' The path goes in column 0 of a new row, so the DataSet sent to
            ' DeleteSourceDirectories carries the server directory just uploaded.
            Dim dRow As DataRow = dtEntryId.NewRow
            dRow(0) = OutputDirPath
            dtEntryId.Rows.Add(dRow)
            ds.Tables.Add(dtEntryId)

            If (UploadCompleted = True) Then
                ' A False result only logs a message and shows it in black. It does not change
                ' UploadCompleted or stop the cleanup below.
                If (web.DeleteSourceDirectories(ds) = True) Then
                    Helper.WriteLog("Directory Deletion completed." & Now(), "")
                    CallUpdateStatus("Directory Deletion completed.", Color.Black)
                Else
                    Helper.WriteLog("Problem occured while deleting the directories. " & Now(), "")

                    CallUpdateStatus("Problem occured while deleting the directories.", Color.Black)
                End If
            End If
            web.Dispose()
            web = Nothing
            ' Runs whatever the upload result, so the item is dropped from the user's queue file
            ' either way.
            DeleteFromQueueFile(strStoreId, strEntryId)


            If Directory.Exists(currentAttachmentDir) Then

                ' The recursive delete removes the local copies of the attachments together with
                ' any subfolders.
                Directory.Delete(currentAttachmentDir, True)

            End If


            If UploadCompleted = True Then
                Helper.WriteLog("Upload Completed.", "")
                CallUpdateStatus("Upload Completed.", Color.Black)
            Else
                Helper.WriteLog("Upload was not successful.", "")
                CallUpdateStatus("Upload was not successful.", Color.Red)
            End If


        Catch ex As Exception

            Throw ex
        End Try
    End Sub


    ''' <summary>
    ''' Resets the file radio-button state first, then labels the match button by the chosen search
    ''' field. "Claim#" and "File#" confirm the insured/claimant, and any other option looks for
    ''' matches.
    ''' </summary>
    Private Sub cmbOptions_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbOptions.SelectedIndexChanged
        rdbFile_Click(Nothing, Nothing)
        Select Case cmbOptions.Text
            Case "Claim#", "File#"
                BtnGetEnsuredName.Text = "Confirm Insured/Claimant"

            Case Else
                BtnGetEnsuredName.Text = "Get Matches"
        End Select
    End Sub


    ''' <summary>
    ''' Keeps the grid and the email body option in step with the upload method. Column 5 of the
    ''' first table style is editable only for method index 0. A new method also picks a default
    ''' email body option and, for index 0, marks a single PDF row.
    ''' </summary>
    Private Sub cmbUploadMethods_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbUploadMethods.SelectedIndexChanged
        If dgAttachments.TableStyles.Count <> 0 Then

            If cmbUploadMethods.SelectedIndex <> 0 Then
                dgAttachments.TableStyles(0).GridColumnStyles(5).ReadOnly = True
            Else
                dgAttachments.TableStyles(0).GridColumnStyles(5).ReadOnly = False
            End If
        End If

        ' ShowUploadOrder runs only when the grid already has a table style.
        If dgAttachments.TableStyles.Count > 0 Then
            ShowUploadOrder()
        End If

        ' A report counts as chosen when any attachment row has "Report" equal to "Y". The loop
        ' stops at the first match.
        Dim reportFound As Boolean = False
        For Each dr As DataRow In dtAttachmentList.Rows
            If dr("Report") = "Y" Then

                reportFound = True
                Exit For
            End If
        Next

        ' Methods 0 to 2 default to email body index 0 when a report is chosen and to index 2 when
        ' none is. Method 3 always defaults to index 0. Each assignment raises
        ' cmbEmailBodyOptions_SelectedIndexChanged and its checks.
        Select Case cmbUploadMethods.SelectedIndex
            Case 0, 1, 2
                If (reportFound) Then
                    cmbEmailBodyOptions.SelectedIndex = 0
                Else
                    cmbEmailBodyOptions.SelectedIndex = 2
                End If
            Case 3
                cmbEmailBodyOptions.SelectedIndex = 0
        End Select

        ' For method 0, only the row returned by findSelectedReportAttachment keeps PDF set to
        ' True and every other row gets False. With no selected report (-1), the PDF flags are
        ' left as they are.
        If cmbUploadMethods.SelectedIndex = 0 Then
            Dim index As Integer = findSelectedReportAttachment()

            If index <> -1 Then
                For Each dr As DataRow In dtAttachmentList.Rows
                    If dtAttachmentList.Rows.IndexOf(dr) = index Then
                        dr("PDF") = True

                    Else
                        dr("PDF") = False

                    End If
                Next
            End If


        End If

    End Sub

    ''' <summary>
    ''' Validates a new email body choice against the attachments and the upload method. A rejected
    ''' choice is undone by setting the index back to prevEmailBodyOption, which raises this handler
    ''' again for the restored value. The index that survives all checks is remembered at the end.
    ''' When FromQueueForm is True, validation is skipped once and the flag is cleared.
    ''' </summary>
    Private Sub cmbEmailBodyOptions_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbEmailBodyOptions.SelectedIndexChanged

        If FromQueueForm = False Then

            Dim reportFound As Boolean = False
            For Each dr As DataRow In dtAttachmentList.Rows
                If dr("Report") = "Y" Then

                    reportFound = True
                    Exit For
                End If
            Next

            ' With attachments and a method other than 3, indices 0, 3 and 4 need a report row and
            ' indices 1 and 2 are refused when one exists. For example, index 3 with no report row
            ' shows the message and returns to the previous index.
            If dtAttachmentList.Rows.Count <> 0 Then
                If (cmbUploadMethods.SelectedIndex <> 3) Then
                    If reportFound = False Then
                        If cmbEmailBodyOptions.SelectedIndex = 0 Or cmbEmailBodyOptions.SelectedIndex = 3 Or cmbEmailBodyOptions.SelectedIndex = 4 Then
                            ' flagLoad only hides the message box. The previous index is restored
                            ' either way.
                            If flagLoad = False Then
                                MessageBox.Show("Please select Report from attachment list above!", Me.Text)
                            End If
                            cmbEmailBodyOptions.SelectedIndex = prevEmailBodyOption
                        End If
                    Else

                        If cmbEmailBodyOptions.SelectedIndex = 1 Or cmbEmailBodyOptions.SelectedIndex = 2 Then
                            If flagLoad = False Then
                                MessageBox.Show("Can not select this option!", Me.Text)
                            End If
                            cmbEmailBodyOptions.SelectedIndex = prevEmailBodyOption
                        End If

                    End If

                End If
            End If

            ' Method 3 never allows indices 3 or 4, whether or not a report row exists.
            If cmbUploadMethods.SelectedIndex = 3 Then
                If cmbEmailBodyOptions.SelectedIndex = 3 Or cmbEmailBodyOptions.SelectedIndex = 4 Then
                    If flagLoad = False Then
                        MessageBox.Show("Can not select this option!", Me.Text)
                    End If
                    cmbEmailBodyOptions.SelectedIndex = prevEmailBodyOption
                End If
            End If

            ' The header checkbox is disabled for index 3 and above and enabled below that.
            If cmbEmailBodyOptions.SelectedIndex >= 3 Then
                chkIncludeHeader.Enabled = False
            Else
                chkIncludeHeader.Enabled = True
            End If

            ' With no attachment rows, indices 0, 3 and 4 are refused.
            If dtAttachmentList.Rows.Count = 0 And (cmbEmailBodyOptions.SelectedIndex = 0 Or cmbEmailBodyOptions.SelectedIndex = 3 Or cmbEmailBodyOptions.SelectedIndex = 4) Then
                If flagLoad = False Then
                    MessageBox.Show("Can not select this option!", Me.Text)
                End If
                cmbEmailBodyOptions.SelectedIndex = prevEmailBodyOption
            End If


            ' Stored last, so the next rejection returns to the most recent accepted index.
            prevEmailBodyOption = cmbEmailBodyOptions.SelectedIndex
        Else
            ' Clears the flag set by FillGridFromQueue, so only one change skips validation.
            FromQueueForm = False

        End If



    End Sub

    ''' <summary>
    ''' Opens the email log form without blocking, so more than one log window can be open at once.
    ''' </summary>
    Private Sub BtnEmailLog_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnEmailLog.Click

        Dim frmNewLog As New frmEmailLog
        frmNewLog.Show()

    End Sub


    ''' <summary>
    ''' Shows or hides the attachment, report detail, activity and GroupBox5 groups together with
    ''' one flag.
    ''' </summary>
    Public Sub setGrpBoxVisibility(ByVal visible As Boolean)
        grpAttachments.Visible = visible
        grpReportDetails.Visible = visible
        gbActivitis.Visible = visible
        GroupBox5.Visible = visible
    End Sub


    ''' <summary>
    ''' Restores the form from the saved queue entry for strEntryId. It reads
    ''' "&lt;path&gt;/&lt;username&gt;Queue.xml", filters its EntryId table to that ID and copies
    ''' the first matching row back into the upload method, email body option, attachment rows,
    ''' report type, report date and adjuster checkbox. The checked-attachment string can carry an
    ''' "UploadOrder" section of sort orders and a "REPORTTITLES" section of per-file titles, and
    ''' each is decoded into a hashtable before the attachment rows are updated.
    ''' </summary>
    Private Sub FillGridFromQueue()

        Dim dtDetails As DataTable
        Dim ds As DataSet
        Dim QueueFilePath As String = Helper.GetPath() & "/" & Helper.Username & "Queue.xml"

        ds = New DataSet
        Dim SortOrderNameValuePairs() As String
        Dim uploadOrderList As String = ""
        Dim pdfList As String = ""

        Dim hash_order As New Hashtable
        Dim hash_titles As New Hashtable

        ds.ReadXml(QueueFilePath)
        dtDetails = New DataTable
        dtDetails = ds.Tables("EntryId")


        ' strEntryId is placed between single quotes in the filter expression, so the view holds
        ' only rows whose IdValue equals it.
        dtDetails.DefaultView.RowFilter = "IdValue = '" & strEntryId & "'"
        ChkAttachment.Checked = False
        gbActivitis.Enabled = True
        ' The upload method list is enabled only when the grid shows at least one row.
        If dgAttachments.VisibleRowCount > 0 Then
            cmbUploadMethods.Enabled = True
        End If
        ' The stored upload option text is mapped to a combo index. An empty or unknown value
        ' leaves the current selection as it is.
        If dtDetails.DefaultView(0)("UploadOption").ToString <> "" Then
            If dtDetails.DefaultView(0)("UploadOption").ToString = "PDF Bundle" Then
                cmbUploadMethods.SelectedIndex = 0
            ElseIf dtDetails.DefaultView(0)("UploadOption").ToString = "Upload as attached" Then
                cmbUploadMethods.SelectedIndex = 1
            ElseIf dtDetails.DefaultView(0)("UploadOption").ToString = "Zip attachments" Then
                cmbUploadMethods.SelectedIndex = 2
            ElseIf dtDetails.DefaultView(0)("UploadOption").ToString = "Upload all attachments as their own Reports" Then
                cmbUploadMethods.SelectedIndex = 3
            End If

        End If
        ' Set before the email body index is assigned so that its change handler skips validation
        ' once and clears the flag. If the restored index equals the current one, no change event
        ' fires, so the flag is also cleared below.
        FromQueueForm = True
        ' The Text and HTML variants share one index: "Report (Text)" and "Report (HTML)" both
        ' give 1, and the two "Attachment" forms both give 3.
        If dtDetails.DefaultView(0)("EmailBodyOption").ToString <> "" Then
            If dtDetails.DefaultView(0)("EmailBodyOption").ToString = "Do not include" Then
                cmbEmailBodyOptions.SelectedIndex = 0
            ElseIf dtDetails.DefaultView(0)("EmailBodyOption").ToString = "Report (Text)" Or dtDetails.DefaultView(0)("EmailBodyOption").ToString = "Report (HTML)" Then
                cmbEmailBodyOptions.SelectedIndex = 1
            ElseIf dtDetails.DefaultView(0)("EmailBodyOption").ToString = "Report (PDF)" Then
                cmbEmailBodyOptions.SelectedIndex = 2
            ElseIf dtDetails.DefaultView(0)("EmailBodyOption").ToString = "Attachment (Text)" Or dtDetails.DefaultView(0)("EmailBodyOption").ToString = "Attachment (HTML)" Then
                cmbEmailBodyOptions.SelectedIndex = 3
            ElseIf dtDetails.DefaultView(0)("EmailBodyOption").ToString = "Attachment (PDF)" Then
                cmbEmailBodyOptions.SelectedIndex = 4
            End If


        End If
        FromQueueForm = False

        ' Removes the marker that UploadToWebService appends when the UploadEmailBody setting
        ' equals 5. The change is made only in the loaded table.
        If dtDetails.DefaultView(0)("CheckedAttachments").ToString.Contains("PDFATTACHMENT") Then
            dtDetails.DefaultView(0)("CheckedAttachments") = dtDetails.DefaultView(0)("CheckedAttachments").ToString.Replace("PDFATTACHMENT", "")
        End If

        If (dtDetails.DefaultView.Count > 0) Then
            ' Format is "order list" + "UploadOrder" + ",name_sort,name_sort". For example,
            ' "a.pdf,b.docUploadOrder,a.pdf_1,b.doc_2" gives pdfList "a.pdf,b.doc" and maps 1
            ' to a.pdf and 2 to b.doc.
            If dtDetails.DefaultView(0)("CheckedAttachments").ToString.Contains("UploadOrder") Then
                pdfList = dtDetails.DefaultView(0)("CheckedAttachments").ToString.Replace("UploadOrder", "*")

                ' Element 1 is the text after the marker and element 0 the text before it. Without
                ' a comma-free layout, Split("*") would cut wherever a "*" appears.
                uploadOrderList = pdfList.Split("*")(1)
                pdfList = pdfList.Split("*")(0)

                SortOrderNameValuePairs = uploadOrderList.Split(",")
                ' The loop starts at 1 because element 0 is the text before the first comma of the
                ' order section, which the format leaves empty.
                Dim countAtt As Integer = SortOrderNameValuePairs.Length - 1
                Dim SortOrder As Integer
                Dim sortOrderValue As String

                For i = 1 To countAtt

                    ' The sort order is the text after the last underscore and the name is the
                    ' text before it, so "my_file.pdf_3" gives order 3 and name "my_file.pdf". The
                    ' text is converted to an Integer on assignment, so a non-numeric suffix
                    ' throws.
                    SortOrder = SortOrderNameValuePairs(i).Substring(SortOrderNameValuePairs(i).LastIndexOf("_") + 1, SortOrderNameValuePairs(i).Length - SortOrderNameValuePairs(i).LastIndexOf("_") - 1)
                    sortOrderValue = SortOrderNameValuePairs(i).Substring(0, SortOrderNameValuePairs(i).LastIndexOf("_"))

                    ' When two entries share a sort order, only the first is kept.
                    If hash_order.Contains(SortOrder) = False Then
                        hash_order.Add(SortOrder, sortOrderValue)

                    End If

                Next
            End If
            If dtDetails.DefaultView(0)("CheckedAttachments").ToString.Contains("REPORTTITLES") Then

                ' Entries look like "name|<>|title". Hashtable.Add throws on a repeated name, and
                ' an entry without "|<>|" has no element 1 and throws. The text before the marker
                ' replaces pdfList.
                Dim titleAtt As String = dtDetails.DefaultView(0)("CheckedAttachments").ToString.Replace("REPORTTITLES", "*")
                pdfList = titleAtt.Split("*")(0)
                titleAtt = titleAtt.Split("*")(1)

                Dim title() As String = titleAtt.Split(",")
                For i = 0 To title.Length - 1
                    If title(i) <> "" Then
                        Dim AttTitle As String = title(i)
                        AttTitle = AttTitle.Replace("|<>|", "*")
                        hash_titles.Add(AttTitle.Split("*")(0), AttTitle.Split("*")(1))
                    End If

                Next
            End If


            ' Without report titles, the report row is restored from ReportFileName and sort
            ' orders from hash_order. With titles, only Include is set and SortOrder is not restored.
            If hash_titles.Count = 0 Then
                If dtDetails.DefaultView(0)("ReportFileName").ToString <> "" Then
                    For i = 0 To dtAttachmentList.Rows.Count - 1
                        If dtDetails.DefaultView(0)("ReportFileName").ToString = dtAttachmentList.Rows(i)("AttachmentList").ToString Then
                            dtAttachmentList.Rows(i)("Report") = "Y"
                            dtAttachmentList.Rows(i)("Include") = 1

                            If dtDetails.DefaultView(0)("SelectedReportFileChecked").ToString = "True" Then dtAttachmentList.Rows(i)("PDF") = "True"
                        End If
                        ' Each row is compared with every decoded order entry by its
                        ' AttFileValidation name. A match sets Include and copies the hashtable
                        ' key as the row's SortOrder.
                        For Each de As DictionaryEntry In hash_order

                            If de.Value.ToString() = AttFileValidation(dtAttachmentList.Rows(i)("AttachmentList").ToString) Then
                                dtAttachmentList.Rows(i)("Include") = 1
                                dtAttachmentList.Rows(i)("SortOrder") = de.Key
                            End If
                        Next
                    Next
                Else

                    For i = 0 To dtAttachmentList.Rows.Count - 1
                        For Each de As DictionaryEntry In hash_order

                            If de.Value.ToString() = AttFileValidation(dtAttachmentList.Rows(i)("AttachmentList").ToString) Then
                                dtAttachmentList.Rows(i)("Include") = 1
                                dtAttachmentList.Rows(i)("SortOrder") = de.Key
                            End If
                        Next
                    Next
                End If
            Else
                ' With titles present, a row is included when its AttFileValidation name equals a
                ' title key. Nothing else on the row changes.
                For i = 0 To dtAttachmentList.Rows.Count - 1

                    For Each de As DictionaryEntry In hash_titles

                        If de.Key.ToString = AttFileValidation(dtAttachmentList.Rows(i)("AttachmentList").ToString) Then
                            dtAttachmentList.Rows(i)("Include") = 1
                        End If
                    Next
                Next

            End If


            ' Split always returns at least one element, so this test is always true. An empty
            ' pdfList gives one empty name, which matches only a row whose validated name is
            ' empty.
            Dim pdfNames() As String = pdfList.Split(",")

            If pdfNames.Length > 0 Then
                For i = 0 To dtAttachmentList.Rows.Count - 1
                    For j = 0 To pdfNames.Length - 1
                        If pdfNames(j) = AttFileValidation(dtAttachmentList.Rows(i)("AttachmentList").ToString) Then
                            dtAttachmentList.Rows(i)("PDF") = "True"
                        End If
                    Next
                Next
            End If
            ' The report type and adjuster flag are written only for a Valdevan account.
            If flagValdevan AndAlso dtDetails.DefaultView(0)("ReportTitle").ToString <> "" Then
                ' For ReportTypeID "42" the stored title is also placed in the enclosure title
                ' box. Any other ID only selects the report type.
                If dtDetails.DefaultView(0)("ReportTypeID").ToString = "42" Then
                    cmbReportType.SelectedValue = dtDetails.DefaultView(0)("ReportTypeID").ToString
                    txtReportEnclosureTitle.Text = dtDetails.DefaultView(0)("ReportTitle").ToString

                Else

                    cmbReportType.SelectedValue = dtDetails.DefaultView(0)("ReportTypeID").ToString

                End If
            End If


            ' DateValue parses the stored text and keeps only the date part before it is shown
            ' with the configured format.
            dtpReportDate.Value = DateValue(dtDetails.DefaultView(0)("ReportDate").ToString)
            dtpReportDate.CustomFormat = Helper.DateFormat
            If flagValdevan AndAlso dtDetails.DefaultView(0)("AdjusterEmailFlag").ToString = "True" Then
                chkAdjusterEmail.Checked = True
            End If


            ' ChkAttachment is ticked only when every row's Include compares equal to "True". An
            ' empty attachment list leaves the flag True, so the box is ticked.
            Dim flag As Boolean = True
            For i = 0 To dtAttachmentList.Rows.Count - 1
                If dtAttachmentList.Rows(i)("Include") = "True" Then

                Else
                    flag = False
                    Exit For
                End If
            Next
            If flag = True Then
                ChkAttachment.Checked = True
            End If
        End If

    End Sub


End Class
