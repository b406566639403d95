' Handles the add-in form's queue buttons and its attachment grid. Add To Queue copies the form's
' choices into shared Helper settings and builds comma-joined attachment lists. It sets fields
' such as CheckedAttachments, strFolderName and path before calling AppendNode, OverWriteNode or
' CreateFirstNode to record the selected email under its store and entry ids in the user's XML
' queue file, then calls SaveAttachments and closes. View Queue sets the same Helper settings and
' opens the queue window only when that file has entries under Root. The grid handlers abandon
' certain cell edits and enable the activities group while any row is included.
Imports SampleCustomizedDataGrid
Imports System.IO
Imports System.Xml
Imports WeOnlyDo.Client.FTP

Partial Public Class frmAddIn
    Inherits System.Windows.Forms.Form

    ' Variable declaration..

    Private Sub btnAddToQueue_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddToQueue.Click
        ' The outer Try makes every exit, whether normal, by Exit Sub or by an exception, reach
        ' the Finally that turns both warning suppression flags back off; they stay set for the
        ' whole handler.
        Try
            Helper.SecurityManager1.DisableOOMWarnings = True
            Helper.SecurityManager1.DisableCDOWarnings = True
            Helper.WriteLog("Selection Option - " & OptionText & vbNewLine & "File No / Claim No - " & txtFile.Text, "")
            ' The button caption changes only the log wording, and both captions follow the same
            ' path below. With no upload method or body option selected, SelectedItem is Nothing
            ' and ToString throws, which the outer Catch shows in a message box.
            If btnAddToQueue.Text = "Save" Then
                Helper.WriteLog(Now() & vbNewLine & "Save Clicked " & vbNewLine & "Upload Methord - " & cmbUploadMethods.SelectedItem.ToString() & vbNewLine & "Upload Email Option - " & cmbEmailBodyOptions.SelectedItem.ToString(), "")
            Else
                Helper.WriteLog(Now() & vbNewLine & "Add To Queue Clicked " & vbNewLine & "Upload Methord - " & cmbUploadMethods.SelectedItem.ToString() & vbNewLine & "Upload Email Option - " & cmbEmailBodyOptions.SelectedItem.ToString(), "")
            End If

            ' Report type 42 also logs the report title. CInt throws if SelectedValue is not
            ' numeric, and that ends in the outer Catch.
            If CInt(cmbReportType.SelectedValue) = 42 Then
                Helper.WriteLog("Report Type - " & cmbReportType.Text() & vbNewLine & "Report Title - " & txtReportEnclosureTitle.Text() & vbNewLine & " Report Date - " & dtpReportDate.Value, "")
            Else
                Helper.WriteLog("Report Type - " & cmbReportType.Text() & vbNewLine & " Report Date - " & dtpReportDate.Value, "")
            End If

            If chkAdjusterEmail.Checked = True Then
                Helper.WriteLog("Email Adjuster - Checked", "")
            Else
                Helper.WriteLog("Email Adjuster - Unchecked", "")
            End If

            ' Set before the title check, so CorrectEmailAddress is updated even when the handler
            ' stops there.
            CorrectEmailAddress = GetCorrectSenderMail()

            ' Exit Sub here still runs the Finally, so the warning flags are restored.
            If IsAllReportTitlesProvided() = False Then Exit Sub

            ' Upload method index 3 takes the Else branch, which skips the attachment checks and
            ' builds a report-title list in place of an upload order.
            If cmbUploadMethods.SelectedIndex <> 3 Then
                ' In this format "HH" is the 24-hour hour and "fff" the milliseconds, every part
                ' padded. At 14:05:09.123 the time part is "140509123".
                strFolderName = Helper.AcId & "_" & Format(Now(), "ddMMMyy_HHmmssfff")
                ' Failures inside this block show only on the status bar and in the log, leaving
                ' the form open so the user can try again; the outer Catch covers errors raised
                ' before this point.
                Try
                    Helper.WriteLog("Entered in Add To Queue", "")

                    'Code added for doc upload attachment validation-------------
                    If cmbUploadMethods.SelectedIndex = 0 Then
                        ' A True result from CheckForBundleableDisallowAttachment stops the add.
                        ' It is passed 1 for the first upload method and 2 for the second and
                        ' third.
                        If CheckForBundleableDisallowAttachment(1) Then Exit Sub
                    ElseIf cmbUploadMethods.SelectedIndex = 1 OrElse cmbUploadMethods.SelectedIndex = 2 Then
                        If CheckForBundleableDisallowAttachment(2) Then Exit Sub
                    End If
                    '-------------END----------------------------

                    If cmbOptions.Text = "File#" Then
                        ' Helper.FileClaim keeps its earlier value when cmbOptions shows neither
                        ' text.
                        Helper.FileClaim = 1
                    ElseIf cmbOptions.Text = "Claim#" Then
                        Helper.FileClaim = 2
                    End If

                    If cmbUploadMethods.SelectedIndex = 0 Then
                        ' UploadOption is the selected index plus one, 1 to 4; with nothing
                        ' selected (index -1) it keeps its earlier value.
                        Helper.UploadOption = 1
                    ElseIf cmbUploadMethods.SelectedIndex = 1 Then
                        Helper.UploadOption = 2
                    ElseIf cmbUploadMethods.SelectedIndex = 2 Then
                        Helper.UploadOption = 3
                    ElseIf cmbUploadMethods.SelectedIndex = 3 Then
                        Helper.UploadOption = 4
                    End If

                    If ChkAttachment.Checked = True Then
                        Helper.IncludeAttachment = True
                    Else
                        Helper.IncludeAttachment = False
                    End If

                    If chkIncludeHeader.Checked = True Then
                        Helper.IncludeHeader = True
                    Else
                        Helper.IncludeHeader = False
                    End If

                    If cmbUploadMethods.SelectedIndex = 0 Then
                        If CheckForBundleableDisallowAttachment(1) Then Exit Sub
                    ElseIf cmbUploadMethods.SelectedIndex = 1 OrElse cmbUploadMethods.SelectedIndex = 2 Then
                        If CheckForBundleableDisallowAttachment(2) Then Exit Sub
                    End If

                    If cmbEmailBodyOptions.SelectedIndex = 0 Then
                        ' UploadEmailBody is likewise the selected index plus one, from 1 to 5.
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

                    CheckedAttachments = ""
                    UploadOrder = "UploadOrder"
                    ' One pass over the attachment table. Each included report row (Report = Y)
                    ' sets the selected report name and its PDF flag, so the last such row wins.
                    ' Each included non-report row with PDF = True adds a comma and its
                    ' AttFileValidation result to CheckedAttachments. Every test checks
                    ' Columns.Contains first, so a row without a column is passed over rather than
                    ' throwing.
                    For Each row As DataRow In dtAttachmentList.Rows
                        If row.Table.Columns.Contains("Include") AndAlso row("Include").ToString() = "True" Then
                            If row.Table.Columns.Contains("Report") AndAlso row("Report").ToString() = "Y" AndAlso cmbUploadMethods.SelectedIndex <> 3 Then
                                SelectedReportFileName = Convert.ToString(row.Item("AttachmentList"))
                                SelectedReportFileChecked = Convert.ToString(row.Item("PDF"))
                            End If
                        End If

                        If row.Table.Columns.Contains("Include") AndAlso row("Include").ToString() = "True" Then
                            If row.Table.Columns.Contains("Report") AndAlso row("Report").ToString() = "N" Then
                                If row.Table.Columns.Contains("PDF") = True Then
                                    If row("PDF").ToString() = "True" Then
                                        CheckedAttachments = CheckedAttachments & "," & AttFileValidation(Convert.ToString(row.Item("AttachmentList")))
                                    End If

                                End If
                            End If
                        End If
                    Next

                    ' When the body option text mentions attachment, the email body is listed with
                    ' number Rows.Count + 1. Because + binds tighter than &, the sum is computed
                    ' first: with 3 rows this adds a comma, strEmailBodyFormat and _4.
                    If cmbEmailBodyOptions.Text.ToUpper().Contains("ATTACHMENT") Then
                        UploadOrder = UploadOrder & "," & strEmailBodyFormat & "_" & dtAttachmentList.Rows.Count() + 1
                    End If

                    ' Each included non-report row then adds its validated name and its SortOrder,
                    ' e.g. ,x_2 for a row with SortOrder 2; report rows stay out of the upload
                    ' order.
                    For Each r As DataRow In dtAttachmentList.Rows
                        If r.Table.Columns.Contains("Include") AndAlso r("Include").ToString() = "True" Then
                            If r.Table.Columns.Contains("Report") AndAlso r("Report").ToString() = "N" Then
                                UploadOrder = UploadOrder & "," & AttFileValidation(Convert.ToString(r.Item("AttachmentList"))) & "_" & Convert.ToString(r.Item("SortOrder"))
                            End If
                        End If
                    Next

                    ' The PDF list runs straight into the upload order, e.g. ",x" &
                    ' "UploadOrder,body_4,x_1,y_2". Both strings are reset to their first values
                    ' before the lists are built, so each click starts afresh.
                    CheckedAttachments = CheckedAttachments & UploadOrder
                    ' Each user has one queue file, named from the user name plus Queue.xml, in
                    ' the folder returned by Helper.GetPath().
                    DirPath = Helper.GetPath()
                    path = DirPath & "\" & Helper.Username & "Queue.xml"
                    Helper.WriteLog("Adding mail in to the queue file..." & Now(), "")
                    ' The status bar is updated before the file work begins; on success it is
                    ' overwritten with the final message.
                    ToolStripStatusLabel1.ForeColor = Color.Black
                    ToolStripStatusLabel1.Text = "Adding mail to Queue file."

                    ' The queue is laid out as Root, then one StoreId element per store id, then
                    ' one EntryId element per email under it, matched on the Value and IdValue
                    ' attributes.
                    If File.Exists(path) Then
                        Doc = New XmlDocument()
                        Doc.Load(path)
                        node = Doc.SelectSingleNode("/Root/StoreId" & "[@Value='" & strStoreId & "']")
                        ' A missing store group is created under Root first, so the entry lookup
                        ' below has a parent to search and AppendNode has one to add to.
                        If node Is Nothing Then
                            node = Doc.SelectSingleNode("/Root")
                            node = node.AppendChild(Doc.CreateElement("StoreId"))
                            node.Attributes.Append(Doc.CreateAttribute("Value"))
                            node.Attributes("Value").Value = strStoreId.ToString().Trim
                        End If
                        ' Finds this email's EntryId inside its store group.
                        Dim XmlPath As String = "/Root/StoreId" & "[@Value='" & strStoreId & "']" & "/EntryId" & "[@IdValue= '" & strEntryId & "']"
                        node = Doc.SelectSingleNode(XmlPath)

                        If node Is Nothing Then ' If This Email is Not in the Queue then Append it to the Queue
                            Call AppendNode(Doc)
                        ElseIf node IsNot Nothing AndAlso FromQueue = True Then ' It will Overwrite the selected Email while Modify it from Queue
                            Call OverWriteNode(Doc)
                        Else
                            ' An email already queued, when the form was not opened from the
                            ' queue, is not added again: the user is told, and the form closes
                            ' without saving any attachments.
                            Helper.WriteLog("This message already exists in the queue.", "")
                            ToolStripStatusLabel1.ForeColor = Color.Black
                            ToolStripStatusLabel1.Text = "This message already exists in the queue."
                            MessageBox.Show("The selected email already exists in the Queue", "Message")
                            Me.Close()
                            Exit Sub
                        End If
                    Else
                        ' With no queue file yet, CreateFirstNode writes the first entry.
                        Call CreateFirstNode(Doc)
                    End If

                    Helper.WriteLog("Mail added to the queue file." & Now(), "")
                    Helper.WriteLog("Saving Attachments..." & Now(), "")
                    ' The queue entry is written before files are saved. SaveAttachments shows and
                    ' logs its own errors, so the form then still closes with the entry queued.
                    Call SaveAttachments()
                    Helper.WriteLog("Attachments saved successfully..." & Now(), "")
                    ToolStripStatusLabel1.ForeColor = Color.Black
                    ToolStripStatusLabel1.Text = "Record added to queue successfully."

                    ' When the form was opened as the add-in form, Helper.ViewQueue is set and the
                    ' queue window is shown after the add.
                    If FromAddinForm = True Then
                        Helper.ViewQueue = True
                        Dim queue As New frmQueue
                        queue.Show()
                    End If

                    ' The form closes only after a successful add; a failure lands in the Catch
                    ' below and leaves it open.
                    Me.Close()
                Catch ex As Exception
                    ' The message goes to the status bar in red, and the full exception with
                    ' source and stack goes to the log.
                    ToolStripStatusLabel1.ForeColor = Color.Red
                    ToolStripStatusLabel1.Text = ex.Message & " (Please email the log file by clicking on 'Email Log' button)"
                    Helper.WriteLog(vbNewLine & Now() & vbNewLine & ex.Message & vbNewLine & ex.Source & vbNewLine & ex.StackTrace, "")
                End Try
            Else
                ' Same folder name pattern as the other branch, so both kinds of entry are named
                ' alike.
                strFolderName = Helper.AcId & "_" & Format(Now(), "ddMMMyy_HHmmssfff")
                Try
                    Helper.WriteLog("Entered in Add To Queue", "")
                    If cmbOptions.Text = "File#" Then
                        Helper.FileClaim = 1
                    ElseIf cmbOptions.Text = "Claim#" Then
                        Helper.FileClaim = 2
                    End If

                    If cmbUploadMethods.SelectedIndex = 0 Then
                        Helper.UploadOption = 1
                    ElseIf cmbUploadMethods.SelectedIndex = 1 Then
                        Helper.UploadOption = 2
                    ElseIf cmbUploadMethods.SelectedIndex = 2 Then
                        Helper.UploadOption = 3
                    ElseIf cmbUploadMethods.SelectedIndex = 3 Then
                        Helper.UploadOption = 4
                    End If

                    If ChkAttachment.Checked = True Then
                        Helper.IncludeAttachment = True
                    Else
                        Helper.IncludeAttachment = False
                    End If

                    If chkIncludeHeader.Checked = True Then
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

                    ' CheckedReports starts with the PDF list of included non-report rows, built
                    ' exactly as CheckedAttachments is in the other branch.
                    CheckedReports = ""
                    For Each dr As DataRow In dtAttachmentList.Rows
                        If dr.Table.Columns.Contains("Include") AndAlso dr("Include").ToString() = "True" Then
                            If dr.Table.Columns.Contains("Report") AndAlso dr("Report").ToString() = "Y" AndAlso cmbUploadMethods.SelectedIndex <> 3 Then
                                SelectedReportFileName = Convert.ToString(dr.Item("AttachmentList"))
                                SelectedReportFileChecked = dr("PDF").ToString()
                            End If
                        End If

                        If dr.Table.Columns.Contains("Include") AndAlso dr("Include").ToString() = "True" Then
                            If dr.Table.Columns.Contains("Report") AndAlso dr("Report").ToString() = "N" Then
                                If dr.Table.Columns.Contains("PDF") = True Then
                                    If dr("PDF").ToString() = "True" Then
                                        CheckedReports = CheckedReports & "," & AttFileValidation(Convert.ToString(dr.Item("AttachmentList")))
                                    End If

                                End If
                            End If
                        End If
                    Next

                    ' After the REPORTTITLES marker, every included row, report or not, adds its
                    ' validated name, the separator |<>| and its ReportTitle. With one non-report
                    ' row validated to x with PDF checked and one report row validated to y, the
                    ' result is ,xREPORTTITLES,x|<>|TitleX,y|<>|TitleY.
                    CheckedReports = CheckedReports & "REPORTTITLES"
                    For Each r As DataRow In dtAttachmentList.Rows
                        If r.Table.Columns.Contains("Include") AndAlso r("Include").ToString() = "True" Then
                            CheckedReports = CheckedReports + "," + AttFileValidation(Convert.ToString(r.Item("AttachmentList"))) + "|<>|" + Convert.ToString(r.Item("ReportTitle"))
                        End If
                    Next

                    ' This branch passes the title list on through CheckedAttachments, the same
                    ' field the other branch fills with the upload order.
                    CheckedAttachments = CheckedReports

                    DirPath = Helper.GetPath()
                    path = DirPath & "\" & Helper.Username & "Queue.xml"
                    Helper.WriteLog("Adding mail in to the queue file..." & Now(), "")
                    ToolStripStatusLabel1.ForeColor = Color.Black
                    ToolStripStatusLabel1.Text = "Adding mail to Queue file."

                    ' Queue file handling matches the other branch step for step, including the
                    ' duplicate check that closes the form.
                    If File.Exists(path) Then
                        Doc = New XmlDocument()
                        Doc.Load(path)
                        node = Doc.SelectSingleNode("/Root/StoreId" & "[@Value='" & strStoreId & "']")
                        If node Is Nothing Then
                            node = Doc.SelectSingleNode("/Root")
                            node = node.AppendChild(Doc.CreateElement("StoreId"))
                            node.Attributes.Append(Doc.CreateAttribute("Value"))
                            node.Attributes("Value").Value = strStoreId.ToString().Trim
                        End If
                        Dim XmlPath As String = "/Root/StoreId" & "[@Value='" & strStoreId & "']" & "/EntryId" & "[@IdValue= '" & strEntryId & "']"
                        node = Doc.SelectSingleNode(XmlPath)

                        If node Is Nothing Then ' If This Email is Not in the Queue then Append it to the Queue
                            Call AppendNode(Doc)
                        ElseIf node IsNot Nothing AndAlso FromQueue = True Then ' It will Overwrite the selected Email while Modify it from Queue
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

                    If FromAddinForm = True Then
                        Helper.ViewQueue = True
                        Dim queue As New frmQueue
                        queue.Show()
                    End If
                    Me.Close()
                Catch ex As Exception
                    ToolStripStatusLabel1.ForeColor = Color.Red
                    ToolStripStatusLabel1.Text = ex.Message & " (Please email the log file by clicking on 'Email Log' button)"
                    Helper.WriteLog(vbNewLine & Now() & vbNewLine & ex.Message & vbNewLine & ex.Source & vbNewLine & ex.StackTrace, "")
                End Try
            End If
        Catch ex As Exception
            Helper.WriteLog(vbNewLine & Now() & vbNewLine & ex.Message & vbNewLine & ex.Source & vbNewLine & ex.StackTrace, "")
            MessageBox.Show((ex.Message))
        Finally
            Helper.SecurityManager1.DisableOOMWarnings = False
            Helper.SecurityManager1.DisableCDOWarnings = False
        End Try
    End Sub

    ''' <summary>
    ''' Copies the form's current choices into Helper exactly as Add To Queue does, so the queue
    ''' window sees the same settings. It then opens that window only when the queue file exists and
    ''' Root has child nodes; otherwise it says why on the status bar and in the log.
    ''' </summary>
    Private Sub btnViewQueue_Click(sender As System.Object, e As System.EventArgs) Handles btnViewQueue.Click
        Try
            If cmbOptions.Text = "File#" Then
                Helper.FileClaim = 1
            ElseIf cmbOptions.Text = "Claim#" Then
                Helper.FileClaim = 2
            End If

            If cmbUploadMethods.SelectedIndex = 0 Then
                Helper.UploadOption = 1
            ElseIf cmbUploadMethods.SelectedIndex = 1 Then
                Helper.UploadOption = 2
            ElseIf cmbUploadMethods.SelectedIndex = 2 Then
                Helper.UploadOption = 3
            ElseIf cmbUploadMethods.SelectedIndex = 3 Then
                Helper.UploadOption = 4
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

            If ChkAttachment.Checked = True Then
                Helper.IncludeAttachment = True
            Else
                Helper.IncludeAttachment = False
            End If

            If chkIncludeHeader.Checked = True Then
                Helper.IncludeHeader = True
            Else
                Helper.IncludeHeader = False
            End If

            If File.Exists(Helper.GetPath() & "\" & Helper.Username & "Queue.xml") Then
                path = Helper.GetPath() & "\" & Helper.Username & "Queue.xml"
                Dim queueDoc As New XmlDocument()
                queueDoc.Load(path)
                ' A file without a Root element gives Nothing here, so HasChildNodes throws and
                ' the Catch reports it on the status bar.
                Dim queNode As XmlNode = queueDoc.SelectSingleNode("/Root")
                Dim flag As Boolean = queNode.HasChildNodes

                If flag = True Then
                    Dim obj As New frmQueue
                    Helper.ViewQueue = True
                    ' dlg is set to a ViewQueueFromAddinForm delegate bound to formClose, giving
                    ' the queue window a way to call this form's formClose.
                    obj.dlg = New ViewQueueFromAddinForm(AddressOf formClose)
                    obj.Show()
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
            Helper.WriteLog(vbNewLine & Now() & vbNewLine & ex.Message & vbNewLine & ex.Source & vbNewLine & ex.StackTrace, "")
        End Try
    End Sub

    Private Sub dgAttachments_CurrentCellChanged(sender As Object, e As EventArgs) Handles dgAttachments.CurrentCellChanged

    End Sub

    ''' <summary>
    ''' Abandons an edit to the first column when the clicked row is the report row, so that row's
    ''' first-column value stays as it was.
    ''' </summary>
    Private Sub dgAttachments_MouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles dgAttachments.MouseClick

        ' The click counts only when it lands on a grid cell, found from e's position relative to
        ' the grid. And does not short-circuit, so both sides are always evaluated.
        If dgAttachments.CurrentCell.ColumnNumber = 0 And (dgAttachments.HitTest(e.X, e.Y).Type = DataGrid.HitTestType.Cell) Then
            ' The grid's current row index is used directly as the row index into
            ' dtAttachmentList; the count check avoids indexing an empty table.
            If dtAttachmentList.Rows.Count > 0 Then
                If dtAttachmentList.Rows(dgAttachments.CurrentRowIndex).Item("Report") = "Y" Then
                    ' EndEdit with True as its last argument abandons the pending change to column
                    ' 0 on that row.
                    dgAttachments.EndEdit(Me.dgAttachments.TableStyles(0).GridColumnStyles(0), Me.dgAttachments.CurrentRowIndex, True)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' The activities group is enabled only while at least one row has Include = True; an empty
    ''' table leaves it disabled.
    ''' </summary>
    Private Sub dgAttachments_MouseUp(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles dgAttachments.MouseUp
        gbActivitis.Enabled = False
        For Each row As DataRow In dtAttachmentList.Rows
            If row.Item("Include") = True Then
                gbActivitis.Enabled = True
            End If
        Next

        ' With the first upload method, an edit in column 3 on any row other than the report row
        ' is abandoned. With no report row (-1), nothing is blocked.
        If cmbUploadMethods.SelectedIndex = 0 Then
            Dim reportRow As Integer = findSelectedReportAttachment()
            If reportRow <> -1 Then
                Dim currentCell As DataGridCell = dgAttachments.CurrentCell
                If currentCell.ColumnNumber = 3 Then
                    If dgAttachments.CurrentCell.RowNumber <> reportRow Then
                        Call Me.dgAttachments.EndEdit(Me.dgAttachments.TableStyles(0).GridColumnStyles(3), Me.dgAttachments.CurrentRowIndex, True)
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns the table index of the first row whose Report is Y, or -1 when no row is, which
    ''' includes an empty table.
    ''' </summary>
    Private Function findSelectedReportAttachment() As Integer
        For Each row As DataRow In dtAttachmentList.Rows
            If row.Item("Report").ToString() = "Y" Then
                Return dtAttachmentList.Rows.IndexOf(row)
            End If
        Next
        Return -1
    End Function
End Class
