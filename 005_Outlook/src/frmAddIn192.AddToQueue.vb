' Queues the selected mail item for later upload and lets the user look at its attachments. The
' add-to-queue handler copies the form's choices into shared Helper settings and builds
' comma-separated file lists in form fields. It then records the item in the user's Queue.xml
' under its store and entry IDs, runs SaveAttachments and closes the form. The queue file is keyed
' first by StoreId Value, then by EntryId IdValue, and an entry already present is replaced only
' when FromQueue is set. The grid handlers keep report rows' check boxes fixed, and a double-click
' saves and opens an attachment.
Imports WeOnlyDo.Client.FTP
Imports System.Data.SqlClient
Imports System.IO
Imports System.Xml
Imports System.Net.Mail

Partial Public Class frmAddIn192
    Inherits System.Windows.Forms.Form

#Region "Variable Declarations"
    ''FindforDirectoryPath
    '' Var for saving files to xml in Queue folder

#End Region

#Region "Event Procedure"
    ''' <summary>
    ''' The button's caption is either Save or Add To Queue, and both run the same steps below; the
    ''' caption changes only the wording of the first log line.
    ''' </summary>
    Private Sub btnAddToQueue_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddToQueue.Click
        Try
            ' Security warnings stay off for the whole click and are turned back on in Finally,
            ' which also runs on every Exit Sub inside this Try, so no early return leaves them
            ' off.
            Helper.SecurityManager1.DisableOOMWarnings = True
            Helper.SecurityManager1.DisableCDOWarnings = True
            Helper.WriteLog("Selection Option - " & OptionText & vbCrLf & "File No / Claim No - " & txtFile.Text, "")
            If btnAddToQueue.Text = "Save" Then
                Helper.WriteLog(Now() & vbCrLf & "Save Clicked " & vbCrLf & "Upload Methord - " & cmbUploadMethods.SelectedItem.ToString() & vbCrLf & "Upload Email Option - " & cmbEmailBodyOptions.SelectedItem.ToString(), "")
            Else
                Helper.WriteLog(Now() & "Add To Queue Clicked " & vbCrLf & "Upload Methord - " & cmbUploadMethods.SelectedItem.ToString() & vbCrLf & "Upload Email Option - " & cmbEmailBodyOptions.SelectedItem.ToString(), "")
            End If
            ' Report type 42 is the only one whose log line also records the enclosure title.
            If CInt(cmbReportType.SelectedValue) = 42 Then
                Helper.WriteLog("Report Type - " & cmbReportType.Text & vbCrLf & "Report Title - " & txtReportEnclosureTitle.Text & vbCrLf & " Report Date - " & dtpReportDate.ToString, "")
            Else
                Helper.WriteLog("Report Type - " & cmbReportType.Text & vbCrLf & " Report Date - " & dtpReportDate.ToString, "")
            End If
            If chkAdjusterEmail.Checked Then
                Helper.WriteLog("Email Adjuster - Checked", "")
            Else
                Helper.WriteLog("Email Adjuster - Unchecked", "")
            End If
            CorrectEmailAddress = GetCorrectSenderMail()
            ' A False result ends the click before any Helper setting is changed or anything is
            ' written to the queue, and the form stays open.
            If Not IsAllReportTitlesProvided() Then
                Exit Sub
            End If
            ' Index 3 takes the report branch further down; indices 0, 1 and 2 build an
            ' upload-order list here, while index 3 builds a report-title list instead.
            If cmbUploadMethods.SelectedIndex <> 3 Then '' Attachments 
                ' The folder name is AcId, an underscore, the day, abbreviated month and two-digit
                ' year, another underscore, then the 24-hour time to milliseconds, so two clicks
                ' in the same millisecond give the same name.
                strFolderName = Helper.AcId & "_" & Format(Now(), "ddMMMyy_HHmmssfff")
                Try
                    Helper.WriteLog("Entered in Add To Queue", "")
                    ' A True result from CheckForBundleableDisallowAttachment aborts the click
                    ' before the Helper settings are written; index 0 checks with argument 1, and
                    ' indices 1 and 2 check with argument 2.
                    If cmbUploadMethods.SelectedIndex = 0 Then
                        If CheckForBundleableDisallowAttachment(1) Then
                            Exit Sub
                        End If
                    ElseIf cmbUploadMethods.SelectedIndex = 1 OrElse cmbUploadMethods.SelectedIndex = 2 Then
                        If CheckForBundleableDisallowAttachment(2) Then
                            Exit Sub
                        End If
                    End If
                    ' FileClaim keeps its earlier value when the options box shows neither text.
                    If cmbOptions.Text = "File#" Then
                        Helper.FileClaim = 1
                    ElseIf cmbOptions.Text = "Claim#" Then
                        Helper.FileClaim = 2
                    End If
                    ' UploadOption is the method index plus one; for example, index 2 gives 3.
                    If cmbUploadMethods.SelectedIndex = 0 Then
                        Helper.UploadOption = 1 ''bundleable
                    ElseIf cmbUploadMethods.SelectedIndex = 1 Then
                        Helper.UploadOption = 2 ''Email header + Attachments
                    ElseIf cmbUploadMethods.SelectedIndex = 2 Then
                        Helper.UploadOption = 3 '' Attachment
                    ElseIf cmbUploadMethods.SelectedIndex = 3 Then
                        Helper.UploadOption = 4 '' Email
                    End If
                    If ChkAttachment.Checked Then
                        Helper.IncludeAttachment = True
                    Else
                        Helper.IncludeAttachment = False
                    End If
                    If chkIncludeHeader.Checked Then
                        Helper.IncludeHeader = True
                    Else
                        Helper.IncludeHeader = False
                    End If
                    If cmbUploadMethods.SelectedIndex = 0 Then
                        If CheckForBundleableDisallowAttachment(1) Then
                            Exit Sub
                        End If
                    ElseIf cmbUploadMethods.SelectedIndex = 1 OrElse cmbUploadMethods.SelectedIndex = 2 Then
                        If CheckForBundleableDisallowAttachment(2) Then
                            Exit Sub
                        End If
                    End If
                    ' UploadEmailBody is the body option index plus one for indices 0 to 4, and
                    ' any other index leaves the earlier value.
                    If cmbEmailBodyOptions.SelectedIndex = 0 Then
                        Helper.UploadEmailBody = 1
                    ElseIf cmbEmailBodyOptions.SelectedIndex = 1 Then
                        Helper.UploadEmailBody = 2
                    ElseIf cmbEmailBodyOptions.SelectedIndex = 2 Then
                        Helper.UploadEmailBody = 3
                    ElseIf cmbEmailBodyOptions.SelectedIndex = 3 Then
                        Helper.UploadEmailBody = 4
                    ElseIf cmbEmailBodyOptions.SelectedIndex = 4 Then
                        Helper.UploadEmailBody = 5
                    End If

                    ' Only included non-report rows whose PDF column reads "True" go into
                    ' CheckedAttachments; each name passes through AttFileValidation and gets a
                    ' leading comma, so a non-empty list starts with a comma.
                    CheckedAttachments = ""
                    UploadOrder = "UploadOrder"
                    For Each drow As DataRow In dtAttachmentList.Rows
                        ' When several included rows are marked as reports, the last one in table
                        ' order supplies SelectedReportFileName and its PDF flag.
                        If drow("Include").ToString() = "True" And drow("Report").ToString() = "Y" And cmbUploadMethods.SelectedIndex <> 3 Then
                            SelectedReportFileName = drow("AttachmentList").ToString()
                            SelectedReportFileChecked = drow("PDF").ToString()
                        End If
                        If drow("Include").ToString() = "True" And drow("Report").ToString() = "N" And drow("PDF").ToString() = "True" Then
                            CheckedAttachments = CheckedAttachments & "," & AttFileValidation(drow("AttachmentList").ToString())
                        End If
                    Next

                    ' The email body is listed first when the option text mentions attachment, and
                    ' its order number is one past the row count. For example, 3 rows give
                    ' strEmailBodyFormat & "_4", because + binds tighter than & in VB.
                    If cmbEmailBodyOptions.Text.ToUpper().Contains("ATTACHMENT") Then
                        UploadOrder = UploadOrder & "," & strEmailBodyFormat & "_" & dtAttachmentList.Rows.Count + 1
                    End If
                    ' Every included non-report row adds its validated name and SortOrder in table
                    ' order, whether or not its PDF box is set.
                    For Each drow As DataRow In dtAttachmentList.Rows
                        If drow("Include").ToString() = "True" Then
                            If drow("Report").ToString() = "N" Then
                                UploadOrder = UploadOrder & "," & AttFileValidation(drow("AttachmentList").ToString()) & "_" & drow("SortOrder").ToString()
                            End If
                        End If
                    Next

                    ' Both fields are reset to their first values before the lists are built, so
                    ' each click starts afresh; e.g. ",a.pdf" & "UploadOrder,a.pdf_1,b.doc_2" gives
                    ' ",a.pdfUploadOrder,a.pdf_1,b.doc_2".
                    CheckedAttachments = CheckedAttachments & UploadOrder
                    DirPath = Helper.GetPath()
                    ' There is one queue file per user, named after the user: a user name of abc
                    ' gives abcQueue.xml in the folder from Helper.GetPath.
                    path = DirPath & "\" & Helper.Username & "Queue.xml"
                    Helper.WriteLog("Adding mail in to the queue file..." & Now(), "")

                    ToolStripStatusLabel1.ForeColor = Color.Black
                    ToolStripStatusLabel1.Text = "Adding mail to Queue file."
                    ' An existing file is loaded and searched; when there is none, CreateFirstNode
                    ' is called with Doc instead.
                    If File.Exists(path) Then
                        Doc = New XmlDocument()
                        Doc.Load(path)
                        node = Doc.SelectSingleNode("/Root/StoreId[@Value='" & strStoreId & "']")
                        ' A store with no element yet gets a new StoreId child of Root, whose
                        ' Value is the trimmed store ID.
                        If node Is Nothing Then
                            node = Doc.SelectSingleNode("/Root")
                            node = node.AppendChild(Doc.CreateElement("StoreId"))
                            node.Attributes.Append(Doc.CreateAttribute("Value"))
                            node.Attributes("Value").Value = strStoreId.ToString().Trim()
                        End If
                        ' The entry lookup is scoped to this store, so the same entry ID under
                        ' another store counts as a new item.
                        Dim strEntryIdPath As String = "/Root/StoreId[@Value='" & strStoreId & "']/EntryId[@IdValue= '" & strEntryId & "']"
                        node = Doc.SelectSingleNode(strEntryIdPath)
                        ' A missing entry is appended, and an existing one is overwritten only
                        ' when FromQueue is set. Otherwise the click ends with a message and the
                        ' form closes without SaveAttachments being called.
                        If node Is Nothing Then
                            Call AppendNode(Doc)
                        ElseIf node IsNot Nothing AndAlso FromQueue Then
                            Call OverWriteNode(Doc)
                        Else
                            Helper.WriteLog("This message already exists in the queue.", "")
                            ToolStripStatusLabel1.ForeColor = Color.Black
                            ToolStripStatusLabel1.Text = "This message already exists in the queue."
                            MessageBox.Show("The selected email already exists in the Queue", "Message")
                            Me.Close()
                            Exit Sub
                        End If

                    Else
                        Call CreateFirstNode(Doc)
                    End If
                    Helper.WriteLog("Mail added to the queue file." & Now(), "")
                    Helper.WriteLog("Saving Attachments..." & Now(), "")
                    ' SaveAttachments runs only after the queue entry step has finished, so if it
                    ' throws, the catch below reports the error after the XML step has already
                    ' run.
                    Call SaveAttachments()
                    Helper.WriteLog("Attachments saved successfully..." & Now(), "")
                    ToolStripStatusLabel1.ForeColor = Color.Black
                    ToolStripStatusLabel1.Text = "Record added to queue successfully."

                    ' FromAddinForm decides whether the queue window opens after success, and
                    ' Helper.ViewQueue is set before that window is created.
                    If FromAddinForm Then
                        Helper.ViewQueue = True
                        Dim FrmQueue As New frmQueue192
                        FrmQueue.Show()
                    End If
                    Me.Close()

                Catch ex As Exception
                    ' Errors inside this branch leave the form open with a red status line and a
                    ' logged stack trace, and they return without the message box of the outer
                    ' catch.
                    ToolStripStatusLabel1.ForeColor = Color.Red
                    ToolStripStatusLabel1.Text = ex.Message & " (Please email the log file by clicking on 'Email Log' button)"
                    Helper.WriteLog(vbCrLf & Now() & vbCrLf & ex.Message & vbCrLf & ex.Source & vbCrLf & ex.StackTrace, "")
                    Exit Sub
                End Try
            Else '' Report

                ' In this branch the method index is 3, so UploadOption becomes 4, no
                ' CheckForBundleableDisallowAttachment check runs, and a report-title list is
                ' built instead of UploadOrder.
                strFolderName = Helper.AcId & "_" & Format(Now(), "ddMMMyy_HHmmssfff")
                Try
                    Helper.WriteLog("Entered in Add To Queue", "")
                    If cmbOptions.Text = "File#" Then
                        Helper.FileClaim = 1
                    ElseIf cmbOptions.Text = "Claim#" Then
                        Helper.FileClaim = 2
                    End If
                    If cmbUploadMethods.SelectedIndex = 0 Then
                        Helper.UploadOption = 1 ''bundleable
                    ElseIf cmbUploadMethods.SelectedIndex = 1 Then
                        Helper.UploadOption = 2 ''Email header + Attachments
                    ElseIf cmbUploadMethods.SelectedIndex = 2 Then
                        Helper.UploadOption = 3 '' Attachment
                    ElseIf cmbUploadMethods.SelectedIndex = 3 Then
                        Helper.UploadOption = 4 '' Email
                    End If
                    If ChkAttachment.Checked Then
                        Helper.IncludeAttachment = True
                    Else
                        Helper.IncludeAttachment = False
                    End If
                    If chkIncludeHeader.Checked Then
                        Helper.IncludeHeader = True
                    Else
                        Helper.IncludeHeader = False
                    End If

                    If cmbEmailBodyOptions.SelectedIndex = 0 Then
                        Helper.UploadEmailBody = 1
                    ElseIf cmbEmailBodyOptions.SelectedIndex = 1 Then
                        Helper.UploadEmailBody = 2
                    ElseIf cmbEmailBodyOptions.SelectedIndex = 2 Then
                        Helper.UploadEmailBody = 3
                    ElseIf cmbEmailBodyOptions.SelectedIndex = 3 Then
                        Helper.UploadEmailBody = 4
                    ElseIf cmbEmailBodyOptions.SelectedIndex = 4 Then
                        Helper.UploadEmailBody = 5
                    End If
                    ' CheckedReports has two parts around the REPORTTITLES marker: first the
                    ' PDF-flagged non-report names, then every included row as
                    ' name|<>|ReportTitle. For example, report a.pdf titled R1 and PDF-flagged
                    ' attachment b.pdf titled P1 give
                    ' ",b.pdfREPORTTITLES,a.pdf|<>|R1,b.pdf|<>|P1".
                    CheckedReports = ""
                    For Each drow As DataRow In dtAttachmentList.Rows
                        If drow("Include").ToString() = "True" And drow("Report").ToString() = "Y" And cmbUploadMethods.SelectedIndex <> 3 Then
                            SelectedReportFileName = drow("AttachmentList").ToString()
                            SelectedReportFileChecked = drow("PDF").ToString()
                        End If
                        If drow("Include").ToString() = "True" And drow("Report").ToString() = "N" And drow("PDF").ToString() = "True" Then
                            CheckedReports = CheckedReports & "," & AttFileValidation(drow("AttachmentList").ToString())
                        End If
                    Next
                    CheckedReports = CheckedReports & "REPORTTITLES"
                    For Each drow As DataRow In dtAttachmentList.Rows
                        If drow("Include").ToString() = "True" Then '' Add report tiltes for Reports
                            CheckedReports = CheckedReports & "," & AttFileValidation(drow("AttachmentList").ToString()) & "|<>|" & drow("ReportTitle").ToString()
                        End If
                    Next
                    ' CheckedAttachments carries the list onward, so the same field holds an
                    ' upload-order list in one branch and a report-title list in the other.
                    CheckedAttachments = CheckedReports

                    DirPath = Helper.GetPath()
                    path = DirPath & "\" & Helper.Username & "Queue.xml"
                    Helper.WriteLog("Adding mail in to the queue file..." & Now(), "")

                    ToolStripStatusLabel1.ForeColor = Color.Black
                    ToolStripStatusLabel1.Text = "Adding mail to Queue file."
                    ' The queue update follows the same store, entry and FromQueue rules as in the
                    ' other branch.
                    If File.Exists(path) Then
                        Doc = New XmlDocument()
                        Doc.Load(path)
                        node = Doc.SelectSingleNode("/Root/StoreId[@Value='" & strStoreId & "']")
                        If node Is Nothing Then
                            node = Doc.SelectSingleNode("/Root")
                            node = node.AppendChild(Doc.CreateElement("StoreId"))
                            node.Attributes.Append(Doc.CreateAttribute("Value"))
                            node.Attributes("Value").Value = strStoreId.ToString().Trim()
                        End If
                        Dim strEntryIdPath As String = "/Root/StoreId[@Value='" & strStoreId & "']/EntryId[@IdValue= '" & strEntryId & "']"
                        node = Doc.SelectSingleNode(strEntryIdPath)
                        If node Is Nothing Then
                            Call AppendNode(Doc)
                        ElseIf node IsNot Nothing AndAlso FromQueue Then
                            Call OverWriteNode(Doc)
                        Else
                            Helper.WriteLog("This message already exists in the queue.", "")
                            ToolStripStatusLabel1.ForeColor = Color.Black
                            ToolStripStatusLabel1.Text = "This message already exists in the queue."
                            MessageBox.Show("The selected email already exists in the Queue", "Message")
                            Me.Close()
                            Exit Sub
                        End If
                    Else
                        Call CreateFirstNode(Doc)
                    End If
                    Helper.WriteLog("Mail added to the queue file." & Now(), "")
                    Helper.WriteLog("Saving Reports..." & Now(), "")
                    Call SaveAttachments()
                    Helper.WriteLog("Reports saved successfully..." & Now(), "")
                    ToolStripStatusLabel1.ForeColor = Color.Black
                    ToolStripStatusLabel1.Text = "Record added to queue successfully."

                    If FromAddinForm Then
                        Helper.ViewQueue = True
                        Dim frmQueue As New frmQueue192
                        frmQueue.Show()
                    End If
                    Me.Close()

                Catch ex As Exception
                    ToolStripStatusLabel1.ForeColor = Color.Red
                    ToolStripStatusLabel1.Text = ex.Message & " (Please email the log file by clicking on 'Email Log' button)"
                    Helper.WriteLog(vbCrLf & Now() & vbCrLf & ex.Message & vbCrLf & ex.Source & vbCrLf & ex.StackTrace, "")
                    Exit Sub
                End Try
            End If

        Catch ex As Exception
            ' Errors outside the two branch Try blocks reach here and raise a message box while
            ' the form stays open. One example is a combo box with no selection, whose
            ' SelectedItem has no ToString to call in the log lines above.
            Helper.WriteLog(vbCrLf & Now() & vbCrLf & ex.Message & vbCrLf & ex.Source & vbCrLf & ex.StackTrace, "")
            MessageBox.Show(ex.Message)
        Finally
            Helper.SecurityManager1.DisableOOMWarnings = False
            Helper.SecurityManager1.DisableCDOWarnings = False
        End Try
    End Sub

    ''' <summary>
    ''' The Helper settings are refreshed from the form with the same mappings as in the
    ''' add-to-queue handler before the queue file is checked, so the queue window sees the current
    ''' choices.
    ''' </summary>
    Private Sub btnViewQueue_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnViewQueue.Click
        Try
            If cmbOptions.Text = "File#" Then
                Helper.FileClaim = 1
            ElseIf cmbOptions.Text = "Claim#" Then
                Helper.FileClaim = 2
            End If
            If cmbUploadMethods.SelectedIndex = 0 Then
                Helper.UploadOption = 1 ''bundleable
            ElseIf cmbUploadMethods.SelectedIndex = 1 Then
                Helper.UploadOption = 2 ''Email header + Attachments
            ElseIf cmbUploadMethods.SelectedIndex = 2 Then
                Helper.UploadOption = 3 '' Attachment
            ElseIf cmbUploadMethods.SelectedIndex = 3 Then
                Helper.UploadOption = 4 '' Email
            End If
            If cmbEmailBodyOptions.SelectedIndex = 0 Then
                Helper.UploadEmailBody = 1
            ElseIf cmbEmailBodyOptions.SelectedIndex = 1 Then
                Helper.UploadEmailBody = 2
            ElseIf cmbEmailBodyOptions.SelectedIndex = 2 Then
                Helper.UploadEmailBody = 3
            ElseIf cmbEmailBodyOptions.SelectedIndex = 3 Then
                Helper.UploadEmailBody = 4
            ElseIf cmbEmailBodyOptions.SelectedIndex = 4 Then
                Helper.UploadEmailBody = 5
            End If
            If ChkAttachment.Checked Then
                Helper.IncludeAttachment = True
            Else
                Helper.IncludeAttachment = False
            End If
            If chkIncludeHeader.Checked Then
                Helper.IncludeHeader = True
            Else
                Helper.IncludeHeader = False
            End If
            ' The queue window opens only when the user's Queue.xml exists and its Root element
            ' has at least one child; otherwise the reason goes to the status line and the log.
            If File.Exists(Helper.GetPath() & "\" & Helper.Username & "Queue.xml") Then
                path = Helper.GetPath() & "\" & Helper.Username & "Queue.xml"
                Dim objDoc As New XmlDocument()
                objDoc.Load(path)
                ' A file without a Root element leaves nodeRoot as Nothing, and the exception
                ' raised on the next line lands in the catch as a red status.
                Dim nodeRoot As XmlNode = objDoc.SelectSingleNode("/Root")
                If nodeRoot.HasChildNodes Then
                    Dim objFrm As New frmQueue192()
                    Helper.ViewQueue = True
                    ' The queue form receives a delegate to formClose, so it can call back into
                    ' this form.
                    objFrm.dlg = New ViewQueueFromAddinForm(AddressOf formClose)
                    objFrm.Show()
                Else
                    ToolStripStatusLabel1.ForeColor = Color.Black
                    ToolStripStatusLabel1.Text = "No message item is present in the queue file."
                    Helper.WriteLog("No message item is present in the queue file.", "")
                End If
            Else
                ToolStripStatusLabel1.ForeColor = Color.Black
                ToolStripStatusLabel1.Text = "The queue file does not exists."
                Helper.WriteLog("The queue file does not exists.", "")
            End If
        Catch ex As Exception
            ToolStripStatusLabel1.ForeColor = Color.Red
            ToolStripStatusLabel1.Text = ex.Message & " (Please email the log file by clicking on 'Email Log' button)"
            Helper.WriteLog(vbCrLf & Now() & vbCrLf & ex.Message & vbCrLf & ex.Source & vbCrLf & ex.StackTrace, "")
            Exit Sub
        End Try
    End Sub

    Private Sub dgAttachments_CurrentCellChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgAttachments.CurrentCellChanged

    End Sub

    Private Sub dgAttachments_MouseClick(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles dgAttachments.MouseClick
        ' The click counts only on a grid cell, found from e's position relative to the grid.
        ' Aborting the edit on column 0 stops the Include check of a report row from being changed.
        If dgAttachments.CurrentCell.ColumnNumber = 0 And (dgAttachments.HitTest(e.X, e.Y).Type = DataGrid.HitTestType.Cell) Then
            ' The grid's row index is used directly as a DataTable row index, which matches only
            ' while the grid shows the rows in table order.
            If dtAttachmentList.Rows.Count > 0 Then
                If dtAttachmentList.Rows(dgAttachments.CurrentRowIndex)("Report") = "Y" Then
                    dgAttachments.EndEdit(dgAttachments.TableStyles(0).GridColumnStyles(0), dgAttachments.CurrentRowIndex, True)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' After each mouse release, the activities group is enabled exactly when at least one row has
    ''' Include set, so unchecking the last row disables it.
    ''' </summary>
    Private Sub dgAttachments_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles dgAttachments.MouseUp
        gbActivitis.Enabled = False
        For Each drow As DataRow In dtAttachmentList.Rows
            If drow("Include") = True Then
                gbActivitis.Enabled = True
            End If
        Next
        ' For upload method 0, column 3 can be edited only on the first report row, and an edit of
        ' column 3 on any other row is discarded. With no report row, -1 comes back and nothing is
        ' blocked.
        If cmbUploadMethods.SelectedIndex = 0 Then
            Dim tempRow As Integer = findSelectedReportAttachment()
            If (tempRow <> -1) Then
                Dim cell As DataGridCell
                cell = dgAttachments.CurrentCell
                If cell.ColumnNumber = 3 Then
                    If dgAttachments.CurrentCell.RowNumber <> tempRow Then
                        dgAttachments.EndEdit(dgAttachments.TableStyles(0).GridColumnStyles(3), dgAttachments.CurrentRowIndex, True)
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns the table index of the first row whose Report column is "Y", or -1 when there is
    ''' none; for example, a report in the third row gives 2.
    ''' </summary>
    Private Function findSelectedReportAttachment() As Integer

        For Each drow As DataRow In dtAttachmentList.Rows
            If (drow("Report").ToString() = "Y") Then
                Return dtAttachmentList.Rows.IndexOf(drow)
            End If
        Next
        Return -1

    End Function

    Private Sub dgAttachments_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgAttachments.DoubleClick
        ' Double-click event args carry no position, so the cursor position is converted to grid
        ' coordinates to test that it is over a cell.
        If dgAttachments.CurrentCell.ColumnNumber = 0 And (dgAttachments.HitTest(dgAttachments.PointToClient(Control.MousePosition)).Type = DataGrid.HitTestType.Cell) Then
            If dtAttachmentList.Rows.Count > 0 AndAlso dtAttachmentList.Rows(dgAttachments.CurrentRowIndex)("Report") = "Y" Then
                dgAttachments.EndEdit(dgAttachments.TableStyles(0).GridColumnStyles(0), dgAttachments.CurrentRowIndex, True)
            End If
        End If
        ' Column 2 saves the attachment under its name and opens it with the program the
        ' desktop associates with that file type.
        If dgAttachments.CurrentCell.ColumnNumber = 2 And (dgAttachments.HitTest(dgAttachments.PointToClient(Control.MousePosition)).Type = DataGrid.HitTestType.Cell) Then
            If dtAttachmentList.Rows.Count > 0 Then
                Try
                    Dim strFullPath As String
                    ' DirPath is only read here, so it holds whatever was last assigned to it, and
                    ' the store's folder is created beneath it if missing.
                    QueueMainDir = DirPath & "\" & Helper.GetStroreLocationNew(strStoreId)
                    If Not Directory.Exists(QueueMainDir) Then
                        Directory.CreateDirectory(QueueMainDir)
                    End If
                    ' Each double-click makes a new time-stamped subfolder, so an earlier saved
                    ' copy is reused only if the stamp repeats.
                    Dim StrQueueSubDir1 As String = System.IO.Path.Combine(QueueMainDir, Helper.AcId & "_" & Format(Now(), "ddMMMyy_hhmmssms"))
                    QueueSubDir = StrQueueSubDir1
                    If Not Directory.Exists(QueueSubDir) Then
                        Directory.CreateDirectory(QueueSubDir)
                    End If
                    GetReportDocument(QueueSubDir)
                    If Not Directory.Exists(QueueSubDir & "\" & "Attachments\") Then
                        Directory.CreateDirectory(QueueSubDir & "\" & "Attachments\")
                    End If
                    ' Only the file-name part of the AttachmentList value is kept, so any folder
                    ' in it is dropped and the copy lands in Attachments.
                    strFullPath = QueueSubDir & "\" & "Attachments\" & IO.Path.GetFileName(dtAttachmentList.Rows(dgAttachments.CurrentRowIndex)("AttachmentList").ToString())
                    If Not File.Exists(strFullPath) Then
                        ' Mailindex is the row's position among the item's attachments, inline
                        ' images included.
                        If IsMailItem Then
                            Mailitem.Attachments.Item(dtAttachmentList.Rows(dgAttachments.CurrentRowIndex)("Mailindex")).SaveAsFile(strFullPath)
                        Else
                            ReportItem.Attachments.Item(dtAttachmentList.Rows(dgAttachments.CurrentRowIndex)("Mailindex")).SaveAsFile(strFullPath)
                        End If
                    End If
                    Helper.OpenFile(strFullPath)
                Catch ex As Exception
                    ' A failed save or open only sets the red status and writes the log, and any
                    ' folders created above remain.
                    ToolStripStatusLabel1.ForeColor = Color.Red
                    ToolStripStatusLabel1.Text = ex.Message & " (Please email the log file by clicking on 'Email Log' button)"
                    Helper.WriteLog(vbCrLf & Now() & vbCrLf & ex.Message & vbCrLf & ex.Source & vbCrLf & ex.StackTrace, "")
                    Exit Sub
                End Try
            End If

        End If
    End Sub

#End Region

End Class
