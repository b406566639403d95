Imports System.IO
Imports System.Windows.Forms
Imports System.Xml.Linq
Imports Microsoft.Office.Interop.Outlook
Imports OutlookApp = Microsoft.Office.Interop.Outlook.Application

''' <summary>
''' The upload form (load, File#/Claim# and name matches, add to queue, open an
''' attachment) as Connect opens it after the login, against the running web-service stand-in.
''' </summary>
Public Class UploadFormTests
    Implements IDisposable

    Public Sub Dispose() Implements IDisposable.Dispose
        CloseAll()
        Helper.SystemDPI = ""
    End Sub

    ''' <summary>Own document folder, nobody logged in, the DPI variant chosen.</summary>
    Friend Shared Function NewSession(dpi As String) As String
        Dim docs = Path.Combine(Path.GetTempPath(), "form_" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(docs)
        Helper.PublicDocumentFolder = docs
        Helper.SystemDPI = dpi
        Helper.Username = "" : Helper.Password = ""
        Helper.FileClaimList = Nothing
        Helper.ViewQueue = False : Helper.IsAddInFormOpen = False : Helper.IsQueueFormOpen = False : Helper.IsNameListFormOpen = False
        Helper.UploadOption = 0 : Helper.UploadEmailBody = 0 : Helper.FileClaim = 0 : Helper.IncludeAttachment = False
        Return docs
    End Function

    ''' <summary>A new mail in the Inbox, selected in the explorer; html puts an inline image first.</summary>
    Friend Shared Function SelectMail(html As Boolean, ParamArray attachments As String()) As MailItem
        Dim app As New OutlookApp()
        Dim mail = CType(app.Session.GetDefaultFolder(OlDefaultFolders.olFolderInbox).Items.Add(), MailItem)
        mail.Subject = "Form " & Guid.NewGuid().ToString("N")
        mail.SenderEmailAddress = "sender@example.com"
        Dim dir = Directory.CreateDirectory(Path.Combine(Helper.PublicDocumentFolder, "src")).FullName
        If html Then
            mail.HTMLBody = "<html><body><p>Photo:</p><img src=""cid:logo.png""></body></html>"
            attachments = {"logo.png"}.Concat(attachments).ToArray()
        Else
            mail.Body = "Body of " & mail.Subject
        End If
        For Each name In attachments
            File.WriteAllText(Path.Combine(dir, name), "content of " & name)
            mail.Attachments.Add(Path.Combine(dir, name))
        Next
        Ui(Sub()
               Dim connect As New Outlook.Connect()
               Dim custom As Array = New Object() {}
               connect.OnConnection(app, Extensibility.ext_ConnectMode.ext_cm_Startup, Nothing, custom)
               connect.OnStartupComplete(custom)
               app.ActiveExplorer().ClearSelection()
               app.ActiveExplorer().AddToSelection(mail)
           End Sub)
        Return mail
    End Function

    ''' <summary>Clicks the host's Upload button, logs in and returns the upload form.</summary>
    Friend Shared Function OpenUploadForm(user As String, password As String) As Form
        Dim button = CType(New OutlookApp().ActiveExplorer().CommandBars("Standard").FindControl(Tag:="A unique tag"), Microsoft.Office.Core.CommandBarButton)
        Post(Sub() button.Execute())
        If Helper.Username = "" Then LoginTests.Submit(WaitFor(Function(f) f.Name.StartsWith("frmLogin"), "login form"), "DEMO", user, password)
        ' The form's title is set at the end of its load.
        Return WaitFor(Function(f) f.Name.StartsWith("frmAddIn") AndAlso f.Text.StartsWith("FileTrac"), "loaded upload form")
    End Function

    Friend Shared Function Ctl(Of T As Control)(parent As Control, name As String) As T
        Return CType(parent.Controls.Find(name, True).First(), T)
    End Function

    Friend Shared Function Status(form As Form) As String
        Return Ui(Function() Ctl(Of StatusStrip)(form, "StatusStrip").Items(0).Text)
    End Function

    Private Shared Function Grid(form As Form) As DataGrid
        Return Ctl(Of DataGrid)(form, "dgAttachments")
    End Function

    ''' <summary>Enters a File# and clicks Confirm Insured/Claimant.</summary>
    Private Shared Sub Confirm(form As Form, fileNo As String)
        Ui(Sub()
               Ctl(Of ComboBox)(form, "cmbOptions").SelectedIndex = 0
               Ctl(Of TextBox)(form, "txtFile").Text = fileNo
               Ctl(Of Button)(form, "BtnGetEnsuredName").PerformClick()
           End Sub)
    End Sub

    ''' <summary>The mail's folder of queued and opened files: OutlookAddIn\(hash of its store).</summary>
    Private Shared Function StoreFolder(mail As MailItem) As String
        Return Path.Combine(Helper.PublicDocumentFolder, "OutlookAddIn", Helper.GetStroreLocationNew(CType(mail.Parent, MAPIFolder).StoreID))
    End Function

    ''' <summary>Confirms the File#, includes every attachment, clicks Add to Queue and waits for the form to close.</summary>
    Friend Shared Sub AddToQueue(form As Form, fileNo As String)
        Confirm(form, fileNo)
        Ui(Sub()
               Ctl(Of CheckBox)(form, "ChkAttachment").Checked = True
               Ctl(Of ComboBox)(form, "cmbUploadMethods").SelectedIndex = 1
           End Sub)
        Post(Sub() Ctl(Of Button)(form, "btnAddToQueue").PerformClick())
        WaitClosed(Function(f) f Is form)
    End Sub

    <Theory>
    <InlineData("96")>
    <InlineData("192")>
    Public Sub Load_ListsTheMailsAttachmentsWithReportTypesAndOptions(dpi As String)
        NewSession(dpi)
        SelectMail(True, "report.pdf", "photo.jpg", "notes", "NOTES")
        Dim form = OpenUploadForm("mjones", "Valde2024")
        Ui(Sub()
               Dim rows = CType(Grid(form).DataSource, DataTable).Rows.Cast(Of DataRow)()
               ' A name met again (in any case) gets its row number, before the extension if any.
               Assert.Equal({"report.pdf", "photo.jpg", "notes", "NOTES_4"}, rows.Select(Function(r) r("AttachmentList").ToString()).ToArray())
               Dim styles = Grid(form).TableStyles(0).GridColumnStyles
               Assert.IsType(Of SampleCustomizedDataGrid.RadioButtonColumnStyle)(styles(1))
               Assert.IsType(Of SampleCustomizedDataGrid.FlatLabelColumnStyle)(styles(2))
               Assert.IsType(Of SampleCustomizedDataGrid.DataGridComboBoxColumn)(styles(5))
               Assert.Equal(5, Ctl(Of ComboBox)(form, "cmbReportType").Items.Count)
               Assert.Equal("Report (HTML)", Ctl(Of ComboBox)(form, "cmbEmailBodyOptions").Items(1))
               ' The inline image is kept out of the grid, for the body.
               Assert.Equal({"logo.png"}, CType(form.GetType().GetField("EmailImagesBK").GetValue(form), ArrayList).ToArray())
               ' The body goes as the report or as an attachment; unticking the report frees the other.
               Dim asReport = Ctl(Of CheckBox)(form, "chkIncludeEmailBodyAsReport"), asAttachment = Ctl(Of CheckBox)(form, "chkIncludeEmailBodyAsAttachment")
               asReport.Checked = True
               Assert.False(asAttachment.Enabled)
               asReport.Checked = False
               Assert.True(asAttachment.Enabled)
           End Sub)
    End Sub

    <Theory>
    <InlineData("96")>
    <InlineData("192")>
    Public Sub ConfirmAndGetMatches_FillTheNamesOrRefuse(dpi As String)
        NewSession(dpi)
        SelectMail(False, "lookup.txt")
        Dim form = OpenUploadForm("jsmith", "Demo2024")
        Confirm(form, "F1999")
        Assert.False(Ui(Function() Ctl(Of Button)(form, "btnAddToQueue").Enabled))
        Assert.NotEqual("", Status(form))
        Confirm(form, "F1003")
        Ui(Sub()
               Assert.True(Ctl(Of Button)(form, "btnAddToQueue").Enabled)
               Assert.Equal({"Acme Roofing Ltd", "Peter Browning"}, {form.Controls.Find("lblInsuredName", True)(0).Text, form.Controls.Find("lblClaimantName", True)(0).Text})
               Ctl(Of ComboBox)(form, "cmbOptions").SelectedIndex = 3
               Ctl(Of TextBox)(form, "txtFile").Text = "Brown"
               Ctl(Of Button)(form, "BtnGetEnsuredName").PerformClick()
           End Sub)
        Dim list = WaitFor(Function(f) f.Name.StartsWith("frmNameList"), "name list")
        Ui(Sub()
               Dim names = Ctl(Of DataGridView)(list, "dgNameList")
               Assert.Equal({"F1001", "F1003"}, names.Rows.Cast(Of DataGridViewRow)().Select(Function(r) r.Cells(1).Value.ToString()).ToArray())
               ' The user clicks the Select button of the second match.
               GetType(DataGridView).GetMethod("OnCellClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(names, {New DataGridViewCellEventArgs(0, 1)})
           End Sub)
        WaitClosed(Function(f) f Is list)
        Ui(Sub()
               Assert.Equal("F1003", Ctl(Of TextBox)(form, "txtFile").Text)
               Assert.Equal("Peter Browning", form.Controls.Find("lblClaimantName", True)(0).Text)
               Assert.True(Ctl(Of Button)(form, "btnAddToQueue").Enabled)
           End Sub)
    End Sub

    ''' <summary>
    ''' The queue entry written (with the Valdevan elements for mjones, without them for jsmith),
    ''' the attachment and the inline image saved in its folder, and the entry read back by the
    ''' queue form that the upload form's View Queue opens.
    ''' </summary>
    <Theory>
    <InlineData("96", "jsmith", "Demo2024", "F1002")>
    <InlineData("192", "mjones", "Valde2024", "V2002")>
    Public Sub AddToQueue_WritesTheEntryAndFiles_ViewQueueListsIt(dpi As String, user As String, password As String, fileNo As String)
        ' The queue file already holds another mail store: this mail's store is added beside it.
        Directory.CreateDirectory(Path.Combine(NewSession(dpi), "OutlookAddIn"))
        File.WriteAllText(Path.Combine(Helper.PublicDocumentFolder, "OutlookAddIn", user & "Queue.xml"), "<Root><StoreId Value=""OTHER"" /></Root>")
        Dim mail = SelectMail(True, "queued.txt")
        AddToQueue(OpenUploadForm(user, password), fileNo)
        Dim entry = XDocument.Load(Path.Combine(Helper.PublicDocumentFolder, "OutlookAddIn", user & "Queue.xml")).Descendants("EntryId").Single(Function(e) e.@IdValue = mail.EntryID)
        Assert.Equal(fileNo, entry.<FileNo>.Value)
        Assert.Equal(user = "mjones", entry.<ReportTypeID>.Any())
        Dim saved = Path.Combine(StoreFolder(mail), entry.<FolderPath>.Value, "Attachments")
        Assert.Equal("content of queued.txt", File.ReadAllText(Path.Combine(saved, "queued.txt")))
        Assert.Single(Directory.GetFiles(saved, "logo_EmbeddedImage*.png"))

        Dim form = OpenUploadForm(user, password)
        Ui(Sub() Ctl(Of Button)(form, "btnViewQueue").PerformClick())
        Dim queue = WaitFor(Function(f) f.Name.StartsWith("frmQueue"), "queue form")
        Dim listed = Ui(Function() CType(Ctl(Of DataGridView)(queue, "DGQueue").DataSource, DataTable).Rows.Cast(Of DataRow)().Any(Function(r) r.ItemArray.Contains(mail.EntryID)))
        Assert.True(listed)
    End Sub

    ''' <summary>
    ''' Double-clicking an attachment's name saves that attachment (the one after the inline image)
    ''' under its own name and opens it with xdg-open, here a script that records what it opens.
    ''' </summary>
    <Theory>
    <InlineData("96")>
    <InlineData("192")>
    Public Sub DoubleClickAttachment_SavesThatAttachmentAndOpensIt(dpi As String)
        NewSession(dpi)
        Dim bin = Directory.CreateDirectory(Path.Combine(Helper.PublicDocumentFolder, "bin")).FullName
        Dim opened = Path.Combine(bin, "opened.txt")
        File.WriteAllText(Path.Combine(bin, "xdg-open"), "#!/bin/sh" & vbLf & "echo ""$1"" > " & opened & ".tmp && mv " & opened & ".tmp " & opened & vbLf)
        Process.Start("chmod", "+x " & Path.Combine(bin, "xdg-open")).WaitForExit()
        Dim oldPath = Environment.GetEnvironmentVariable("PATH")
        Environment.SetEnvironmentVariable("PATH", bin & ":" & oldPath)
        Try
            Dim mail = SelectMail(True, "to_open.txt")
            Dim form = OpenUploadForm("jsmith", "Demo2024")
            Confirm(form, "F1001")
            ' The double-click counts on a grid cell wherever the form sits: here at the top of
            ' the screen, where the cell's screen Y is below the old fixed threshold of 344.
            Ui(Sub()
                   form.Top = 0
                   Dim cell = Grid(form).GetCellBounds(0, 2)
                   Cursor.Position = Grid(form).PointToScreen(New Drawing.Point(cell.X + 5, cell.Y + cell.Height \ 2))
                   Assert.True(Cursor.Position.Y < 344)
                   Grid(form).CurrentCell = New DataGridCell(0, 2)
                   GetType(Control).GetMethod("OnDoubleClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Grid(form), {EventArgs.Empty})
               End Sub)
            Dim until = Date.Now.AddSeconds(10)
            While Not File.Exists(opened) AndAlso Date.Now < until
                Threading.Thread.Sleep(100)
            End While
            Dim openedFile = File.ReadAllText(opened).Trim()
            Assert.Equal("to_open.txt", Path.GetFileName(openedFile))
            Assert.StartsWith(StoreFolder(mail), openedFile)
            Assert.Equal("content of to_open.txt", File.ReadAllText(openedFile))
        Finally
            Environment.SetEnvironmentVariable("PATH", oldPath)
        End Try
    End Sub

    ''' <summary>
    ''' Uploading a queued mail from the upload form removes its queue entry and the folder Add to
    ''' Queue made for it, and leaves the queue file and anything else in the store folder.
    ''' </summary>
    <Theory>
    <InlineData("96")>
    <InlineData("192")>
    Public Sub UploadOfAQueuedMail_RemovesOnlyItsEntryAndFolder(dpi As String)
        NewSession(dpi)
        Dim mail = SelectMail(False, "queued_upload.txt")
        AddToQueue(OpenUploadForm("jsmith", "Demo2024"), "F1003")
        Dim queueFile = Path.Combine(Helper.PublicDocumentFolder, "OutlookAddIn", "jsmithQueue.xml")
        Dim folder = Path.Combine(StoreFolder(mail), XDocument.Load(queueFile).Descendants("FolderPath").Single().Value)
        Dim other = Path.Combine(StoreFolder(mail), "other.txt")
        File.WriteAllText(other, "")
        Dim form = OpenUploadForm("jsmith", "Demo2024")
        Confirm(form, "F1003")
        Post(Sub() Ctl(Of Button)(form, "btnSubmit").PerformClick())
        Dim until = Date.Now.AddSeconds(60)
        While Not {"Upload Completed", "Upload was not"}.Any(Function(done) Status(form).StartsWith(done)) AndAlso Date.Now < until
            Threading.Thread.Sleep(200)
        End While
        Assert.Equal("Upload Completed.", Status(form))
        Assert.Empty(XDocument.Load(queueFile).Descendants("EntryId"))
        Assert.False(Directory.Exists(folder))
        Assert.True(File.Exists(other))
    End Sub
End Class
