' Collects the upload settings from the email-submission form and hands them off for sending. The
' checkbox and radio handlers keep the body-format controls and the file or claim entry in step
' with the user's choices. The name lookup button either confirms the insured name or opens a
' prefix search. Submit checks report titles, then turns the rows of dtAttachmentList into
' comma-separated strings and fills form-level fields such as CheckedAttachments, UploadOption,
' UploadEmailBody and the queue folder paths. Only after all of that does it call
' SetDefaultFTPSettings, so those fields must be set first.
Imports System.IO

Partial Public Class frmAddIn192
    Inherits System.Windows.Forms.Form

#Region "Variables"

#End Region


#Region "Form Events"

    ''' <summary>
    ''' Checking the body-as-report option turns off and locks the body-as-attachment option. It
    ''' also resets every attachment row's Report flag to "N", so each included attachment goes back
    ''' into the upload order. Unchecking it unlocks the attachment option again.
    ''' </summary>
    Private Sub chkIncludeEmailBody_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkIncludeEmailBodyAsReport.CheckedChanged
        ' Checking the report box unchecks the attachment box, which raises that box's own
        ' CheckedChanged handler before this one carries on.
        If chkIncludeEmailBodyAsReport.Checked = True Then
            chkIncludeHeader.Enabled = True
            rdbBodyAsText.Enabled = True
            rdbBodyAsPDF.Enabled = True
            chkIncludeEmailBodyAsAttachment.Enabled = False
            chkIncludeEmailBodyAsAttachment.Checked = False
            If dtAttachmentList.Rows.Count > 0 Then
                For Each dr As DataRow In dtAttachmentList.Rows
                    dr("Report") = "N"
                Next
            End If
        Else
            chkIncludeEmailBodyAsAttachment.Enabled = True
        End If

        ' The header checkbox and both format radio buttons are enabled when either body option is
        ' checked. This repeats the rule in the attachment handler, so the two handlers agree
        ' whichever box changed last.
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

    ''' <summary>
    ''' Uses the same enabling rule as the report handler. For example, unchecking this box while
    ''' the report box is also unchecked disables the header checkbox and both format radio buttons.
    ''' </summary>
    Private Sub chkIncludeEmailBodyAsAttachment_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkIncludeEmailBodyAsAttachment.CheckedChanged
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

    Private Sub btnRefreshList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRefreshList.Click
        Try

            ' Errors from reloading the list land in the Catch block. They are shown in red in the
            ' status bar and written to the log with the exception's source and stack trace.
            GetFileClaimList()
            ToolStripStatusLabel1.Text = "Refresh Completed..."
            Application.DoEvents()

        Catch ex As Exception
            ToolStripStatusLabel1.ForeColor = Color.Red
            ToolStripStatusLabel1.Text = ex.Message + " (Please email the log file by clicking on 'Email Log' button)"
            WriteLog(vbNewLine & Now() & vbNewLine & _
                ex.Message & vbNewLine & _
                ex.Source & vbNewLine & _
                ex.StackTrace, "")
        End Try
    End Sub

    ''' <summary>
    ''' Handles clicks on both the File and the Claim radio buttons. Switching between them clears
    ''' the entry and disables Submit and Add to Queue, so a new number has to be entered and looked
    ''' up before either button is available again.
    ''' </summary>
    Private Sub rdbFile_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdbFile.Click, rdbClaim.Click
        Try
            If Panel2.Enabled Then
                btnSubmit.Enabled = False
                btnAddToQueue.Enabled = False
                txtFile.ReadOnly = False
                txtFile.Text = ""
                BtnGetEnsuredName.Enabled = True
                txtFile.Focus()

            End If
        Catch ex As Exception
            ToolStripStatusLabel1.ForeColor = Color.Red
            ToolStripStatusLabel1.Text = ex.Message + " (Please email the log file by clicking on 'Email Log' button)"
            WriteLog(vbNewLine & Now() & vbNewLine & _
                ex.Message & vbNewLine & _
                ex.Source & vbNewLine & _
                ex.StackTrace, "")
        End Try
    End Sub

    Private Sub BtnGetEnsuredName_Click(ByVal sender As System.Object,
ByVal e As System.EventArgs) Handles BtnGetEnsuredName.Click
        Try

            ' The button's caption decides the mode. "Confirm Insured/Claimant" looks up the name
            ' for the typed number, and any other caption runs a prefix search.
            Dim label As String = BtnGetEnsuredName.Text

            ' this conditional handles if the button is searching for Claim#/File# again.

            ' or if it was already searching for matches and now needs to set the btn to get again 
            If label = "Confirm Insured/Claimant" Then
                ' we dont want to re-run the name search if there is not Name to begin with.
                If Not txtFile.Text.Trim = "" Then

                    GetInsuredName()
                End If
            Else
                'This conditional handles the logic for typing in just partial first few letters of a name so we can 
                ' pop-up a set of F-names that begin from out partial input
                ' just be certain the length is 3 or more before sending out the request.

                If txtFile.Text.Trim.Length >= 3 Then

                    'only open the name search form once
                    'so if its already open dont open the form again
                    If IsNameListFormOpen = False Then

                        GetMatches()
                    Else
                        ToolStripStatusLabel1.Text = "Form already open"
                    End If

                Else
                    MessageBox.Show("Please enter 3 characters or more to get matching result.", "FileTrac Outlook Email Tool", MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If

            End If

            ' Saved after either branch, even when no lookup ran; btnSubmit_Click writes this
            ' value to its first log line.
            OptionText = cmbOptions.Text

        Catch ex As Exception
            ' Unlike the other handlers, this one only logs the error and leaves the status bar
            ' untouched.
            WriteLog(vbNewLine & Now() & vbNewLine & _
                  ex.Message & vbNewLine & _
                  ex.Source & vbNewLine & _
                  ex.StackTrace, "")
        End Try
    End Sub
    Private Sub btnSubmit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSubmit.Click
        Try
            ' Both warning switches are turned back off in the Finally block, which also runs on
            ' every Exit Sub below.
            SecurityManager1.DisableOOMWarnings = True
            SecurityManager1.DisableCDOWarnings = True
            WriteLog("Selection Option - " & OptionText & vbNewLine & "File No / Claim No - " & txtFile.Text, "")
            WriteLog(Now() & vbNewLine & "Submit Clicked" & _
                vbNewLine & "Upload Methord - " & cmbUploadMethods.SelectedItem.ToString & _
                vbNewLine & "Upload Email Option - " & cmbEmailBodyOptions.SelectedItem.ToString, "")
            ' The enclosure title is logged only when the selected report type's value is 42; any
            ' other type logs just its name and date.
            If CInt(cmbReportType.SelectedValue) = 42 Then
                WriteLog("Report Type - " & cmbReportType.Text & _
                         vbNewLine & "Report Title - " & txtReportEnclosureTitle.Text & _
                          vbNewLine & " Report Date - " & dtpReportDate.Value, "")
            Else
                WriteLog("Report Type - " & cmbReportType.Text & _
                         vbNewLine & " Report Date - " & dtpReportDate.Value, "")

            End If
            If chkAdjusterEmail.Checked = True Then
                WriteLog("Email Adjuster - Checked", "")
            Else
                WriteLog("Email Adjuster - Unchecked", "")
            End If

            CorrectEmailAddress = GetCorrectSenderMail()

            ' Counts the included rows through a DefaultView filter. Include is compared as text,
            ' so 5 rows with 2 set to True give 2. Clearing the filter afterwards leaves the
            ' default view showing every row again.
            If dtAttachmentList.Columns.Contains("Include") Then
                Dim dv As DataView = dtAttachmentList.DefaultView
                dv.RowFilter = "Include = 'True'"
                CheckedAttachmentsCnt = dv.Count
                dv.RowFilter = ""
            End If
            strReportType = cmbReportType.Text.Trim()
            strReportEnclosureTitle = txtReportEnclosureTitle.Text.Trim()
            strEmailBodyOption = cmbEmailBodyOptions.Text.ToUpper

            ' This check runs before any list, folder or button state is touched. A False result
            ' leaves everything exactly as it was before the click.
            If IsAllReportTitlesProvided() = False Then
                Exit Sub
            End If

            ' The lists are built afresh on each click, from the fields' first values.
            CheckedAttachments = ""
            CheckedReports = ""
            ' UploadOrder starts with the literal word "UploadOrder", and each entry is appended
            ' after a comma.
            UploadOrder = "UploadOrder"

            ' only execute this code block if the selection is not "Upload Email body only"

            If cmbUploadMethods.SelectedIndex <> 3 Then
                '   Attachments method 1 = Upload body only
                If cmbUploadMethods.SelectedIndex = 0 Then
                    ' CheckForBundleableDisallowAttachment is called with 1 for the first upload
                    ' method and 2 for the next two; a True result cancels the submit.
                    If CheckForBundleableDisallowAttachment(1) Then
                        Exit Sub
                    End If

                    ' Attachment method 2/3 == has enc title/ ' has enc  title and report date
                ElseIf cmbUploadMethods.SelectedIndex = 1 OrElse cmbUploadMethods.SelectedIndex = 2 Then
                    If CheckForBundleableDisallowAttachment(2) Then
                        Exit Sub
                    End If

                    ' Each entry is added with a leading comma. Two included PDFs that are not
                    ' reports give ",<name1>,<name2>".
                    For Each dr As DataRow In dtAttachmentList.Rows
                        ' Picks rows that are included, are PDFs and are not flagged as reports
                        ' (Report = "N").
                        If dr("Include").ToString = "True" And dr("PDF").ToString = "True" And dr("Report").ToString = "N" Then
                            CheckedAttachments &= "," & AttFileValidation(dr("AttachmentList").ToString)
                        End If
                    Next

                End If

                ' The body gets an order entry only when the body option's text contains
                ' "ATTACHMENT" in any case. Its number is the row count plus one, so with 4 rows
                ' the entry ends in "_5".
                If cmbEmailBodyOptions.Text.ToUpper.Contains("ATTACHMENT") Then
                    UploadOrder = UploadOrder & "," & Me.strEmailBodyFormat & "_" & dtAttachmentList.Rows.Count + 1
                End If

                For Each dr As DataRow In dtAttachmentList.Rows
                    If dr("Include").ToString = "True" AndAlso dr("Report").ToString = "N" Then
                        ' Every included non-report row is added as its AttFileValidation name, an
                        ' underscore and its SortOrder value, whether or not it is a PDF.
                        UploadOrder = UploadOrder & "," & AttFileValidation(dr("AttachmentList").ToString) & "_" & dr("SortOrder").ToString

                    End If
                Next

                ' The two strings are joined with no separator. For methods 2 and 3, a.pdf with
                ' SortOrder 1 and c.doc with SortOrder 2 give ",a.pdfUploadOrder,a.pdf_1,c.doc_2".
                ' For method 1 the result starts at "UploadOrder".
                CheckedAttachments = CheckedAttachments & UploadOrder


                ' Any text other than "File#" or "Claim#" leaves FileClaim and FileClaimField at
                ' whatever they held before.
                If cmbOptions.Text = "File#" Then
                    FileClaim = 1
                    FileClaimField = "FILE"
                ElseIf cmbOptions.Text = "Claim#" Then
                    FileClaim = 2
                    FileClaimField = "CLAIM"
                End If

                FileClaimValue = txtFile.Text


                ' UploadOption is the upload method's SelectedIndex plus one. With no selection
                ' (index -1), the previous value stays.
                If cmbUploadMethods.SelectedIndex = 0 Then
                    UploadOption = 1

                ElseIf cmbUploadMethods.SelectedIndex = 1 Then
                    UploadOption = 2
                ElseIf cmbUploadMethods.SelectedIndex = 2 Then
                    UploadOption = 3
                ElseIf cmbUploadMethods.SelectedIndex = 3 Then
                    UploadOption = 4

                End If

                ' When flagValdevan is set, the adjuster flag is stored as "True" or "False", and
                ' the report type id becomes "0" if the combo text is blank.
                If flagValdevan = True Then
                    strAdjusterEmailFlag = chkAdjusterEmail.Checked.ToString
                    If cmbReportType.Text.Trim = "" Then
                        strReportTypeID = "0"
                    Else
                        strReportTypeID = cmbReportType.SelectedValue.ToString

                    End If


                End If

                ' UploadEmailBody is the body option's SelectedIndex plus one, for indexes 0
                ' through 4.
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


                ' The store's folder under DirPath is created if missing;
                ' Directory.CreateDirectory also creates any missing parent folders.
                QueueMainDir = IO.Path.Combine(DirPath, GetStroreLocationNew(strStoreId))

                If Directory.Exists(QueueMainDir) = False Then
                    Directory.CreateDirectory(QueueMainDir)
                End If

                ' The folder name is AcId, an underscore and a formatted timestamp. "hh" is the
                ' 12-hour clock, and the trailing "ms" adds the minute and second again without
                ' padding, so 14:05:09 yields "020509" followed by "59".
                Dim strSubDir As String = IO.Path.Combine(QueueMainDir, AcId & "_" & Format(Now(), "ddMMMyy_hhmmssms"))
                ' The same path is stored in currentAttachmentDir, QueueSubDir and strtempSubDir,
                ' so each of those fields points to this submit's folder.
                currentAttachmentDir = strSubDir


                QueueSubDir = strSubDir
                If Directory.Exists(QueueSubDir) = False Then
                    Directory.CreateDirectory(QueueSubDir)
                End If


                strtempSubDir = strSubDir

                If Directory.Exists(strtempSubDir) = False Then
                    Directory.CreateDirectory(strtempSubDir)
                End If

                OptionSelected = cmbUploadMethods.Text

                ' The body label follows the option's index rather than which radio button is
                ' checked. Indexes 0 and 4 use the combo text, 1 uses the text radio's caption,
                ' and 2 and 3 use the PDF radio's caption.
                If cmbEmailBodyOptions.SelectedIndex = 0 Then
                    EmailBody = cmbEmailBodyOptions.Text
                ElseIf cmbEmailBodyOptions.SelectedIndex = 1 Then
                    EmailBody = rdbBodyAsText.Text
                ElseIf cmbEmailBodyOptions.SelectedIndex = 2 Then
                    EmailBody = rdbBodyAsPDF.Text
                ElseIf cmbEmailBodyOptions.SelectedIndex = 3 Then
                    EmailBody = rdbBodyAsPDF.Text
                ElseIf cmbEmailBodyOptions.SelectedIndex = 4 Then
                    EmailBody = cmbEmailBodyOptions.Text
                End If


                ' The Attachments path is only recorded here, joined with a backslash; this method
                ' does not create that folder.
                strAttachmentPath = QueueSubDir & "\Attachments"
                ToolStripStatusLabel1.Text = "Connecting to the FTP"
                ' Called only after every field above is set. Once it returns, Submit, Add to
                ' Queue, View Queue and Refresh are disabled and the cursor goes back to the
                ' default.
                SetDefaultFTPSettings()
                btnAddToQueue.Enabled = False
                btnViewQueue.Enabled = False
                btnSubmit.Enabled = False
                btnRefreshList.Enabled = False
                Me.Cursor = Cursors.Default

                ' Leaves before the report path below. The Finally block still restores the
                ' warning switches.
                Exit Sub
            End If


            ' In the report path, CheckedReports first lists the included PDFs, then the marker
            ' "REPORTTITLES", then every included row as "name|<>|title". With a.pdf titled "Est"
            ' and b.doc titled "Photos", the result is
            ' ",a.pdfREPORTTITLES,a.pdf|<>|Est,b.doc|<>|Photos".
            For Each dr As DataRow In dtAttachmentList.Rows
                If dr("Include").ToString = "True" And dr("PDF").ToString = "True" Then
                    CheckedReports &= "," & AttFileValidation(dr("AttachmentList").ToString)
                End If
            Next
            CheckedReports = CheckedReports & "REPORTTITLES"

            For Each dr As DataRow In dtAttachmentList.Rows
                If dr("Include").ToString = "True" Then
                    CheckedReports &= "," & AttFileValidation(dr("AttachmentList").ToString) & "|<>|" & dr("ReportTitle").ToString
                End If
            Next

            ' In this path CheckedAttachments carries the report string, and no UploadOrder
            ' section is added.
            CheckedAttachments = CheckedReports

            ' From here on, the field setup, folder creation and hand-off repeat the attachment
            ' path. A change to either copy needs the same change in the other to keep both submit
            ' paths consistent.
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
                strAdjusterEmailFlag = chkAdjusterEmail.Checked.ToString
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

            If ChkAttachment.Checked = True Then
                IncludeAttachment = True
            Else
                IncludeAttachment = False
            End If

            If chkIncludeHeader.Checked = True Then
                IncludeHeader = True
            Else
                IncludeHeader = False
            End If


            QueueMainDir = IO.Path.Combine(DirPath, GetStroreLocationNew(strStoreId))

            If Directory.Exists(QueueMainDir) = False Then
                Directory.CreateDirectory(QueueMainDir)
            End If

            ' Uses the same AcId-plus-timestamp naming as the attachment path.
            Dim newFolder As String = IO.Path.Combine(QueueMainDir, AcId & "_" & Format(Now(), "ddMMMyy_hhmmssms"))
            currentAttachmentDir = newFolder


            QueueSubDir = newFolder
            If Directory.Exists(QueueSubDir) = False Then
                Directory.CreateDirectory(QueueSubDir)
            End If


            strtempSubDir = newFolder

            If Directory.Exists(strtempSubDir) = False Then
                Directory.CreateDirectory(strtempSubDir)
            End If

            OptionSelected = cmbUploadMethods.Text

            If cmbEmailBodyOptions.SelectedIndex = 0 Then
                EmailBody = cmbEmailBodyOptions.Text
            ElseIf cmbEmailBodyOptions.SelectedIndex = 1 Then
                EmailBody = rdbBodyAsText.Text
            ElseIf cmbEmailBodyOptions.SelectedIndex = 2 Then
                EmailBody = rdbBodyAsPDF.Text
            ElseIf cmbEmailBodyOptions.SelectedIndex = 3 Then
                EmailBody = rdbBodyAsPDF.Text
            ElseIf cmbEmailBodyOptions.SelectedIndex = 4 Then
                EmailBody = cmbEmailBodyOptions.Text
            End If


            strAttachmentPath = QueueSubDir & "\Attachments"
            ToolStripStatusLabel1.Text = "Connecting to the FTP"
            SetDefaultFTPSettings()
            btnAddToQueue.Enabled = False
            btnViewQueue.Enabled = False
            btnSubmit.Enabled = False
            btnRefreshList.Enabled = False
            Me.Cursor = Cursors.Default

        Catch ex As Exception
            ' Any exception while building the lists or folders turns the status text red and logs
            ' the details. In that case the buttons are not disabled.
            ToolStripStatusLabel1.ForeColor = Color.Red
            ToolStripStatusLabel1.Text = ex.Message + " (Please email the log file by clicking on 'Email Log' button)"
            WriteLog(vbNewLine & Now() & vbNewLine & _
                ex.Message & vbNewLine & _
                ex.Source & vbNewLine & _
                ex.StackTrace, "")

        Finally
            ' Restores both warning switches on success, on error and on early exit alike.
            SecurityManager1.DisableOOMWarnings = False
            SecurityManager1.DisableCDOWarnings = False
        End Try
    End Sub
    ''' <summary>
    ''' Returns True unless the upload method's text is "Upload all attachments as their own
    ''' Reports". With that method, a missing Include or ReportTitle column returns False without a
    ''' message. An included row with an empty title shows a message naming only the first such
    ''' attachment, then returns False. An empty table returns True.
    ''' </summary>
    Private Function IsAllReportTitlesProvided() As Boolean
        IsAllReportTitlesProvided = True
        If cmbUploadMethods.Text = "Upload all attachments as their own Reports" Then
            For Each dr As DataRow In Me.dtAttachmentList.Rows
                If dr.Table.Columns.Contains("Include") = False Or dr.Table.Columns.Contains("ReportTitle") = False Then
                    IsAllReportTitlesProvided = False
                    Exit Function
                End If
                If dr("Include").ToString = "True" And dr("ReportTitle").ToString = "" Then
                    MessageBox.Show("Please provide ReportTitle for attachment-->" & dr("AttachmentList").ToString & ".")
                    IsAllReportTitlesProvided = False
                    Exit Function
                End If
            Next
        End If
    End Function

#End Region

#Region "Functions"

    ''' <summary>
    ''' Fetches the report types from the web service and binds them to cmbReportType. Each item
    ''' shows reportType and returns reportTypeID as its value, which btnSubmit_Click reads as
    ''' SelectedValue.
    ''' </summary>
    Private Sub GetReportTypeList()
        Try
            ToolStripStatusLabel1.ForeColor = Color.Black
            ToolStripStatusLabel1.Text = "Connecting to the server..."
            WriteLog("Connecting to the web service for GetReportTypeList..." & Now(), "")
            Application.DoEvents()
            Dim dt As New DataTable
            ' The client is kept in the form-level field web. It is pointed at the configured URL
            ' and proxy, and is disposed and cleared once the table has been bound.
            web = New Outlookservice.OutlookWebServices


            web.Url = GetConfigValueFromKey("WebServiceURL")
            web.Proxy = proxyObject

            ToolStripStatusLabel1.ForeColor = Color.Black
            ToolStripStatusLabel1.Text = "Fetching Report Type List"
            Application.DoEvents()

            ' Passes the stored company, user and account credentials. If the call fails, the
            ' combo keeps its previous data source and the error shows in red.
            dt = web.GetReportTypeList(CompanyID, Username, Password, AcId)
            cmbReportType.DataSource = dt
            cmbReportType.DisplayMember = "reportType"
            cmbReportType.ValueMember = "reportTypeID"

            web.Dispose()
            web = Nothing
            WriteLog("successfully received the Claim/File List from webservice..." & Now(), "")

            FileClaimList = ds
            ToolStripStatusLabel1.Text = ""
        Catch ex As Exception
            ToolStripStatusLabel1.ForeColor = Color.Red
            ToolStripStatusLabel1.Text = ex.Message + " (Please email the log file by clicking on 'Email Log' button)"
            WriteLog(vbNewLine & Now() & vbNewLine & _
                ex.Message & vbNewLine & _
                ex.Source & vbNewLine & _
                ex.StackTrace, "")
        End Try
    End Sub

#End Region

End Class
