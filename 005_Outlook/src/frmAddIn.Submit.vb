' Handles the attachment grid, the email-body options, the file/claim lookup and the Submit button
' of the add-in form, and loads the report-type list. Submit reads the grid's DataTable
' (dtAttachmentList) and the combo boxes into form-wide fields: comma-joined name lists, numeric
' option codes and a timestamped queue folder under DirPath. The attachment double-click uses the
' same folder layout, an account-id-plus-timestamp folder holding an Attachments subfolder. Report
' titles must pass IsAllReportTitlesProvided before any list is rebuilt, and the report types are
' bound by GetReportTypeList so that Submit can read their IDs from cmbReportType.
Imports System.IO

Partial Public Class frmAddIn
    Inherits System.Windows.Forms.Form

    Private Sub dgAttachments_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles dgAttachments.DoubleClick

        ' The double-click counts only on a grid cell, found from the mouse position relative to
        ' the grid. Only column 0 (the Report tick) and column 2 (open attachment) react to it.
        If dgAttachments.CurrentCell.ColumnNumber = 0 And (dgAttachments.HitTest(dgAttachments.PointToClient(Control.MousePosition)).Type = DataGrid.HitTestType.Cell) Then
            ' For a row already marked as the report ("Y"), the tick edit begun by the
            ' double-click is ended with shouldAbort set to True, so the pending change is
            ' discarded. AndAlso keeps the row lookup from running on an empty table.
            If dtAttachmentList.Rows.Count > 0 AndAlso dtAttachmentList.Rows(dgAttachments.CurrentRowIndex).Item("Report") = "Y" Then
                dgAttachments.EndEdit(dgAttachments.TableStyles(0).GridColumnStyles(0), dgAttachments.CurrentRowIndex, True)
            End If
        End If

        If dgAttachments.CurrentCell.ColumnNumber = 2 And (dgAttachments.HitTest(dgAttachments.PointToClient(Control.MousePosition)).Type = DataGrid.HitTestType.Cell) Then
            If dtAttachmentList.Rows.Count > 0 Then
                Dim dtPath As String
                Try
                    ' A new folder is made for each open, named from AcId and the current time, so
                    ' two double-clicks in the same second share a folder. The Exists checks make
                    ' the creation steps harmless when a folder is already there.
                    QueueMainDir = DirPath + "\" & GetStroreLocationNew(strStoreId)
                    If Not Directory.Exists(QueueMainDir) Then
                        Directory.CreateDirectory(QueueMainDir)
                    End If

                    dtPath = IO.Path.Combine(QueueMainDir, CStr(AcId) + "_" + Format(Now, "ddMMMyy_hhmmssms"))
                    QueueSubDir = dtPath
                    If Not Directory.Exists(QueueSubDir) Then
                        Directory.CreateDirectory(QueueSubDir)
                    End If

                    ' The report document is fetched into the sub-folder before the Attachments
                    ' folder is created beneath it.
                    GetReportDocument(QueueSubDir)

                    If Not Directory.Exists(QueueSubDir + "\Attachments\") Then
                        Directory.CreateDirectory(QueueSubDir + "\Attachments\")
                    End If

                    Dim sFileSavePath As String
                    Dim sAttachmentDir As String = QueueSubDir + "\Attachments\"
                    ' GetFileName drops any directory part of the stored entry. For example,
                    ' "C:\in\claim.pdf" becomes "claim.pdf", which is then joined to the
                    ' Attachments folder.
                    Dim sAttachmentName As String = IO.Path.GetFileName(dtAttachmentList.Rows(dgAttachments.CurrentRowIndex).Item("AttachmentList").ToString)
                    sFileSavePath = IO.Path.Combine(sAttachmentDir, sAttachmentName)
                    ' The entry is rejected when the name is empty or when the resolved path does
                    ' not start with the resolved Attachments folder. The IOException goes to the
                    ' Catch below, which shows it in red and logs it.
                    If sAttachmentName = "" OrElse Not IO.Path.GetFullPath(sFileSavePath).StartsWith(IO.Path.GetFullPath(sAttachmentDir), StringComparison.OrdinalIgnoreCase) Then
                        Throw New IOException("Invalid attachment file name: " & dtAttachmentList.Rows(dgAttachments.CurrentRowIndex).Item("AttachmentList").ToString)
                    End If
                    ' A file already saved at that path is opened as is, and nothing is written
                    ' over it.
                    If Not File.Exists(sFileSavePath) Then
                        ' The row's Mailindex value picks the attachment from the mail item or
                        ' from the report item, depending on IsMailItem.
                        If IsMailItem = True Then
                            Mailitem.Attachments(dtAttachmentList.Rows(dgAttachments.CurrentRowIndex).Item("Mailindex").ToString).SaveAsFile(sFileSavePath)
                        Else
                            ReportItem.Attachments(dtAttachmentList.Rows(dgAttachments.CurrentRowIndex).Item("Mailindex").ToString).SaveAsFile(sFileSavePath)
                        End If
                    End If

                    ' Opens the saved copy with whatever application the desktop associates with
                    ' its extension.
                    Helper.OpenFile(sFileSavePath)

                Catch ex As Exception
                    ' Errors only reach the status bar and the log; the user is never shown a
                    ' dialog box here.
                    ToolStripStatusLabel1.ForeColor = Color.Red
                    ToolStripStatusLabel1.Text = ex.Message & " (Please email the log file by clicking on 'Email Log' button)"
                    WriteLog(vbNewLine + CStr(Now) + vbNewLine + ex.Message + vbNewLine + ex.Source + vbNewLine + ex.StackTrace, "")
                End Try
            End If
        End If

    End Sub

    Private Sub chkIncludeEmailBody_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkIncludeEmailBodyAsReport.CheckedChanged
        Dim drnew As DataRow


        ' Body-as-report and body-as-attachment exclude each other: checking this one unchecks and
        ' locks the other. Each row's Report flag is cleared so that no attachment stays marked as
        ' the report.
        If chkIncludeEmailBodyAsReport.Checked = True Then
            chkIncludeHeader.Enabled = True
            rdbBodyAsText.Enabled = True
            rdbBodyAsPDF.Enabled = True
            chkIncludeEmailBodyAsAttachment.Enabled = False
            ' Unchecking the other box here can fire its own CheckedChanged handler. The block
            ' below then sets the header and format controls again from both boxes, so the end
            ' state does not depend on that handler.
            chkIncludeEmailBodyAsAttachment.Checked = False
            If dtAttachmentList.Rows.Count > 0 Then
                For Each drnew In dtAttachmentList.Rows()
                    drnew("Report") = "N"

                Next
            End If

        Else
            chkIncludeEmailBodyAsAttachment.Enabled = True
        End If

        ' Same rule as in the attachment handler: the header and body-format controls are enabled
        ' exactly when at least one of the two body boxes is checked.
        If chkIncludeEmailBodyAsAttachment.Checked = True Or chkIncludeEmailBodyAsReport.Checked = True Then
            chkIncludeHeader.Enabled = True
            rdbBodyAsText.Enabled = True
            rdbBodyAsPDF.Enabled = True
        Else
            chkIncludeHeader.Enabled = False
            rdbBodyAsText.Enabled = False
            rdbBodyAsPDF.Enabled = False
        End If

    End Sub

    Private Sub chkIncludeEmailBodyAsAttachment_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkIncludeEmailBodyAsAttachment.CheckedChanged
        ' Mirrors the rule at the end of the body-as-report handler, so either box can change
        ' without leaving the controls out of step.
        If chkIncludeEmailBodyAsAttachment.Checked = True Or chkIncludeEmailBodyAsReport.Checked = True Then
            chkIncludeHeader.Enabled = True
            rdbBodyAsText.Enabled = True
            rdbBodyAsPDF.Enabled = True
        Else
            chkIncludeHeader.Enabled = False
            rdbBodyAsText.Enabled = False
            rdbBodyAsPDF.Enabled = False

        End If
    End Sub

    Private Sub btnRefreshList_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRefreshList.Click
        Try
            GetFileClaimList()
            ToolStripStatusLabel1.Text = "Refresh Completed..."
            ' DoEvents handles pending window messages, so the status text is painted right away.
            Application.DoEvents()
        Catch ex As Exception
            ToolStripStatusLabel1.ForeColor = Color.Red
            ToolStripStatusLabel1.Text = ex.Message & " (Please email the log file by clicking on 'Email Log' button)"
            WriteLog(vbNewLine + CStr(Now) + vbNewLine + ex.Message + vbNewLine + ex.Source + vbNewLine + ex.StackTrace, "")
        End Try
    End Sub

    ''' <summary>
    ''' Handles clicks on both rdbFile and rdbClaim. Changing between file and claim clears the
    ''' number and disables Submit and Add to Queue, so neither button can act on a number typed for
    ''' the other kind.
    ''' </summary>
    Private Sub rdbFile_Click(ByVal sender As Object, ByVal e As EventArgs) Handles rdbFile.Click, rdbClaim.Click
        Try
            If Panel2.Enabled = True Then
                btnSubmit.Enabled = False
                btnAddToQueue.Enabled = False
                txtFile.ReadOnly = False
                txtFile.Text = ""
                BtnGetEnsuredName.Enabled = True
                txtFile.Focus()

            End If
        Catch ex As Exception
            ToolStripStatusLabel1.ForeColor = Color.Red
            ToolStripStatusLabel1.Text = ex.Message & " (Please email the log file by clicking on 'Email Log' button)"
            WriteLog(vbNewLine + CStr(Now) + vbNewLine + ex.Message + vbNewLine + ex.Source + vbNewLine + ex.StackTrace, "")
        End Try

    End Sub

    Private Sub BtnGetEnsuredName_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtnGetEnsuredName.Click
        Try
            Dim strButtonText As String = BtnGetEnsuredName.Text
            ' The button's caption picks the mode: the confirm caption looks up the insured for a
            ' non-blank number, and any other caption runs a match search.
            Select Case strButtonText
                Case "Confirm Insured/Claimant"
                    If txtFile.Text.Trim <> "" Then
                        GetInsuredName()
                    End If
                Case Else
                    If txtFile.Text.Trim.Length >= 3 Then
                        ' IsNameListFormOpen blocks the search while a match list is already
                        ' shown, so a second list is not opened.
                        If IsNameListFormOpen = False Then
                            GetMatches()
                        Else
                            ToolStripStatusLabel1.Text = "Form already open"
                        End If
                    Else
                        MessageBox.Show("Please enter 3 characters or more to get matching result.", "FileTrac Outlook Email Tool", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    End If
            End Select

            ' OptionText is stored whichever branch ran, and Submit later writes it to the log.
            OptionText = cmbOptions.Text

        Catch ex As Exception

            ' Failures are only logged, with no status-bar message, unlike the other handlers.
            WriteLog(vbNewLine + CStr(Now) + vbNewLine + ex.Message + vbNewLine + ex.Source + vbNewLine + ex.StackTrace, "")
        End Try
    End Sub

    Private Sub btnSubmit_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSubmit.Click

        Try
            ' The warning switches are turned off for the whole submit. The Finally block turns
            ' them back on on every way out, including the Exit Sub paths inside the Try.
            SecurityManager1.DisableOOMWarnings = True
            SecurityManager1.DisableCDOWarnings = True
            WriteLog("Selection Option - " & OptionText + vbNewLine + "File No / Claim No - " & txtFile.Text, "")
            WriteLog(CStr(Now) + vbNewLine + "Submit Clicked" + vbNewLine + "Upload Methord - " + cmbUploadMethods.SelectedItem.ToString + vbNewLine + "Upload Email Option - " + cmbEmailBodyOptions.SelectedItem.ToString, "")
            ' The title line is logged only when the report type's selected value is 42; every
            ' other type logs the type and date only.
            If CInt(cmbReportType.SelectedValue) = 42 Then
                WriteLog("Report Type - " + cmbReportType.Text + vbNewLine + "Report Title - " + txtReportEnclosureTitle.Text + vbNewLine + " Report Date - " + CStr(dtpReportDate.Value), "")
            Else
                WriteLog("Report Type - " + cmbReportType.Text + vbNewLine + " Report Date - " + CStr(dtpReportDate.Value), "")
            End If

            If chkAdjusterEmail.Checked = True Then
                WriteLog("Email Adjuster - Checked", "")
            Else
                WriteLog("Email Adjuster - Unchecked", "")
            End If


            CorrectEmailAddress = GetCorrectSenderMail()

            ' The count of included rows is taken through a row filter on the table's default
            ' view. The filter is then cleared so that the shared view again shows every row.
            If dtAttachmentList.Columns.Contains("Include") Then
                Dim dview As DataView = dtAttachmentList.DefaultView
                dview.RowFilter = "Include = 'True'"
                CheckedAttachmentsCnt = dview.Count
                dview.RowFilter = ""
            End If

            strReportType = cmbReportType.Text.Trim()
            strReportEnclosureTitle = txtReportEnclosureTitle.Text.Trim()
            strEmailBodyOption = cmbEmailBodyOptions.Text.ToUpper()

            ' Validation runs before the lists are reset, so a failed check leaves the previous
            ' CheckedAttachments and CheckedReports in place.
            If Not IsAllReportTitlesProvided() Then Exit Sub

            ' The lists are built afresh on each click, from the fields' first values.
            CheckedAttachments = ""
            CheckedReports = ""
            ' The literal "UploadOrder" starts the ordering list and later marks where it begins
            ' inside CheckedAttachments.
            UploadOrder = "UploadOrder"

            ' Index 3 sends each included attachment as its own report. Each other index goes
            ' through the bundle check and the ordering list in the Else branch.
            If cmbUploadMethods.SelectedIndex = 3 Then ' If selected option is Upload Reports as Attachments
                Dim dtr As DataRow
                For Each dtr In dtAttachmentList.Rows()
                    If dtr.Table.Columns.Contains("Include") AndAlso dtr("Include").ToString = "True" AndAlso dtr.Table.Columns.Contains("PDF") AndAlso dtr("PDF").ToString = "True" Then
                        ' Entries are appended to CheckedReports, emptied above.
                        CheckedReports = CheckedReports & "," & AttFileValidation(Convert.ToString(dtr("AttachmentList")))
                    End If
                Next

                ' CheckedReports becomes the PDF names, then the marker REPORTTITLES, then
                ' name|<>|title for each included row. For example, a.pdf (PDF, title T1) and
                ' b.doc (title T2) give ",a.pdfREPORTTITLES,a.pdf|<>|T1,b.doc|<>|T2", if
                ' AttFileValidation returns the names unchanged.
                CheckedReports = CheckedReports & "REPORTTITLES"
                Dim checkedReportsRows As DataRow
                For Each checkedReportsRows In dtAttachmentList.Rows()
                    If checkedReportsRows.Table.Columns.Contains("Include") AndAlso checkedReportsRows("Include").ToString = "True" Then
                        CheckedReports = CheckedReports & "," & AttFileValidation(Convert.ToString(checkedReportsRows("AttachmentList"))) + "|<>|" + Convert.ToString(checkedReportsRows("ReportTitle"))
                    End If
                Next

                ' In this branch the attachment list is the report list, and no UploadOrder is
                ' appended.
                CheckedAttachments = CheckedReports
                If cmbOptions.Text = "File#" Then
                    FileClaim = 1
                    FileClaimField = "FILE"
                ElseIf cmbOptions.Text = "Claim#" Then
                    FileClaim = 2
                    FileClaimField = "CLAIM"
                End If
                FileClaimValue = txtFile.Text
                ' Maps the upload method's index 0-3 to codes 1-4. Inside this branch the index is
                ' 3, so UploadOption is 4; an index outside 0-3 would leave the earlier value.
                If cmbUploadMethods.SelectedIndex = 0 Then
                    UploadOption = 1
                ElseIf cmbUploadMethods.SelectedIndex = 1 Then
                    UploadOption = 2
                ElseIf cmbUploadMethods.SelectedIndex = 2 Then
                    UploadOption = 3
                ElseIf cmbUploadMethods.SelectedIndex = 3 Then
                    UploadOption = 4
                End If

                ' When flagValdevan is set, the adjuster flag is stored as "True" or "False". The
                ' report type ID is "0" for a blank type and otherwise is the bound reportTypeID
                ' value.
                If flagValdevan = True Then
                    strAdjusterEmailFlag = chkAdjusterEmail.Checked.ToString()
                    If cmbReportType.Text.Trim = "" Then
                        strReportTypeID = "0"
                    Else
                        strReportTypeID = cmbReportType.SelectedValue.ToString
                    End If

                End If


                ' UploadEmailBody is the body option's index plus one (0→1 … 4→5). A combo with no
                ' selection (-1) keeps the previous value.
                If cmbEmailBodyOptions.SelectedIndex = 0 Then
                    UploadEmailBody = 1
                ElseIf cmbEmailBodyOptions.SelectedIndex = 1 Then
                    UploadEmailBody = 2
                ElseIf cmbEmailBodyOptions.SelectedIndex = 2 Then
                    UploadEmailBody = 3
                ElseIf cmbEmailBodyOptions.SelectedIndex = 3 Then
                    UploadEmailBody = 4
                ElseIf cmbEmailBodyOptions.SelectedIndex = 4 Then
                    UploadEmailBody = 5
                End If
                If ChkAttachment.Checked Then
                    IncludeAttachment = True
                Else
                    IncludeAttachment = False
                End If

                If chkIncludeHeader.Checked Then
                    IncludeHeader = True
                Else
                    IncludeHeader = False
                End If

                ' Same folder scheme as the double-click: DirPath, the store location, then AcId
                ' and a timestamp. currentAttachmentDir, QueueSubDir and strtempSubDir all get
                ' this one path.
                QueueMainDir = IO.Path.Combine(DirPath, GetStroreLocationNew(strStoreId))

                If Not Directory.Exists(QueueMainDir) Then
                    Directory.CreateDirectory(QueueMainDir)
                End If

                Dim dtPath As String = IO.Path.Combine(QueueMainDir, CStr(AcId) + "_" + Format(Now, "ddMMMyy_hhmmssms"))

                currentAttachmentDir = dtPath

                QueueSubDir = dtPath

                If Not Directory.Exists(QueueSubDir) Then
                    Directory.CreateDirectory(QueueSubDir)
                End If

                strtempSubDir = dtPath
                If Not Directory.Exists(strtempSubDir) Then
                    Directory.CreateDirectory(strtempSubDir)
                End If

                OptionSelected = cmbUploadMethods.Text

                ' EmailBody is taken from control captions, not from which radio button is
                ' checked: indexes 0 and 4 use the combo text, 1 the text button's caption, and 2
                ' and 3 the PDF button's caption.
                Select Case cmbEmailBodyOptions.SelectedIndex
                    Case 0
                        EmailBody = cmbEmailBodyOptions.Text
                    Case 1
                        EmailBody = rdbBodyAsText.Text
                    Case 2
                        EmailBody = rdbBodyAsPDF.Text
                    Case 3
                        EmailBody = rdbBodyAsPDF.Text
                    Case 4
                        EmailBody = cmbEmailBodyOptions.Text
                End Select

                ' strAttachmentPath points at the Attachments folder under QueueSubDir, the same
                ' layout the double-click handler saves into. It is not created here.
                strAttachmentPath = QueueSubDir & "\Attachments"
                ToolStripStatusLabel1.Text = "Connecting to the FTP"

                ' After the settings are set, the four buttons are disabled and stay so when
                ' Submit succeeds. The Catch below re-enables only Add to Queue and Submit.
                SetDefaultFTPSettings()

                'Following functionality Added for Queue Process
                btnAddToQueue.Enabled = False
                btnViewQueue.Enabled = False
                btnSubmit.Enabled = False
                btnRefreshList.Enabled = False
            Else 'Else For If selected option is Upload Reports as Attachments
                ' The bundle check gets 1 for index 0 and 2 for indexes 1 and 2, and a True result
                ' ends the submit. Only indexes 1 and 2 add the included PDF rows that are not
                ' reports to CheckedAttachments.
                If cmbUploadMethods.SelectedIndex = 0 Then
                    If CheckForBundleableDisallowAttachment(1) Then Exit Sub
                ElseIf cmbUploadMethods.SelectedIndex = 1 OrElse cmbUploadMethods.SelectedIndex = 2 Then
                    If CheckForBundleableDisallowAttachment(2) Then Exit Sub
                    Dim dtr As DataRow
                    For Each dtr In dtAttachmentList.Rows()
                        If dtr.Table.Columns.Contains("Include") AndAlso dtr("Include").ToString = "True" AndAlso dtr.Table.Columns.Contains("PDF") AndAlso dtr("PDF").ToString = "True" AndAlso dtr.Table.Columns.Contains("Report") AndAlso dtr("Report").ToString = "N" Then
                            CheckedAttachments = CheckedAttachments & "," & AttFileValidation(Convert.ToString(dtr("AttachmentList")))
                        End If
                    Next
                End If

                If cmbEmailBodyOptions.Text.ToUpper().Contains("ATTACHMENT") Then
                    ' The email body is listed after every grid row: with three rows in the table,
                    ' its entry ends in "_4". ToUpper makes the "ATTACHMENT" match ignore case.
                    UploadOrder &= "," & strEmailBodyFormat & "_" & CStr(dtAttachmentList.Rows.Count + 1)
                End If

                Dim uploadRow As DataRow
                ' Entries are added in table order, so it is the SortOrder value, not the position
                ' in the string, that carries the intended order.
                For Each uploadRow In dtAttachmentList.Rows()
                    If uploadRow.Table.Columns.Contains("Include") AndAlso uploadRow("Include").ToString = "True" AndAlso uploadRow.Table.Columns.Contains("Report") AndAlso uploadRow("Report").ToString = "N" Then
                        ' Each included non-report row adds name_SortOrder to UploadOrder.
                        UploadOrder &= "," & AttFileValidation(Convert.ToString(uploadRow("AttachmentList"))) & "_" & Convert.ToString(uploadRow("SortOrder"))
                    End If
                Next

                ' CheckedAttachments ends with the ordering list. For example, ",A" followed by
                ' "UploadOrder,X_4,A_1".
                CheckedAttachments &= UploadOrder
                If cmbOptions.Text = "File#" Then
                    FileClaim = 1
                    FileClaimField = "FILE"
                ElseIf cmbOptions.Text = "Claim#" Then
                    FileClaim = 2
                    FileClaimField = "CLAIM"
                End If
                FileClaimValue = txtFile.Text
                If cmbUploadMethods.SelectedIndex = 0 Then
                    UploadOption = 1
                ElseIf cmbUploadMethods.SelectedIndex = 1 Then
                    UploadOption = 2
                ElseIf cmbUploadMethods.SelectedIndex = 2 Then
                    UploadOption = 3
                ElseIf cmbUploadMethods.SelectedIndex = 3 Then
                    UploadOption = 4
                End If


                If flagValdevan = True Then
                    strAdjusterEmailFlag = chkAdjusterEmail.Checked.ToString()
                    If cmbReportType.Text.Trim = "" Then
                        strReportTypeID = "0"
                    Else
                        strReportTypeID = cmbReportType.SelectedValue.ToString
                    End If

                End If



                If cmbEmailBodyOptions.SelectedIndex = 0 Then
                    UploadEmailBody = 1
                ElseIf cmbEmailBodyOptions.SelectedIndex = 1 Then
                    UploadEmailBody = 2
                ElseIf cmbEmailBodyOptions.SelectedIndex = 2 Then
                    UploadEmailBody = 3
                ElseIf cmbEmailBodyOptions.SelectedIndex = 3 Then
                    UploadEmailBody = 4
                ElseIf cmbEmailBodyOptions.SelectedIndex = 4 Then
                    UploadEmailBody = 5
                End If
                If ChkAttachment.Checked Then
                    IncludeAttachment = True
                Else
                    IncludeAttachment = False
                End If

                If chkIncludeHeader.Checked Then
                    IncludeHeader = True
                Else
                    IncludeHeader = False
                End If

                QueueMainDir = IO.Path.Combine(DirPath, GetStroreLocationNew(strStoreId))

                If Not Directory.Exists(QueueMainDir) Then
                    Directory.CreateDirectory(QueueMainDir)
                End If

                Dim dtPath As String = IO.Path.Combine(QueueMainDir, CStr(AcId) + "_" + Format(Now, "ddMMMyy_hhmmssms"))

                currentAttachmentDir = dtPath

                QueueSubDir = dtPath


                If Not Directory.Exists(QueueSubDir) Then
                    Directory.CreateDirectory(QueueSubDir)
                End If

                strtempSubDir = dtPath
                If Not Directory.Exists(strtempSubDir) Then
                    Directory.CreateDirectory(strtempSubDir)
                End If

                OptionSelected = cmbUploadMethods.Text

                Select Case cmbEmailBodyOptions.SelectedIndex
                    Case 0
                        EmailBody = cmbEmailBodyOptions.Text
                    Case 1
                        EmailBody = rdbBodyAsText.Text
                    Case 2
                        EmailBody = rdbBodyAsPDF.Text
                    Case 3
                        EmailBody = rdbBodyAsPDF.Text
                    Case 4
                        EmailBody = cmbEmailBodyOptions.Text
                End Select


                strAttachmentPath = QueueSubDir & "\Attachments"
                ToolStripStatusLabel1.Text = "Connecting to the FTP"


                SetDefaultFTPSettings()
                'Following functionality Added for Queue Process
                btnAddToQueue.Enabled = False
                btnViewQueue.Enabled = False
                btnSubmit.Enabled = False
                btnRefreshList.Enabled = False
            End If
            ' The cursor is reset only when the submit completes without an exception.
            Me.Cursor = System.Windows.Forms.Cursors.Default


        Catch ex As Exception
            ' Only these two buttons are re-enabled after an error; View Queue and Refresh stay
            ' disabled.
            btnAddToQueue.Enabled = True
            btnSubmit.Enabled = True
            ToolStripStatusLabel1.ForeColor = Color.Red
            ToolStripStatusLabel1.Text = ex.Message & " (Please email the log file by clicking on 'Email Log' button)"
            WriteLog(vbNewLine + CStr(Now) + vbNewLine + ex.Message + vbNewLine + ex.Source + vbNewLine + ex.StackTrace, "")

        Finally
            SecurityManager1.DisableOOMWarnings = False
            SecurityManager1.DisableCDOWarnings = False
        End Try
    End Sub

    ''' <summary>
    ''' Returns True unless the "Upload all attachments as their own Reports" method is selected and
    ''' some row fails the checks. An empty table passes.
    ''' </summary>
    Private Function IsAllReportTitlesProvided() As Boolean
        IsAllReportTitlesProvided = True
        If cmbUploadMethods.Text = "Upload all attachments as their own Reports" Then
            For Each dtr As DataRow In dtAttachmentList.Rows()
                ' A table lacking the Include or ReportTitle column fails without any message to
                ' the user.
                If Not dtr.Table.Columns.Contains("Include") Or Not dtr.Table.Columns.Contains("ReportTitle") Then
                    IsAllReportTitlesProvided = False
                    Exit Function
                End If
                ' Checking stops at the first included row with an empty title, and that row's
                ' attachment name is shown to the user.
                If dtr("Include").ToString = "True" And dtr("ReportTitle").ToString = "" Then
                    MessageBox.Show("Please provide ReportTitle for attachment-->" & dtr("AttachmentList").ToString & ".")
                    IsAllReportTitlesProvided = False
                    Exit Function
                End If
            Next
        End If
    End Function

    Private Sub GetReportTypeList()
        Try
            ToolStripStatusLabel1.ForeColor = Color.Black
            ToolStripStatusLabel1.Text = "Connecting to the server..."
            WriteLog("Connecting to the web service for GetReportTypeList..." + CStr(Now), "")
            ' DoEvents lets the status text paint before the web call runs.
            Application.DoEvents()
            Dim dt As New DataTable
            ' A new service proxy is made for each call, with the URL read from configuration and
            ' the shared proxyObject. It is disposed once the table has been read.
            web = New Outlookservice.OutlookWebServices
            web.Url = GetConfigValueFromKey("WebServiceURL")
            web.Proxy = proxyObject

            ToolStripStatusLabel1.ForeColor = Color.Black
            ToolStripStatusLabel1.Text = "Fetching Report Type List"
            Application.DoEvents()

            dt = web.GetReportTypeList(CompanyID, Username, Password, AcId)
            ' The report name is displayed and reportTypeID is the value, which Submit later reads
            ' as SelectedValue for the ID and for the value-42 logging test.
            cmbReportType.DataSource = dt
            cmbReportType.DisplayMember = "reportType"
            cmbReportType.ValueMember = "reportTypeID"


            web.Dispose()
            web = Nothing

            WriteLog("successfully received the Claim/File List from webservice..." + CStr(Now), "")
            FileClaimList = ds
            ToolStripStatusLabel1.Text = ""
        Catch ex As Exception
            ToolStripStatusLabel1.ForeColor = Color.Red
            ToolStripStatusLabel1.Text = ex.Message & " (Please email the log file by clicking on 'Email Log' button)"
            WriteLog(vbNewLine + CStr(Now) + vbNewLine + ex.Message + vbNewLine + ex.Source + vbNewLine + ex.StackTrace, "")

        End Try
    End Sub
End Class
