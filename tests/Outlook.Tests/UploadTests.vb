Imports System.IO
Imports System.Windows.Forms
Imports System.Xml.Linq
Imports Forms = Outlook.Tests.UploadFormTests

''' <summary>
''' Upload now: the upload form's Submit after the login and a confirmed File#, through the FTP
''' stand-in and the web-service stand-in that stubs/start-servers.sh runs.
''' </summary>
Public Class UploadTests
    Implements IDisposable

    ' Where stubs/start-servers.sh keeps the FTP root and the service's record of uploads.
    Friend Shared ReadOnly StandIns As String = If(Environment.GetEnvironmentVariable("STANDIN_DIR"), "/tmp/OutlookWebServices")
    ''' <summary>
    ''' Tests that upload now join a record's Folder attribute onto this root to check that the
    ''' upload's folder was removed from the server.
    ''' </summary>
    Friend Shared ReadOnly FtpRoot As String = Path.Combine(StandIns, "ftproot")

    ''' <summary>
    ''' Helper keeps the FTP settings between tests, so clearing them here stops the refused-FTP
    ''' theory's wrong host or password from reaching the next test.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        CloseAll()
        Helper.FTPHost = "" : Helper.FTPUserId = "" : Helper.FTPPassword = "" : Helper.FTPLicenceKey = ""
    End Sub

    ''' <summary>The service's records of uploads for a File#/Claim#.</summary>
    Friend Shared Function Uploads(value As String) As List(Of XElement)
        Dim log = Path.Combine(StandIns, "uploads.xml")
        ' With no log yet there are no records, so a count taken before the first upload is 0
        ' instead of an exception.
        If Not File.Exists(log) Then Return New List(Of XElement)
        ' Records stay in file order, so callers can take the new ones with Skip(count before).
        ' Each record element must carry a FileClaimValue attribute, or .Value throws.
        Return XDocument.Load(log).Root.Elements().Where(Function(u) u.Attribute("FileClaimValue").Value = value).ToList()
    End Function

    ''' <summary>
    ''' Reads the status on the UI thread every 200 ms for up to 60 s. It returns the first text the
    ''' predicate accepts, or throws with the last text seen.
    ''' </summary>
    Friend Shared Function WaitStatus(form As Form, done As Func(Of String, Boolean)) As String
        Dim until = Date.Now.AddSeconds(60)
        Do
            ' Takes the first StatusStrip among the form's direct controls, where Forms.Status
            ' searches by name at any depth.
            Dim s = Ui(Function() form.Controls.OfType(Of StatusStrip)().First().Items(0).Text)
            If done(s) Then Return s
            If Date.Now > until Then Throw New TimeoutException("Status stays: " & s)
            Threading.Thread.Sleep(200)
        Loop
    End Function

    ''' <summary>Logs in from the host, confirms the File#, includes every attachment (the first as the report if asked) and submits.</summary>
    Private Shared Function Submit(dpi As String, user As String, password As String, fileNo As String, Optional method As Integer = 1, Optional report As Boolean = False) As Form
        Forms.NewSession(dpi)
        ' Two plain-text attachments and no inline image give two grid rows, in this order, so row
        ' 0 is upload_one.txt.
        Forms.SelectMail(False, "upload_one.txt", "upload_two.txt")
        Dim form = Forms.OpenUploadForm(user, password)
        ' cmbOptions keeps whatever the form selected; unlike Forms.Confirm, only the File# is
        ' typed before the click.
        Ui(Sub()
               Forms.Ctl(Of TextBox)(form, "txtFile").Text = fileNo
               Forms.Ctl(Of Button)(form, "BtnGetEnsuredName").PerformClick()
               For Each row As DataRow In CType(Forms.Ctl(Of DataGrid)(form, "dgAttachments").DataSource, DataTable).Rows
                   ' Include is set in the bound DataTable itself, not through the grid's column
                   ' styles.
                   row("Include") = True
               Next
               ' "Y" in the Report column makes row 0 the report. In the last InlineData that file
               ' then lands at the folder root instead of under Attachments/.
               If report Then CType(Forms.Ctl(Of DataGrid)(form, "dgAttachments").DataSource, DataTable).Rows(0)("Report") = "Y"
               ' method is an index into cmbUploadMethods. Index 1 gives Attachments/ paths plus
               ' EmailBody.txt, and index 3 gives only the bare names.
               Forms.Ctl(Of ComboBox)(form, "cmbUploadMethods").SelectedIndex = method
           End Sub)
        ' Returns before Submit is clicked, so a caller can change the session's FTP settings
        ' first.
        Return form
    End Function

    ''' <summary>
    ''' The expected list is compared after OrderBy, so it is written sorted:
    ''' "Attachments/upload_two.txt" comes before "upload_one.txt".
    ''' </summary>
    <Theory>
    <InlineData("96", "jsmith", "Demo2024", "F1002", "UploadAttachment", 1, "Attachments/upload_one.txt,Attachments/upload_two.txt,EmailBody.txt")>
    <InlineData("192", "mjones", "Valde2024", "V2002", "UploadAttachmentValdevan", 1, "Attachments/upload_one.txt,Attachments/upload_two.txt,EmailBody.txt")>
    <InlineData("96", "jsmith", "Demo2024", "F1001", "UploadAttachment", 3, "upload_one.txt,upload_two.txt")>
    <InlineData("192", "jsmith", "Demo2024", "F1001", "UploadAttachment", 3, "upload_one.txt,upload_two.txt")>
    <InlineData("192", "jsmith", "Demo2024", "F1003", "UploadAttachment", 1, "Attachments/upload_two.txt,upload_one.txt", True)>
    Public Sub UploadNow_PutsTheFilesOnTheServerAndRecordsTheUpload(dpi As String, user As String, password As String, fileNo As String, operation As String, method As Integer, files As String, Optional report As Boolean = False)
        ' Counting first picks out only the record this upload adds, even when earlier runs left
        ' records for the same File#.
        Dim before = Uploads(fileNo).Count
        Dim form = Submit(dpi, user, password, fileNo, method, report)
        Ui(Sub() Forms.Ctl(Of Button)(form, "btnSubmit").PerformClick())
        ' Any status starting with "Upload " ends the wait, so a failure message also ends it and
        ' then fails the equality.
        Assert.Equal("Upload Completed.", WaitStatus(form, Function(s) s.StartsWith("Upload ")))
        ' Exactly one new record must follow the earlier ones.
        Dim record = Uploads(fileNo).Skip(before).Single()
        Assert.Equal(operation, record.Attribute("Operation").Value)
        Assert.Equal(files.Split(","c), record.Elements("file").Select(Function(f) f.Value).OrderBy(Function(f) f).ToArray())
        If operation = "UploadAttachmentValdevan" Then Assert.Equal("False", record.Attribute("AdjusterEmailFlag").Value)
        ' DeleteSourceDirectories removed the folder from the server; the local copy is gone too.
        Assert.False(Directory.Exists(Path.Combine(FtpRoot, record.Attribute("Folder").Value)))
        ' No folder whose name contains an underscore may remain anywhere under Helper.GetPath().
        Assert.Empty(Directory.GetDirectories(Helper.GetPath(), "*_*", SearchOption.AllDirectories))
    End Sub

    ''' <summary>FTP settings the session holds (as from GetFTPConnectionSettings): a wrong password, no server.</summary>
    <Theory>
    <InlineData("96", "127.0.0.1:2121", "Wrong2024")>
    <InlineData("192", "127.0.0.1:1", "Ftp2024")>
    Public Sub UploadNow_RefusedOrUnreachableFtp_EndsInTheFormsMessage(dpi As String, host As String, password As String)
        Dim form = Submit(dpi, "jsmith", "Demo2024", "F1003")
        ' These settings are set after Submit's login and File# confirmation, so the click uses
        ' them and not those the login brought.
        Helper.FTPHost = host : Helper.FTPUserId = "ftpupload" : Helper.FTPPassword = password : Helper.FTPLicenceKey = "any"
        Ui(Sub() Forms.Ctl(Of Button)(form, "btnSubmit").PerformClick())
        WaitClosed(Function(f) f Is form)
        ' Each test's fresh document folder holds only its own log, so Single finds exactly that
        ' file.
        Dim log = File.ReadAllText(Directory.GetFiles(Path.Combine(Helper.PublicDocumentFolder, "Log")).Single())
        Assert.Contains("Error in Connecting to FTP", log)
        Assert.Contains("Unable to connect to the server.Please try after some time", log)
    End Sub
End Class
