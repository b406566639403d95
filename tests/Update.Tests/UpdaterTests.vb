Imports System.Net
Imports System.Threading
Imports System.Windows.Forms
Imports ICSharpCode.SharpZipLib.Zip

''' <summary>The updater's jobs, through Form1_192 as Main creates it from the command line.</summary>
Public Class UpdaterTests
    Private Shared ReadOnly PublicDocs As String = Path.Combine(Path.GetTempPath(), "UpdaterTests")
    Private Shared ReadOnly RecordFile As String = Path.Combine(PublicDocs, "DraroLor Upload Tool", "OutlookAddinUpdater.xml")
    Private Shared ReadOnly FutureDate As String = Date.Today.AddDays(30).ToString("MM/dd/yyyy", Globalization.CultureInfo.InvariantCulture)

    Shared Sub New()
        ' The add-in's installation makes this folder; the updater writes its record there.
        Directory.CreateDirectory(Path.GetDirectoryName(RecordFile))
        Global.Update.Helper.PublicDocumentFolder = PublicDocs
    End Sub

    Private Shared Function StartUpdater(ParamArray args As String()) As Global.Update.Form1_192
        Post(Sub() Global.Update.Main.Main(args))
        Return WaitFor(Of Global.Update.Form1_192)()
    End Function

    <Fact>
    Public Sub DialogShowsTheDateAndNoArgumentsEndQuietly()
        Dim quiet = Tasks.Task.Run(Sub() Global.Update.Main.Main(New String() {}))
        Assert.True(quiet.Wait(5000))
        Dim form = StartUpdater("http://127.0.0.1:1/OutlookAddin.zip", FutureDate)
        Assert.Equal(FutureDate, Ui(Function() form.lblUpdateDate.Text))
        Assert.True(Ui(Function() form.btnCancel.Visible))
        Ui(Sub() form.btnCancel.PerformClick())
        WaitClosed(Function(f) f Is form)
    End Sub

    <Fact>
    Public Sub CancelWritesTheDoNotShowRecordAndTheNextStartReadsIt()
        Dim form = StartUpdater("http://127.0.0.1:1/OutlookAddin.zip", FutureDate)
        Ui(Sub()
               form.chkDoNotShow.Checked = True
               form.btnCancel.PerformClick()
           End Sub)
        WaitClosed(Function(f) f Is form)
        Dim record As New Xml.XmlDocument()
        record.Load(RecordFile)
        Assert.Equal("1", record.SelectSingleNode("//check").InnerText)
        form = StartUpdater("http://127.0.0.1:1/OutlookAddin.zip", FutureDate)
        Assert.True(Ui(Function() form.chkDoNotShow.Checked))
        Ui(Sub()
               form.chkDoNotShow.Checked = False
               form.btnCancel.PerformClick()
           End Sub)
        WaitClosed(Function(f) f Is form)
        record.Load(RecordFile)
        Assert.Equal("0", record.SelectSingleNode("//check").InnerText)
    End Sub

    <Fact>
    Public Sub ProceedDownloadsReinstallsAndUnzips()
        Dim programFolder = Path.GetDirectoryName(GetType(Global.Update.Form1_192).Assembly.Location)
        File.WriteAllText(Path.Combine(programFolder, "Outlook.dll.config"), "<configuration />")
        Dim msiLog = Path.Combine(Path.GetTempPath(), "msiexec.log")
        File.Delete(msiLog)
        ' msiexec.exe (the stand-in, built beside the tests) is found on the PATH.
        Environment.SetEnvironmentVariable("PATH", programFolder & Path.PathSeparator & Environment.GetEnvironmentVariable("PATH"))
        Dim zip As New MemoryStream()
        Using z As New ZipOutputStream(zip) With {.IsStreamOwner = False}
            z.PutNextEntry(New ZipEntry("OutlookSetup.msi"))
            z.Write(New Byte() {1, 2, 3}, 0, 3)
        End Using
        Dim port = New Random().Next(20000, 30000)
        Using server As New HttpListener()
            server.Prefixes.Add("http://127.0.0.1:" & port & "/")
            server.Start()
            server.BeginGetContext(Sub(ar)
                                       Dim ctx = server.EndGetContext(ar)
                                       ctx.Response.OutputStream.Write(zip.ToArray(), 0, CInt(zip.Length))
                                       ctx.Response.Close()
                                   End Sub, Nothing)
            Dim form = StartUpdater("http://127.0.0.1:" & port & "/OutlookAddin.zip", FutureDate)
            Post(Sub() form.btnNext.PerformClick())
            Assert.Equal("Update is completed successfully...", Answer())
            WaitClosed(Function(f) f Is form)
        End Using
        Dim msiCalls = File.ReadAllLines(msiLog)
        Assert.Equal(2, msiCalls.Length)
        Assert.StartsWith("/x {D7515E91-9E7F-4082-92AB-A21D740EE0B2}", msiCalls(0))
        Assert.Contains("/i", msiCalls(1))
        Assert.Contains("OutlookSetup.msi", msiCalls(1))
        Assert.True(File.Exists(Path.Combine(programFolder, "OutlookSetup.msi")))
        Assert.False(File.Exists(Path.Combine(programFolder, "OutlookAddin.zip")))
    End Sub
End Class
