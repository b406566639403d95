Imports System.IO
Imports System.Net
Imports System.Reflection
Imports System.Windows.Forms
Imports Microsoft.Office.Interop.Outlook
Imports Outlook
Imports OutlookApp = Microsoft.Office.Interop.Outlook.Application

''' <summary>Login and proxy settings, through the forms as Connect's buttons open them.</summary>
Public Class LoginTests
    Implements IDisposable

    Public Sub New()
        ' Each test starts from a new session, so files and logins left by an earlier test cannot
        ' change its outcome.
        NewSession()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        CloseAll()
    End Sub

    ''' <summary>
    ''' The folder of the assembly holding Helper, where the shipped Outlook.dll.config lies;
    ''' UseConfig copies from it, and tests point AddInInstallFolder back here to undo such a copy.
    ''' </summary>
    Friend Shared ReadOnly InstallFolder As String = Path.GetDirectoryName(GetType(Helper).Assembly.Location)

    ''' <summary>A fresh public documents folder, nobody logged in, the add-in loaded in the host with a mail selected.</summary>
    Friend Shared Function NewSession() As String
        ' Forms left by the previous test are closed and the install folder is reset first, so a
        ' config copy made by UseConfig never outlasts its test.
        CloseAll()
        Helper.AddInInstallFolder = InstallFolder
        ' An empty DPI lets the DPI be read from the screen; the folder returned is whatever
        ' UploadFormTests.NewSession gives back.
        Dim folder = UploadFormTests.NewSession("")
        UploadFormTests.SelectMail(False)
        Return folder
    End Function

    ''' <summary>The add-in reads a copy of its Outlook.dll.config with another version and web service address.</summary>
    Friend Shared Sub UseConfig(version As String, Optional url As String = "http://127.0.0.1:5080/OutlookWebServices.asmx")
        ' The edited copy lives in an addin folder under the public documents folder, which each
        ' new session renews.
        Dim folder = Path.Combine(Helper.PublicDocumentFolder, "addin")
        Directory.CreateDirectory(folder)
        Dim config = File.ReadAllText(Path.Combine(InstallFolder, "Outlook.dll.config"))
        config = config.Replace("<Version>1.0.0.0</Version>", "<Version>" & version & "</Version>")
        File.WriteAllText(Path.Combine(folder, "Outlook.dll.config"), config.Replace("http://127.0.0.1:5080/OutlookWebServices.asmx", url))
        ' From here on the add-in reads this copy, until AddInInstallFolder is set back to
        ' InstallFolder.
        Helper.AddInInstallFolder = folder
    End Sub

    Friend Shared Function Ctl(Of T As Control)(form As Form, name As String) As T
        ' Find searches nested controls too, and Single throws unless exactly one control has the
        ' name, so a renamed or duplicated control fails the test at once; the lookup runs on the
        ' UI thread through Ui.
        Return Ui(Function() CType(form.Controls.Find(name, True).Single(), T))
    End Function

    ''' <summary>Clicks the host's Upload (or View Queue) button with nobody logged in: the login form opens.</summary>
    Friend Shared Function OpenLogin(dpi As String, Optional viewQueue As Boolean = False) As Form
        ' SystemDPI has to be set before the click; the wait below expects frmLogin192 for "192"
        ' and frmLogin for any other value.
        Helper.SystemDPI = dpi
        Dim button = CType(New OutlookApp().ActiveExplorer().CommandBars("Standard").FindControl(Tag:=If(viewQueue, "View Queue", "A unique tag")), Microsoft.Office.Core.CommandBarButton)
        ' The click is only posted, so the test thread is not held while the login form opens, and
        ' WaitFor then polls for it.
        Post(Sub() button.Execute())
        Return WaitFor(Function(f) f.GetType() Is If(dpi = "192", GetType(frmLogin192), GetType(frmLogin)))
    End Function

    Friend Shared Sub Submit(login As Form, company As String, user As String, password As String, Optional remember As Boolean = False)
        ' The fields are filled in one UI-thread call; the submit click is posted separately so
        ' the test thread stays free to read any message box the submit raises.
        Ui(Sub()
               Ctl(Of TextBox)(login, "txtCompanyID").Text = company
               Ctl(Of TextBox)(login, "txtUsername").Text = user
               Ctl(Of TextBox)(login, "txtPassword").Text = password
               Ctl(Of CheckBox)(login, "chkRememberMe").Checked = remember
           End Sub)
        Post(Sub() Ctl(Of Button)(login, "btnSubmit").PerformClick())
    End Sub

    ''' <summary>Waits until the UI thread has got to where cond holds (a handler goes on after its message box).</summary>
    Friend Shared Function Eventually(cond As Func(Of Boolean)) As Boolean
        ' Polls at most 200 times with 100 ms pauses, about 20 seconds plus the UI calls, then
        ' returns False; callers wrap it in Assert.True.
        For i = 1 To 200
            If Ui(cond) Then Return True
            Threading.Thread.Sleep(100)
        Next
        Return False
    End Function

    Private Shared Function AddInForm(dpi As String) As Func(Of Form, Boolean)
        ' For example "192" matches only frmAddIn192 and "96" only frmAddIn.
        Return Function(f) f.GetType() Is If(dpi = "192", GetType(frmAddIn192), GetType(frmAddIn))
    End Function

    <Theory, InlineData("96"), InlineData("192")>
    Public Sub RightCredentialsLogInAndRememberMePrefillsTheNextLogin(dpi As String)
        ' The company is typed in lower case here, and the login must still succeed and set the
        ' account id checked next.
        Submit(OpenLogin(dpi), "demo", "jsmith", "Demo2024", remember:=True)
        WaitFor(AddInForm(dpi))
        Assert.Equal(1001, Helper.AcId)
        Dim local = Path.Combine(Helper.PublicDocumentFolder, "local.txt")
        ' Remember Me writes local.txt, but the password must not appear in it as typed.
        Assert.DoesNotContain("Demo2024", File.ReadAllText(local))

        CloseAll()
        ' Clearing the in-memory credentials makes the next click show the login form again
        ' instead of reusing this login.
        Helper.Username = "" : Helper.Password = ""
        Dim login = OpenLogin(dpi)
        ' All three fields, the password included, must come back exactly as typed, although
        ' local.txt does not hold the password in plain text.
        Assert.Equal({"demo", "jsmith", "Demo2024"}, {"txtCompanyID", "txtUsername", "txtPassword"}.Select(Function(n) Ctl(Of TextBox)(login, n).Text))
        Assert.True(Ctl(Of CheckBox)(login, "chkRememberMe").Checked)

        ' Without Remember Me the saved credentials go.
        Submit(login, "demo", "jsmith", "Demo2024", remember:=False)
        WaitFor(AddInForm(dpi))
        Assert.False(File.Exists(local))
    End Sub

    <Theory, InlineData("96"), InlineData("192")>
    Public Sub EmptyFieldAndWrongPasswordAreRefused(dpi As String)
        Dim login = OpenLogin(dpi)
        Submit(login, "DEMO", "jsmith", "  ")
        ' errProvider is not public, so it is read by reflection; renaming that property breaks
        ' this test.
        Dim errors = CType(login.GetType().GetProperty("errProvider", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(login), ErrorProvider)
        Assert.True(Eventually(Function() errors.GetError(Ctl(Of TextBox)(login, "txtPassword")) = "Please enter the password"))

        ' Only the password's case differs from the right one, so the check is case sensitive; the
        ' refusal must empty the user name box and Helper.Username and leave the form open.
        Submit(login, "DEMO", "jsmith", "demo2024")
        Assert.Equal("Invalid Login Credentials!", Answer())
        Assert.True(Eventually(Function() Ctl(Of TextBox)(login, "txtUsername").Text = ""))
        Assert.Equal("", Helper.Username)
        Assert.True(Ui(Function() login.Visible))
    End Sub

    <Theory, InlineData("96"), InlineData("192")>
    Public Sub ViewQueueLoginOpensTheQueueOnlyWhenThereIsOne(dpi As String)
        ' A View Queue login with no queue file reports that and clears Helper.ViewQueue.
        Submit(OpenLogin(dpi, viewQueue:=True), "DEMO", "mjones", "Valde2024")
        Assert.Equal("The queue file does not exists.", Answer())
        Assert.True(Eventually(Function() Not Helper.ViewQueue))

        Helper.Username = "" : Helper.Password = ""
        ' A minimal queue file, named by the user name plus Queue.xml in Helper.GetPath(), is
        ' enough for the next View Queue login to open the queue form and no upload form.
        File.WriteAllText(Path.Combine(Helper.GetPath(), "mjonesQueue.xml"), "<Root />")
        Submit(OpenLogin(dpi, viewQueue:=True), "DEMO", "mjones", "Valde2024")
        WaitFor(Function(f) f.GetType() Is If(dpi = "192", GetType(frmQueue192), GetType(frmQueue)))
        Assert.False(Ui(Function() System.Windows.Forms.Application.OpenForms.Cast(Of Form)().Any(AddInForm(dpi))))
    End Sub

    <Theory, InlineData("96"), InlineData("192")>
    Public Sub ProxySettingFromTheLoginLinkIsSavedUsedAndRemoved(dpi As String)
        Dim login = OpenLogin(dpi)
        Dim link = Ctl(Of Label)(login, "Label2")
        ' Label2 acts as a link, and a Label has no PerformClick, so the protected OnClick is
        ' invoked through reflection to raise Click.
        Dim clickLink = Sub() Ui(Sub() GetType(Control).GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(link, {EventArgs.Empty}))
        clickLink()
        Dim proxyForm = WaitFor(Function(f) f.GetType() Is If(dpi = "192", GetType(frmProxySetting192), GetType(frmProxySetting)))

        ' A proxy that answers every request with 502: the login then fails through it. (Requests
        ' to a loopback address never take a proxy, so the add-in is given another service address.)
        UseConfig("1.0.0.0", "http://webservice.invalid:5080/OutlookWebServices.asmx")
        ' Port 0 lets the system pick a free port, which is read back and typed into the proxy
        ' form.
        Dim proxy As New Sockets.TcpListener(IPAddress.Loopback, 0)
        proxy.Start()
        Dim port = CType(proxy.LocalEndpoint, IPEndPoint).Port
        ' The listener takes one connection only: it keeps the request line and answers 502, so
        ' the login fails at once; a request sent to a proxy names the full service address in
        ' that line, which is checked below.
        Dim seen = Threading.Tasks.Task.Run(Function()
                                                 Using client = proxy.AcceptTcpClient(), stream = client.GetStream()
                                                     Dim request = New StreamReader(stream).ReadLine()
                                                     Dim reply = Text.Encoding.ASCII.GetBytes("HTTP/1.1 502 Bad Gateway" & vbCrLf & "Content-Length: 0" & vbCrLf & "Connection: close" & vbCrLf & vbCrLf)
                                                     stream.Write(reply, 0, reply.Length)
                                                     Return request
                                                 End Using
                                             End Function)
        Try
            Ui(Sub()
                   Ctl(Of TextBox)(proxyForm, "txt_server").Text = "127.0.0.1"
                   Ctl(Of TextBox)(proxyForm, "txt_port").Text = port.ToString()
                   Ctl(Of TextBox)(proxyForm, "txt_username").Text = "proxyuser"
                   Ctl(Of TextBox)(proxyForm, "txt_password").Text = "proxypass"
                   Ctl(Of Button)(proxyForm, "btn_submit").PerformClick()
                   proxyForm.Close()
               End Sub)
            Submit(login, "DEMO", "jsmith", "Demo2024")
            ' Wait gives False if no request arrived within 20 seconds, meaning the login did not
            ' go through the proxy.
            Assert.True(seen.Wait(20000))
            Assert.Contains("http://webservice.invalid:5080/OutlookWebServices.asmx", seen.Result)
            Assert.Equal("proxyuser", CType(Helper.proxyObject.Credentials, NetworkCredential).UserName)
            Assert.Equal("proxypass", CType(Helper.proxyObject.Credentials, NetworkCredential).Password)
            ' The proxy password is saved in ProxySetting.xml, but not as typed, even though the
            ' form shows it again later.
            Assert.DoesNotContain("proxypass", File.ReadAllText(Path.Combine(Helper.GetPath(), "ProxySetting.xml")))
            ' The 502 brings two message boxes: first the web service error, whose text is not
            ' checked, then the refused login.
            Answer() ' the web service error
            Assert.Equal("Invalid Login Credentials!", Answer())
            Assert.True(Eventually(Function() Ctl(Of TextBox)(login, "txtUsername").Text = ""))
        Finally
            ' Stopping in Finally frees the port even when an assertion fails.
            proxy.Stop()
        End Try

        ' The form shows the saved proxy; Remove deletes it and the login goes direct again.
        clickLink()
        ' Matching the name prefix finds either DPI variant of the proxy form.
        proxyForm = WaitFor(Function(f) f.Name.StartsWith("frmProxySetting"))
        Assert.Equal(port.ToString(), Ctl(Of TextBox)(proxyForm, "txt_port").Text)
        Assert.Equal("proxypass", Ctl(Of TextBox)(proxyForm, "txt_password").Text)
        Ui(Sub()
               Ctl(Of Button)(proxyForm, "btn_remove").PerformClick()
               proxyForm.Close()
           End Sub)
        Assert.False(File.Exists(Path.Combine(Helper.GetPath(), "ProxySetting.xml")))
        ' Returning to the shipped config restores the loopback service address, so the next login
        ' can succeed without a proxy.
        Helper.AddInInstallFolder = InstallFolder
        Submit(login, "DEMO", "jsmith", "Demo2024")
        WaitFor(AddInForm(dpi))
        ' After Remove, a login leaves Helper.proxyObject empty.
        Assert.Null(Helper.proxyObject)
    End Sub
End Class
