' Builds and drives the attachment grid on the add-in form. FillAttachmentList adds six columns to
' dtAttachmentList and a matching DataGrid table style, then calls ShowUploadOrder to set column
' widths and headers from the upload method and Helper.UploadOption. BindAttachmentGrid binds the
' table once rows exist. RadioColumnStyle_Click keeps one row marked as the report and updates
' Include, PDF and the email body controls to match, while the attachment check box sets Include
' on every row. Column styles are addressed by their index, so any code using those indexes
' depends on the order in which FillAttachmentList adds the styles.
Imports System.Windows.Forms.Form
Imports System.Windows.Forms
Imports System.Data.OleDb
Imports System
Imports System.Configuration
Imports SampleCustomizedDataGrid
Imports Microsoft.Win32
Imports System.Collections

Partial Public Class frmAddIn192
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Adds its columns without checking for existing ones, so dtAttachmentList must not have them
    ''' yet; a second call would fail on duplicate column names. AttachmentCount sizes the Upload
    ''' Order choices and picks the starting width of the Attachment column.
    ''' </summary>
    Private Sub FillAttachmentList(ByVal AttachmentCount As Integer)
        Helper.WriteLog("Inside FillAttachmentList()......", "")

        dtAttachmentList.Columns.Add("Include", GetType(System.Boolean))  'For CHECKBOX Column
        dtAttachmentList.Columns.Add("Report", GetType(System.String))
        dtAttachmentList.Columns.Add("AttachmentList", GetType(System.String))
        dtAttachmentList.Columns.Add("PDF", GetType(System.Boolean))  'For PDF CHECKBOX Column
        dtAttachmentList.Columns.Add("ReportTitle", GetType(System.String))

        dtAttachmentList.Columns.Add("SortOrder", GetType(System.Int32)) 'For Upload Order

        Dim boolColumnStyle As DataGridBoolColumn
        Dim tableStyle As New DataGridTableStyle
        ' The DataGrid applies a table style only when its MappingName matches the bound list's
        ' name, so these styles take effect only if the table is named "Table".
        tableStyle.MappingName = "Table"
        tableStyle.BackColor = Color.White
        tableStyle.HeaderForeColor = Color.Navy
        tableStyle.AllowSorting = False
        tableStyle.HeaderFont = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point)
        ' Set after the Navy value above, so black is the header colour that applies.
        tableStyle.HeaderForeColor = System.Drawing.Color.Black
        tableStyle.GridLineStyle = DataGridLineStyle.Solid
        tableStyle.RowHeadersVisible = False

        ' Only the horizontal DPI is checked: exactly 192 gives a 6 pt header font, and any other
        ' value gives 8 pt. Either way this replaces the font set above.
        Dim dpiGraphics As System.Drawing.Graphics = Me.CreateGraphics()
        Dim dpiX As Single = dpiGraphics.DpiX
        dpiGraphics.Dispose()
        If dpiX.ToString() = "192" Then
            tableStyle.HeaderFont = New System.Drawing.Font("Microsoft Sans Serif", 6.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point)

        Else
            tableStyle.HeaderFont = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point)
        End If

        ' Styles are added in this order, which fixes the indexes used elsewhere: 0 Include, 1
        ' Report, 2 Attachment, 3 PDF, 4 Report Title, 5 Upload Order.
        boolColumnStyle = New DataGridBoolColumn
        boolColumnStyle.HeaderText = "Include"
        boolColumnStyle.MappingName = "Include"
        boolColumnStyle.Alignment = HorizontalAlignment.Center
        boolColumnStyle.ReadOnly = False
        boolColumnStyle.Width = 80
        boolColumnStyle.AllowNull = False
        tableStyle.GridColumnStyles.Add(boolColumnStyle)

        Dim RadioColumnStyle As New RadioButtonColumnStyle

        RadioColumnStyle.HeaderText = "Report"
        RadioColumnStyle.MappingName = "Report"
        RadioColumnStyle.Alignment = HorizontalAlignment.Center
        RadioColumnStyle.ReadOnly = False
        RadioColumnStyle.Width = 95
        ' Clicks on the Report cells go to RadioColumnStyle_Click, which keeps at most one row set
        ' to "Y".
        AddHandler RadioColumnStyle.Click, AddressOf RadioColumnStyle_Click
        tableStyle.GridColumnStyles.Add(RadioColumnStyle)

        Dim LabelColumnStyle As New FlatLabelColumnStyle

        LabelColumnStyle.HeaderText = "Attachment"
        LabelColumnStyle.MappingName = "AttachmentList"
        LabelColumnStyle.Alignment = HorizontalAlignment.Left
        LabelColumnStyle.ReadOnly = True

        ' With more than five attachments the column is 405 wide instead of 422. For example, 6
        ' attachments give 405 and 5 give 422.
        If AttachmentCount > 5 Then
            LabelColumnStyle.Width = 405
        Else
            LabelColumnStyle.Width = 422
        End If

        tableStyle.GridColumnStyles.Add(LabelColumnStyle)

        boolColumnStyle = New DataGridBoolColumn
        boolColumnStyle.HeaderText = "PDF"
        boolColumnStyle.MappingName = "PDF"
        boolColumnStyle.Alignment = HorizontalAlignment.Center
        boolColumnStyle.ReadOnly = False
        boolColumnStyle.Width = 85
        boolColumnStyle.AllowNull = False
        tableStyle.GridColumnStyles.Add(boolColumnStyle)

        Dim TextColumnStyle As New DataGridTextBoxColumn
        TextColumnStyle.HeaderText = "Report Title"
        TextColumnStyle.MappingName = "ReportTitle"
        TextColumnStyle.Alignment = HorizontalAlignment.Left
        TextColumnStyle.ReadOnly = False
        tableStyle.GridColumnStyles.Add(TextColumnStyle)

        'CODE FOR COMBO BOX

        ' create an ArrayList for DataSource of ComboBox

        'Sort column for reordering the attachments based on user
        Dim arr As New ArrayList

        Dim sortValue As SortOrderValues
        ' Builds one choice per attachment, numbered from 1. For example, AttachmentCount 3 gives
        ' choices 1, 2 and 3. Zero attachments leave the list empty, and the guard below then
        ' skips binding the combo box.
        For i As Integer = 1 To AttachmentCount
            sortValue = New SortOrderValues(i, i.ToString())
            arr.Add(sortValue)
        Next

        Dim SortOrderColumnStyle As New DataGridComboBoxColumn
        SortOrderColumnStyle.HeaderText = "Upload Order"
        SortOrderColumnStyle.MappingName = "SortOrder"
        SortOrderColumnStyle.Alignment = HorizontalAlignment.Center
        SortOrderColumnStyle.ReadOnly = False

        'Note that these lines should be added before setting DataSource for the combobox
        SortOrderColumnStyle.Width = 86
        SortOrderColumnStyle.comboBox.Parent = Me
        ' set the combobox datasource
        If arr.Count > 0 Then
            SortOrderColumnStyle.comboBox.DataSource = arr

            ' value and display member
            SortOrderColumnStyle.comboBox.ValueMember = "ID"
            ' The combo box stores the entry's ID in the SortOrder cell and shows its Value text.
            SortOrderColumnStyle.comboBox.DisplayMember = "Value"
        End If

        tableStyle.GridColumnStyles.Add(SortOrderColumnStyle)

        'END COMBO BOX


        Dim view As DataView = dtAttachmentList.DefaultView
        view.AllowNew = False  'We will not allow users to add new row
        ' The grid is bound by BindAttachmentGrid once the rows are in.
        dgAttachments.TableStyles.Clear()
        dgAttachments.TableStyles.Add(tableStyle)

        ' When UploadOption is not zero, Upload Order is hidden (width 0, read-only) and the other
        ' columns are widened. The total stays the same: 101+116+428+106 = 751 matches
        ' 80+95+405+85+86 = 751, and with 445 and 422 both come to 768.
        If Helper.UploadOption <> 0 Then
            dgAttachments.TableStyles(0).GridColumnStyles(5).ReadOnly = True
            dgAttachments.TableStyles(0).GridColumnStyles(5).Width = 0
            dgAttachments.TableStyles(0).GridColumnStyles(5).HeaderText = ""

            dgAttachments.TableStyles(0).GridColumnStyles(0).Width = 101
            dgAttachments.TableStyles(0).GridColumnStyles(1).Width = 116

            ' Uses the table's current row count, not AttachmentCount, so the result depends on
            ' whether rows were added before this call.
            If dtAttachmentList.Rows.Count > 5 Then
                dgAttachments.TableStyles(0).GridColumnStyles(2).Width = 428
            Else
                dgAttachments.TableStyles(0).GridColumnStyles(2).Width = 445
            End If

            dgAttachments.TableStyles(0).GridColumnStyles(3).Width = 106
        End If

        ' Report Title starts hidden at width 0. ShowUploadOrder gives it a width only when upload
        ' method index 3 is selected.
        dgAttachments.TableStyles(0).GridColumnStyles(4).Width = 0
        dgAttachments.TableStyles(0).GridColumnStyles(4).ReadOnly = False
        dgAttachments.TableStyles(0).GridColumnStyles(4).HeaderText = ""

        ' Runs last, so its widths replace the ones set above for every case.
        ShowUploadOrder()

        Helper.WriteLog("FillAttachmentList() completed!", "")

    End Sub 'FillAttachmentList()

    ''' <summary>
    ''' Binds the grid once the load has put its rows in. Mono's DataGrid locks its current cell when
    ''' the first row is added to a bound empty table, and its check box column writes an unedited
    ''' False into the first row on the next commit unless that edit is dropped.
    ''' </summary>
    Private Sub BindAttachmentGrid()
        dgAttachments.DataSource = dtAttachmentList
        If dtAttachmentList.Rows.Count > 0 Then
            ' Row 0 must exist before an edit on it can be ended, so an empty table is only bound.
            dgAttachments.EndEdit(dgAttachments.TableStyles(0).GridColumnStyles(0), 0, True)
        End If
    End Sub
      
