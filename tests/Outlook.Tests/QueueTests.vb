Imports System.IO
Imports System.Windows.Forms
Imports Forms = Outlook.Tests.UploadFormTests

''' <summary>
''' The queue form (frmQueue/192) as the host's View Queue button opens it, over entries the
''' upload form's Add to Queue wrote; its uploads go through the running FTP and web-service
''' stand-ins.
''' </summary>
Public Class QueueTests
    Implements IDisposable

    Public Sub Dispose() Implements IDisposable.Dispose
        CloseAll()
    End Sub

    ''' <summary>Queues one new mail per File# or Claim# (C...), with the report type of that index, and opens the queue form.</summary>
    Private Shared Function OpenQueue(dpi As String, user As String, password As String, ParamArray entries As (FileNo As String, ReportType As Integer)()) As Form
        Forms.NewSession(dpi)
        For Each entry In entries
            Forms.SelectMail(False, "q_" & entry.FileNo & ".txt")
            Dim form = Forms.OpenUploadForm(user, password)
            Ui(Sub()
                   If entry.FileNo.StartsWith("C") Then Forms.Ctl(Of ComboBox)(form, "cmbOptions").SelectedIndex = 1
                   Forms.Ctl(Of TextBox)(form, "txtFile").Text = entry.FileNo
                   Forms.Ctl(Of Button)(form, "BtnGetEnsuredName").PerformClick()
                   CType(Forms.Ctl(Of DataGrid)(form, "dgAttachments").DataSource, DataTable).Rows(0)("Include") = True
                   Forms.Ctl(Of ComboBox)(form, "cmbUploadMethods").SelectedIndex = 1
                   Dim types = Forms.Ctl(Of ComboBox)(form, "cmbReportType")
                   If types.Visible Then types.SelectedIndex = entry.ReportType
                   Forms.Ctl(Of Button)(form, "btnAddToQueue").PerformClick()
               End Sub)
            WaitClosed(Function(f) f Is form)
            ' An entry's folder is named by the second it was queued in.
            Threading.Thread.Sleep(1000)
        Next
        Dim button = CType(New Microsoft.Office.Interop.Outlook.Application().ActiveExplorer().CommandBars("Standard").FindControl(Tag:="View Queue"), Microsoft.Office.Core.CommandBarButton)
        Post(Sub() button.Execute())
        Return WaitFor(Function(f) f.Name.StartsWith("frmQueue"), "queue form")
    End Function

    Private Shared Function Grid(queue As Form) As DataGridView
        Return Forms.Ctl(Of DataGridView)(queue, "DGQueue")
    End Function

    Private Shared Function Column(queue As Form, name As String) As String()
        Return Ui(Function() Grid(queue).Rows.Cast(Of DataGridViewRow)().Select(Function(r) Convert.ToString(r.Cells(name).Value)).ToArray())
    End Function

    ''' <summary>Waits until the grid (reloaded after an upload) lists these File#s.</summary>
    Private Shared Sub WaitRows(queue As Form, ParamArray fileNos As String())
        Dim until = Date.Now.AddSeconds(10)
        While Not Column(queue, "File#").SequenceEqual(fileNos) AndAlso Date.Now < until : Threading.Thread.Sleep(200) : End While
        Assert.Equal(fileNos, Column(queue, "File#"))
    End Sub

    ''' <summary>Ticks the Select cell of the rows whose File# is given, then clicks a button.</summary>
    Private Shared Sub SelectAndClick(queue As Form, button As String, ParamArray fileNos As String())
        Ui(Sub()
               For Each row As DataGridViewRow In Grid(queue).Rows
                   row.Cells(0).Value = fileNos.Contains(Convert.ToString(row.Cells("File#").Value))
               Next
               Forms.Ctl(Of Button)(queue, button).PerformClick()
           End Sub)
    End Sub

    <Theory>
    <InlineData("96")>
    <InlineData("192")>
    Public Sub QueueForm_ListsEntries_SelectAllDeletes_EditReopensTheUploadForm(dpi As String)
        Dim queue = OpenQueue(dpi, "jsmith", "Demo2024", ("F1001", 0), ("F1003", 0))
        Assert.Equal({"F1001", "F1003"}, Column(queue, "File#"))
        Ui(Sub() Forms.Ctl(Of CheckBox)(queue, "chkSelectAll").Checked = True)
        Assert.Equal({"True", "True"}, Column(queue, "Select"))
        Ui(Sub() Forms.Ctl(Of CheckBox)(queue, "chkSelectAll").Checked = False)
        SelectAndClick(queue, "btnDelete", "F1001")
        Assert.Equal({"F1003"}, Column(queue, "File#"))
        ' The deleted entry's saved mail goes with it.
        Assert.Single(Directory.GetDirectories(Helper.GetPath(), "1001_*", SearchOption.AllDirectories))
        ' A double click on the row header is "Edit": the grid gets it as a mouse double click at
        ' that point. It opens the entry also when nothing is selected in the explorer any more.
        Post(Sub()
               Call New Microsoft.Office.Interop.Outlook.Application().ActiveExplorer().ClearSelection()
               Dim row = Grid(queue).GetRowDisplayRectangle(0, False)
               Grid(queue).GetType().GetMethod("OnMouseDoubleClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Grid(queue),
                   {New MouseEventArgs(MouseButtons.Left, 2, Grid(queue).RowHeadersWidth \ 2, row.Top + row.Height \ 2, 0)})
           End Sub)
        Dim edit = WaitFor(Function(f) f.Name.StartsWith("frmAddIn") AndAlso f.Text.StartsWith("FileTrac"), "edit form")
        Assert.Equal("F1003", Ui(Function() Forms.Ctl(Of TextBox)(edit, "txtFile").Text))
        Assert.Equal("Save", Ui(Function() Forms.Ctl(Of Button)(edit, "btnAddToQueue").Text))
    End Sub

    <Theory>
    <InlineData("96", "jsmith", "Demo2024", "F1002", "UploadAttachment")>
    <InlineData("192", "mjones", "Valde2024", "V2001", "UploadAttachmentValdevan")>
    Public Sub UploadSelected_PutsTheEntryOnTheServer_RecordsIt_AndReloads(dpi As String, user As String, password As String, fileNo As String, operation As String)
        Dim before = UploadTests.Uploads(fileNo).Count
        Dim queue = OpenQueue(dpi, user, password, (fileNo, 1))
        SelectAndClick(queue, "btnUpload", fileNo)
        Assert.Equal("Upload completed.", UploadTests.WaitStatus(queue, Function(s) s.StartsWith("Upload completed")))
        Dim record = UploadTests.Uploads(fileNo).Skip(before).Single()
        Assert.Equal(operation, record.Attribute("Operation").Value)
        Assert.Equal({"Attachments/q_" & fileNo & ".txt", "EmailBody.txt"}, record.Elements("file").Select(Function(f) f.Value).OrderBy(Function(f) f).ToArray())
        Assert.False(Directory.Exists(Path.Combine(UploadTests.FtpRoot, record.Attribute("Folder").Value)))
        WaitRows(queue)
    End Sub

    ''' <summary>
    ''' An entry queued by Claim# keeps it. A row with neither number, as an older queue file can
    ''' hold, is refused by the service, and stays queued with its saved mail.
    ''' </summary>
    <Theory>
    <InlineData("96")>
    <InlineData("192")>
    Public Sub UploadSelected_KeepsAnEntryTheServiceRefuses(dpi As String)
        Dim queue = OpenQueue(dpi, "jsmith", "Demo2024", ("C5501", 0))
        Assert.Equal({"C5501"}, Column(queue, "Claim#"))
        Ui(Sub() Grid(queue).Rows(0).Cells("Claim#").Value = "")
        SelectAndClick(queue, "btnUpload", "")
        UploadTests.WaitStatus(queue, Function(s) s.StartsWith("Upload completed"))
        Assert.True(LoginTests.Eventually(Function() Column(queue, "Claim#").SequenceEqual({"C5501"})))
        Assert.Single(Directory.GetDirectories(Helper.GetPath(), "1001_*", SearchOption.AllDirectories))
    End Sub

    ''' <summary>A second upload in the same window sends its own entry's report type.</summary>
    <Fact>
    Public Sub UploadSelected_Twice_SendsEachEntrysReportType()
        Dim before = UploadTests.Uploads("V2002").Count
        Dim queue = OpenQueue("96", "mjones", "Valde2024", ("V2001", 0), ("V2002", 1))
        SelectAndClick(queue, "btnUpload", "V2001")
        WaitRows(queue, "V2002")
        SelectAndClick(queue, "btnUpload", "V2002")
        UploadTests.WaitStatus(queue, Function(s) s.StartsWith("Upload completed"))
        Assert.Equal("2", UploadTests.Uploads("V2002").Skip(before).Single().Attribute("ReportTypeID").Value)
    End Sub
End Class
