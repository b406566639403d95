' Builds and maintains the attachment grid on the add-in form. FillAttachmentList adds six columns
' to dtAttachmentList and a matching table style whose column styles are then reached by index (0
' Include, 1 Report, 2 Attachment, 3 PDF, 4 Report Title, 5 Upload Order), and finally calls
' ShowUploadOrder to pick the visible layout. BindAttachmentGrid has to run after the rows are
' added, and RadioColumnStyle_Click reads the table back through the grid's DataSource, so it
' depends on that binding. The click handler marks the clicked row "Y" in Report and keeps
' Include, PDF and the email-body controls in step, while ChkAttachment_CheckedChanged sets
' Include on all rows at once. SetControlPositionsforDPI separately shifts other form controls for
' 96, 120 and 144 DPI.
Imports SampleCustomizedDataGrid

Partial Public Class frmAddIn
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' This can run only once per table, because Columns.Add with a name that is already present
    ''' throws DuplicateNameException. AttachmentCount sets both the Attachment column width and the
    ''' choices 1 to AttachmentCount in the Upload Order combo.
    ''' </summary>
    Private Sub FillAttachmentList(ByVal AttachmentCount As Integer)
        Helper.WriteLog("Inside FillAttachmentList()......", "")
        dtAttachmentList.Columns.Add("Include", GetType(Boolean))
        dtAttachmentList.Columns.Add("Report", GetType(String))
        dtAttachmentList.Columns.Add("AttachmentList", GetType(String))
        dtAttachmentList.Columns.Add("PDF", GetType(Boolean))
        dtAttachmentList.Columns.Add("ReportTitle", GetType(String))
        dtAttachmentList.Columns.Add("SortOrder", GetType(Integer))

        Dim arrList As ArrayList
        Dim objSortOrderValues As SortOrderValues
        Dim ts1 As New DataGridTableStyle
        ' The DataGrid applies a table style only to a list whose mapping name matches, so this
        ' style takes effect only if the bound table is named "Table".
        ts1.MappingName = "Table"
        ts1.BackColor = Color.White
        ts1.HeaderForeColor = Color.Navy
        ts1.AllowSorting = False
        ts1.HeaderFont = New Font("Microsoft Sans Serif", 8, FontStyle.Regular, GraphicsUnit.Point)
        ts1.HeaderForeColor = Color.Black
        ts1.GridLineStyle = DataGridLineStyle.Solid
        ts1.RowHeadersVisible = False
        Using gDpi As Graphics = Me.CreateGraphics()
            ' DpiX is compared as text, so only exactly 192 DPI gets the 6-point header font;
            ' every other setting, 144 included, keeps 8 points.
            If (gDpi.DpiX.ToString = "192") Then
                ts1.HeaderFont = New Font("Microsoft Sans Serif", 6, FontStyle.Regular, GraphicsUnit.Point)
            Else
                ts1.HeaderFont = New Font("Microsoft Sans Serif", 8, FontStyle.Regular, GraphicsUnit.Point)
            End If
        End Using

        '//Add a boolean column style.
        Dim boolCol As DataGridBoolColumn = New DataGridBoolColumn()
        boolCol.HeaderText = "Include"
        boolCol.MappingName = "Include"
        boolCol.Alignment = HorizontalAlignment.Center
        boolCol.ReadOnly = False
        boolCol.Width = 80
        boolCol.AllowNull = False
        ts1.GridColumnStyles.Add(boolCol)

        Dim col1Style As RadioButtonColumnStyle = New RadioButtonColumnStyle
        col1Style.HeaderText = "Report"
        col1Style.MappingName = "Report"
        col1Style.Alignment = HorizontalAlignment.Center
        col1Style.ReadOnly = False
        col1Style.Width = 95
        AddHandler col1Style.Click, New RadioButtonColumnStyle.RadioButtonColumnClickHandler(AddressOf RadioColumnStyle_Click)
        ts1.GridColumnStyles.Add(col1Style)

        Dim col2Style As FlatLabelColumnStyle = New FlatLabelColumnStyle
        col2Style.HeaderText = "Attachment"
        col2Style.MappingName = "AttachmentList"
        col2Style.Alignment = HorizontalAlignment.Left
        col2Style.ReadOnly = True
        ' More than five attachments give the Attachment column 17 pixels less (405 instead of
        ' 422); every layout in ShowUploadOrder keeps the same 17-pixel difference.
        If AttachmentCount > 5 Then
            col2Style.Width = 405
        Else
            col2Style.Width = 422
        End If
        ts1.GridColumnStyles.Add(col2Style)

        '//Add a boolean column style.
        boolCol = New DataGridBoolColumn()
        boolCol.HeaderText = "PDF"
        boolCol.MappingName = "PDF"
        boolCol.Alignment = HorizontalAlignment.Center
        boolCol.ReadOnly = False
        boolCol.Width = 85
        boolCol.AllowNull = False
        ts1.GridColumnStyles.Add(boolCol)

        Dim txtCol As New DataGridTextBoxColumn
        txtCol.HeaderText = "Report Title"
        txtCol.MappingName = "ReportTitle"
        txtCol.Alignment = HorizontalAlignment.Left
        txtCol.ReadOnly = False
        ts1.GridColumnStyles.Add(txtCol)

        arrList = New ArrayList()
        For i As Integer = 1 To AttachmentCount
            ' Each entry pairs an ID with its text, so for AttachmentCount = 3 the combo offers 1,
            ' 2 and 3 and writes the chosen ID into SortOrder.
            objSortOrderValues = New SortOrderValues(i, i.ToString)
            arrList.Add(objSortOrderValues)
        Next
        Dim col4Style As New DataGridComboBoxColumn
        col4Style.HeaderText = "Upload Order"
        col4Style.MappingName = "SortOrder"
        col4Style.Alignment = HorizontalAlignment.Center
        col4Style.ReadOnly = False
        col4Style.Width = 86
        col4Style.comboBox.Parent = Me
        ' With zero attachments the combo gets no data source, but the column is still added, so
        ' index 5 stays valid for the width code below.
        If arrList.Count > 0 Then
            col4Style.comboBox.DataSource = arrList
            col4Style.comboBox.ValueMember = "ID"
            col4Style.comboBox.DisplayMember = "Value"
        End If
        ts1.GridColumnStyles.Add(col4Style)

        Dim view1 As DataView = dtAttachmentList.DefaultView
        ' With AllowNew off on the default view, the grid offers no blank row for new entries, so
        ' rows come only from code.
        view1.AllowNew = False
        ' The grid is bound by BindAttachmentGrid once the rows are in.
        dgAttachments.TableStyles.Clear()
        dgAttachments.TableStyles.Add(ts1)

        ' ShowUploadOrder, called at the end, sets the widths of columns 0 to 5 and their headers
        ' again in each of its branches, so the layout shown comes from there; column 4's ReadOnly
        ' is set only here.
        If Helper.UploadOption <> 0 Then
            dgAttachments.TableStyles(0).GridColumnStyles(5).ReadOnly = True
            dgAttachments.TableStyles(0).GridColumnStyles(5).Width = 0
            dgAttachments.TableStyles(0).GridColumnStyles(5).HeaderText = ""
            dgAttachments.TableStyles(0).GridColumnStyles(0).Width = 101
            dgAttachments.TableStyles(0).GridColumnStyles(1).Width = 116
            ' This uses the table's current row count rather than AttachmentCount, so it counts
            ' only the rows already added when this runs.
            If dtAttachmentList.Rows.Count > 5 Then
                dgAttachments.TableStyles(0).GridColumnStyles(2).Width = 428
            Else
                dgAttachments.TableStyles(0).GridColumnStyles(2).Width = 445
            End If
            dgAttachments.TableStyles(0).GridColumnStyles(3).Width = 106
        End If
        dgAttachments.TableStyles(0).GridColumnStyles(4).Width = 0
        dgAttachments.TableStyles(0).GridColumnStyles(4).ReadOnly = False
        dgAttachments.TableStyles(0).GridColumnStyles(4).HeaderText = ""

        ShowUploadOrder()
        Helper.WriteLog("FillAttachmentList() completed!", "")
    End Sub

    ''' <summary>
    ''' Binds the grid once the load has put its rows in. Mono's DataGrid locks its current cell when
    ''' the first row is added to a bound empty table, and its check box column writes an unedited
    ''' False into the first row on the next commit unless that edit is dropped.
    ''' </summary>
    Private Sub BindAttachmentGrid()
        dgAttachments.DataSource = dtAttachmentList
        ' An empty table has no row 0, so the pending edit is handled only when a row exists; the
        ' final True aborts that edit instead of committing it.
        If dtAttachmentList.Rows.Count > 0 Then
            dgAttachments.EndEdit(dgAttachments.TableStyles(0).GridColumnStyles(0), 0, True)
        End If
    End Sub

    ''' <summary>
    ''' Picks one of two layouts, and each sums to 751 pixels with more than five rows and 768
    ''' otherwise. Upload method 3 hides Report and Upload Order and shows Report Title
    ''' (101+0+428+106+116+0 = 751). Any other selection shows Report and Upload Order and hides
    ''' Report Title (80+95+405+85+0+86 = 751). Hiding means width 0 with an empty header. The six
    ''' column styles from FillAttachmentList must already exist.
    ''' </summary>
    Private Sub ShowUploadOrder()
        ' Index 3 is tested first, so it decides the layout whatever Helper.UploadOption holds.
        If cmbUploadMethods.SelectedIndex = 3 Then
            dgAttachments.TableStyles(0).GridColumnStyles(5).ReadOnly = True
            dgAttachments.TableStyles(0).GridColumnStyles(5).Width = 0
            dgAttachments.TableStyles(0).GridColumnStyles(5).HeaderText = ""
            dgAttachments.TableStyles(0).GridColumnStyles(4).Width = 116
            dgAttachments.TableStyles(0).GridColumnStyles(4).HeaderText = "Report Title"
            dgAttachments.TableStyles(0).GridColumnStyles(0).Width = 101
            dgAttachments.TableStyles(0).GridColumnStyles(1).Width = 0
            dgAttachments.TableStyles(0).GridColumnStyles(1).HeaderText = ""
            If dtAttachmentList.Rows.Count > 5 Then
                dgAttachments.TableStyles(0).GridColumnStyles(2).Width = 428
            Else
                dgAttachments.TableStyles(0).GridColumnStyles(2).Width = 445
            End If
            dgAttachments.TableStyles(0).GridColumnStyles(3).Width = 106
        ElseIf Helper.UploadOption <> 0 Then
            If cmbUploadMethods.SelectedIndex <> 3 Then
                dgAttachments.TableStyles(0).GridColumnStyles(5).ReadOnly = False
                dgAttachments.TableStyles(0).GridColumnStyles(5).Width = 86
                dgAttachments.TableStyles(0).GridColumnStyles(5).HeaderText = "Upload Order"
                dgAttachments.TableStyles(0).GridColumnStyles(4).Width = 0
                dgAttachments.TableStyles(0).GridColumnStyles(4).HeaderText = ""
                dgAttachments.TableStyles(0).GridColumnStyles(0).Width = 80
                dgAttachments.TableStyles(0).GridColumnStyles(1).Width = 95
                dgAttachments.TableStyles(0).GridColumnStyles(1).HeaderText = "Report"
                If dtAttachmentList.Rows.Count > 5 Then
                    dgAttachments.TableStyles(0).GridColumnStyles(2).Width = 405
                Else
                    dgAttachments.TableStyles(0).GridColumnStyles(2).Width = 422
                End If
                dgAttachments.TableStyles(0).GridColumnStyles(3).Width = 85
            Else
                dgAttachments.TableStyles(0).GridColumnStyles(5).ReadOnly = True
                dgAttachments.TableStyles(0).GridColumnStyles(5).Width = 0
                dgAttachments.TableStyles(0).GridColumnStyles(5).HeaderText = ""
                dgAttachments.TableStyles(0).GridColumnStyles(4).Width = 0
                dgAttachments.TableStyles(0).GridColumnStyles(4).HeaderText = ""
                dgAttachments.TableStyles(0).GridColumnStyles(0).Width = 101
                dgAttachments.TableStyles(0).GridColumnStyles(1).Width = 116
                dgAttachments.TableStyles(0).GridColumnStyles(1).HeaderText = "Report"
                If dtAttachmentList.Rows.Count > 5 Then
                    dgAttachments.TableStyles(0).GridColumnStyles(2).Width = 428
                Else
                    dgAttachments.TableStyles(0).GridColumnStyles(2).Width = 445
                End If
                dgAttachments.TableStyles(0).GridColumnStyles(3).Width = 106
            End If

        Else
            ' This is the same layout as the UploadOption branch above: the upload order is
            ' visible and editable, and the title column is hidden.
            dgAttachments.TableStyles(0).GridColumnStyles(5).ReadOnly = False
            dgAttachments.TableStyles(0).GridColumnStyles(5).Width = 86
            dgAttachments.TableStyles(0).GridColumnStyles(5).HeaderText = "Upload Order"
            dgAttachments.TableStyles(0).GridColumnStyles(4).Width = 0
            dgAttachments.TableStyles(0).GridColumnStyles(4).HeaderText = ""
            dgAttachments.TableStyles(0).GridColumnStyles(0).Width = 80
            dgAttachments.TableStyles(0).GridColumnStyles(1).Width = 95
            dgAttachments.TableStyles(0).GridColumnStyles(1).HeaderText = "Report"
            If dtAttachmentList.Rows.Count > 5 Then
                dgAttachments.TableStyles(0).GridColumnStyles(2).Width = 405
            Else
                dgAttachments.TableStyles(0).GridColumnStyles(2).Width = 422
            End If
            dgAttachments.TableStyles(0).GridColumnStyles(3).Width = 85
        End If
    End Sub


    ''' <summary>
    ''' Only 96, 120 and 144 DPI are handled, so any other DPI, 192 included, keeps the designer
    ''' positions. txtReportEnclosureTitle grows by a relative 17 pixels, so each further call
    ''' widens it again.
    ''' </summary>
    Private Sub SetControlPositionsforDPI()
        Dim dpiV As Integer
        Using gDpi As Graphics = CreateGraphics()
            dpiV = CInt(gDpi.DpiX)
        End Using
        Select Case dpiV
            Case 96
                rdbClaim.Left = 78
                lblMessage.Left = 189
                btnRefreshList.Left = 561
                btnRefreshList.Top = 35
                lblInsuredName.Left = 116
                cmbReportType.Left = 116
                ' The width is chosen so the combo's right edge meets txtFile's right edge; for
                ' example, with txtFile at left 100 and width 500, the combo at 116 gets width 500
                ' - 16 = 484 and ends at 600.
                cmbReportType.Size = New Size(txtFile.Width - (cmbReportType.Left - txtFile.Left), 21)
                lblREportEnclosureTitle.Left = 11
                lblREportEnclosureTitle.Text = "Report/Enclosure Title (defaults to email subject)"
                txtReportEnclosureTitle.Width = txtReportEnclosureTitle.Width + 17
                dtpReportDate.Left = 581
                rdbUploadAsAttachment.Left = 326
                rdbZipAttachment.Left = 662
                chkIncludeEmailBodyAsAttachment.Left = 310
                chkIncludeHeader.Left = 633
                rdbBodyAsPDF.Left = 607
                ' lblReportDate must be placed first, because dtpReportDate's left edge is
                ' computed from the label's new left and width plus a 40-pixel gap; this replaces
                ' the fixed left set above.
                lblReportDate.Left = BtnGetEnsuredName.Left
                dtpReportDate.Size = New Size(89, 20)
                dtpReportDate.Left = lblReportDate.Left + lblReportDate.Width + 40
                ' The adjuster check box moves onto the title label's row and into the date
                ' label's column.
                chkAdjusterEmail.Top = lblREportEnclosureTitle.Top
                chkAdjusterEmail.Left = lblReportDate.Left

            Case 120
                rdbFile.Left = 7
                rdbClaim.Left = 74
                lblMessage.Left = 168
                btnRefreshList.Left = 567
                btnRefreshList.Top = 36
                lblInsuredName.Left = 135
                cmbReportType.Left = 135
                cmbReportType.Size = New Size(txtFile.Width - (cmbReportType.Left - txtFile.Left), 24)
                lblREportEnclosureTitle.Text = "Report/Enclosure Title (defaults to email subject)"
                lblREportEnclosureTitle.Left = 6

                txtReportEnclosureTitle.Width = txtReportEnclosureTitle.Width + 17
                dtpReportDate.Left = 599
                rdbUploadAsAttachment.Left = 317
                rdbZipAttachment.Left = 643
                chkIncludeEmailBodyAsAttachment.Left = 293
                chkIncludeHeader.Left = 615
                rdbBodyAsPDF.Left = 585
                lblReportDate.Left = BtnGetEnsuredName.Left
                dtpReportDate.Size = New Size(89, 29)
                dtpReportDate.Left = lblReportDate.Left + lblReportDate.Width + 40
                chkAdjusterEmail.Top = lblREportEnclosureTitle.Top
                chkAdjusterEmail.Left = lblReportDate.Left


            ' At 144 DPI most left positions stay as designed; only the controls listed here move,
            ' and cmbReportType keeps height 21.
            Case 144
                btnRefreshList.Left = 527
                txtReportEnclosureTitle.Width = txtReportEnclosureTitle.Width + 17

                chkAdjusterEmail.Top = lblREportEnclosureTitle.Top
                lblReportDate.Left = BtnGetEnsuredName.Left
                dtpReportDate.Left = lblReportDate.Left + lblReportDate.Width + 40

                rdbUploadAsAttachment.Left = 287
                rdbZipAttachment.Left = 613
                chkIncludeEmailBodyAsAttachment.Left = 263
                chkIncludeHeader.Left = 575
                rdbBodyAsPDF.Left = 535
                cmbReportType.Size = New Size(txtFile.Width - (cmbReportType.Left - txtFile.Left), 21)
                chkAdjusterEmail.Left = lblReportDate.Left
        End Select
    End Sub

    ''' <summary>
    ''' Only every other call does any work. A processed call sets flagClickCalled and the next call
    ''' just clears it, so two Click events in a row produce one change. CurrentRowIndex is updated
    ''' on every call, PrevRowIndex only on processed ones.
    ''' </summary>
    Private Sub RadioColumnStyle_Click(ByVal e As RadioButtonColumnEventArgs)
        CurrentRowIndex = e.Row
        If flagClickCalled = False Then

            ' The grid must already be bound to a DataTable; with no data source, dsTmp is Nothing
            ' and Rows.Count throws.
            Dim dsTmp As DataTable = CType(dgAttachments.DataSource, DataTable)
            'Set the boolean value of the clicked radio button to true and the rest to false
            If (e.Row > -1) And (e.Row < dsTmp.Rows.Count) Then
                ' strType is read before the rows are cleared, so it holds the clicked row's state
                ' from before this click.
                Dim strType As String = dsTmp.Rows(e.Row).Item("Report").ToString()
                Dim dtrTmp As DataRow

                ' When email body option 3 or above is selected and the same row is clicked again,
                ' the other rows keep their Report values and the clicked row cannot be turned off
                ' below.
                If Not (cmbEmailBodyOptions.SelectedIndex >= 3 And e.Row = PrevRowIndex) Then
                    For Each dtrTmp In dsTmp.Rows
                        dtrTmp.Item("Report") = "N"
                    Next
                End If

                ' For example, with rows 0 to 2 and row 1 holding "Y", a click on row 2 first sets
                ' all three to "N", then finds strType "N" and makes row 2 the report with Include
                ' on and email body option 0.
                If strType = "N" Then
                    dsTmp.Rows(e.Row).Item("Report") = "Y"
                    dsTmp.Rows(e.Row).Item("Include") = 1
                    chkIncludeEmailBodyAsReport.Checked = False
                    chkIncludeEmailBodyAsAttachment.Enabled = True
                    ' AcceptChanges commits the Report and Include edits here; the PDF values set
                    ' next stay pending as row changes.
                    dsTmp.AcceptChanges()

                    ' With upload method 0, PDF follows the selected report and is true only on
                    ' the clicked row; the Boolean column converts the strings "True" and "False".
                    If cmbUploadMethods.SelectedIndex = 0 Then
                        Dim dtrTmp2 As DataRow
                        For Each dtrTmp2 In dsTmp.Rows
                            If dsTmp.Rows.IndexOf(dtrTmp2) = e.Row Then
                                dtrTmp2.Item("PDF") = "True"
                            Else
                                dtrTmp2.Item("PDF") = "False"
                            End If
                        Next
                    End If

                    cmbEmailBodyOptions.SelectedIndex = 0
                ElseIf Not (cmbEmailBodyOptions.SelectedIndex >= 3 And e.Row = PrevRowIndex) Then
                    dsTmp.Rows(e.Row).Item("Report") = "N"
                    dsTmp.Rows(e.Row).Item("Include") = 0
                    chkIncludeEmailBodyAsReport.Checked = True
                    chkIncludeEmailBodyAsAttachment.Enabled = False
                    cmbEmailBodyOptions.SelectedIndex = 1
                End If
                dgAttachments.Refresh()

            End If
            flagClickCalled = True
            PrevRowIndex = e.Row
        Else
            flagClickCalled = False
        End If

    End Sub

    ''' <summary>
    ''' The free-text title is offered only for the report type whose displayed text is exactly
    ''' "Miscellaneous".
    ''' </summary>
    Private Sub cmbReportType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbReportType.SelectedIndexChanged
        If cmbReportType.Text = "Miscellaneous" Then
            lblREportEnclosureTitle.Visible = True
            txtReportEnclosureTitle.Visible = True
        Else
            lblREportEnclosureTitle.Visible = False
            txtReportEnclosureTitle.Visible = False
        End If

    End Sub

    ''' <summary>
    ''' Applies the check box to every row's Include, writing 1 or 0 into the Boolean column, and
    ''' enables gbActivitis only while it is checked. With an empty table only the group changes.
    ''' Errors go to the status line in red and to the log with their source and stack trace.
    ''' </summary>
    Private Sub ChkAttachment_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChkAttachment.CheckedChanged
        Try
            Dim intIndex As Integer
            If ChkAttachment.Checked = False Then
                For intIndex = 0 To dtAttachmentList.Rows.Count - 1
                    dtAttachmentList.Rows(intIndex).Item("Include") = 0
                Next
                gbActivitis.Enabled = False
            ElseIf ChkAttachment.Checked = True Then
                For intIndex = 0 To dtAttachmentList.Rows.Count - 1
                    dtAttachmentList.Rows(intIndex).Item("Include") = 1
                Next
                gbActivitis.Enabled = True
            End If
        Catch ex As Exception
            CallUpdateStatus(ex.Message, Color.Red)
            Helper.WriteLog(vbCrLf & CStr(Now) & vbCrLf & ex.Message & vbCrLf & ex.Source & vbCrLf & ex.StackTrace, "")
        End Try


    End Sub
End Class