#Region "ControlPositions"

    ''' <summary>
    ''' Chooses one of four layouts from the upload method index and Helper.UploadOption, and needs
    ''' the table style already added by FillAttachmentList. Every layout keeps the same total
    ''' width. For example, index 3 gives 101+0+428+106+116 = 751, the same as the standard
    ''' 80+95+405+85+86.
    ''' </summary>
    Private Sub ShowUploadOrder()

        ' Upload method index 3 swaps the Report column for Report Title at width 116 and hides
        ' Upload Order, so there is no report radio and no ordering in this mode.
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

        ElseIf Helper.UploadOption <> 0 AndAlso cmbUploadMethods.SelectedIndex <> 3 Then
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
        ElseIf Helper.UploadOption <> 0 Then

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

        Else
            ' With UploadOption zero and any method except index 3, the grid uses the same widths
            ' FillAttachmentList first gave each column.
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
    ''' Moves controls only for DpiX values of 96, 120 and 144. Any other DPI, 192 included, keeps
    ''' the designer positions.
    ''' </summary>
    Private Sub SetControlPositionsforDPI()

        Dim screenDpi As Integer
        Using dpiGraphics As System.Drawing.Graphics = Me.CreateGraphics()
            screenDpi = CInt(dpiGraphics.DpiX)
        End Using


        Select Case screenDpi

            Case 96

                rdbClaim.Left = 78
                lblMessage.Left = 189
                btnRefreshList.Left = 561
                btnRefreshList.Top = 35

                lblInsuredName.Left = 116
                cmbReportType.Left = 116
                ' Sizes the combo box so its right edge lines up with txtFile's right edge. For
                ' example, txtFile at Left 10 and Width 500 with the combo at Left 116 gives width
                ' 500 - 106 = 394, ending at 510.
                cmbReportType.Size = New Size((txtFile.Width - (cmbReportType.Left - txtFile.Left)), 21)

                lblREportEnclosureTitle.Left = 11
                lblREportEnclosureTitle.Text = "Report/Enclosure Title (defaults to email subject)"
                ' The width grows by 17 on each call, so calling this method more than once keeps
                ' widening the text box.
                txtReportEnclosureTitle.Width = txtReportEnclosureTitle.Width + 17
                dtpReportDate.Left = 581
                rdbUploadAsAttachment.Left = 326
                rdbZipAttachment.Left = 662

                chkIncludeEmailBodyAsAttachment.Left = 310
                chkIncludeHeader.Left = 633
                rdbBodyAsPDF.Left = 607
                lblReportDate.Left = BtnGetEnsuredName.Left

                dtpReportDate.Size = New Size(89, 20)
                ' Overrides the Left set earlier in this case: the date picker goes 40 pixels past
                ' the end of lblReportDate, which is aligned with BtnGetEnsuredName.
                dtpReportDate.Left = lblReportDate.Left + lblReportDate.Width + 40

                ' Puts the adjuster check box on the title label's row, in the report date label's
                ' column.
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
                cmbReportType.Size = New Size((txtFile.Width - (cmbReportType.Left - txtFile.Left)), 24)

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

            ' At 144 DPI only some controls move; rdbClaim, lblMessage and the report type label
            ' keep their designer positions.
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
                cmbReportType.Size = New Size((txtFile.Width - (cmbReportType.Left - txtFile.Left)), 21)
                chkAdjusterEmail.Left = lblReportDate.Left

        End Select


    End Sub
#End Region

    ''' <summary>
    ''' Acts only on every other call: a call with flagClickCalled False does the work and sets it
    ''' True, and the next call only resets it. So two events for one click are handled once.
    ''' CurrentRowIndex is updated on every call.
    ''' </summary>
    Private Sub RadioColumnStyle_Click(ByVal e As Global.SampleCustomizedDataGrid.RadioButtonColumnEventArgs)

        CurrentRowIndex = e.Row

        If Not flagClickCalled Then
            Dim oDatatable As DataTable = CType(dgAttachments.DataSource, DataTable)

            ' Skips row indexes outside the table, such as -1.
            If e.Row > -1 And e.Row < oDatatable.Rows.Count Then
                ' Read before the rows are cleared, so it holds the row's state before this click.
                Dim strType As String = oDatatable.Rows(e.Row)("Report").ToString()

                ' Clears every row to "N" so at most one row is the report. When the email body
                ' option index is 3 or higher and the same row is clicked again, nothing is
                ' cleared, and the ElseIf below also does nothing, so that row stays as it was.
                If Not (cmbEmailBodyOptions.SelectedIndex >= 3 And e.Row = PrevRowIndex) Then
                    For Each row As DataRow In oDatatable.Rows
                        row("Report") = "N"
                    Next
                End If

                If strType = "N" Then
                    ' A row that was "N" becomes the report and is included. The integer 1 is
                    ' converted to True by the Boolean column.
                    oDatatable.Rows(e.Row)("Report") = "Y"
                    oDatatable.Rows(e.Row)("Include") = 1
                    chkIncludeEmailBodyAsReport.Checked = False
                    chkIncludeEmailBodyAsAttachment.Enabled = True

                    ' Commits the edits so the table has no pending changes before the PDF flags
                    ' are rewritten.
                    oDatatable.AcceptChanges()
                    ' For upload method 0, only the report row is marked PDF; the strings "True"
                    ' and "False" are converted by the Boolean column.
                    If cmbUploadMethods.SelectedIndex = 0 Then
                        For Each row As DataRow In oDatatable.Rows
                            If oDatatable.Rows.IndexOf(row) = e.Row Then
                                row("PDF") = "True"
                            Else
                                row("PDF") = "False"
                            End If
                        Next
                    End If

                    ' If the report is checked then set the extraction method option to 'Report Only''
                    cmbEmailBodyOptions.SelectedIndex = 0 'MODE 0 BODY AS REPORT
                ElseIf Not (cmbEmailBodyOptions.SelectedIndex >= 3 And e.Row = PrevRowIndex) Then
                    oDatatable.Rows(e.Row)("Report") = "N"
                    oDatatable.Rows(e.Row)("Include") = 0
                    chkIncludeEmailBodyAsReport.Checked = True
                    chkIncludeEmailBodyAsAttachment.Enabled = False
                    cmbEmailBodyOptions.SelectedIndex = 1 'MODE 1 BODY AS PDF
                End If

                ' Repaints so the radio and check box cells show the values just written to the
                ' table.
                dgAttachments.Refresh()

            End If

            flagClickCalled = True
            ' Stored for the same-row check on the next handled click.
            PrevRowIndex = e.Row
        Else
            flagClickCalled = False
        End If
    End Sub

    Private Sub cmbReportType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbReportType.SelectedIndexChanged
        ' Exact text comparison: only the "Miscellaneous" item shows the title label and text box.
        ' Any other item hides both.
        If cmbReportType.Text = "Miscellaneous" Then
            lblREportEnclosureTitle.Visible = True
            txtReportEnclosureTitle.Visible = True
        Else
            lblREportEnclosureTitle.Visible = False
            txtReportEnclosureTitle.Visible = False
        End If
    End Sub

    Private Sub ChkAttachment_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChkAttachment.CheckedChanged
        Try
            ' Sets Include on every row to match the check box and enables gbActivitis only when
            ' it is checked. An empty table just toggles the group box.
            If ChkAttachment.Checked = False Then
                For i As Integer = 0 To dtAttachmentList.Rows.Count - 1
                    dtAttachmentList.Rows(i)("Include") = 0
                Next i
                gbActivitis.Enabled = False
            ElseIf ChkAttachment.Checked = True Then
                For i As Integer = 0 To dtAttachmentList.Rows.Count - 1
                    dtAttachmentList.Rows(i)("Include") = 1
                Next i
                gbActivitis.Enabled = True
            End If
        Catch ex As Exception
            ' Errors are shown in red in the status area and logged with a timestamp, source and
            ' stack trace instead of being thrown.
            CallUpdateStatus(ex.Message, Color.Red)
            Helper.WriteLog(vbCrLf & Now() & vbCrLf & ex.Message & vbCrLf & ex.Source & vbCrLf & ex.StackTrace, "")
        End Try
    End Sub

End Class
