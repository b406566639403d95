Imports System.Threading
Imports System.Windows.Forms

''' <summary>The updater's jobs, through Form1_192 as Main creates it from the command line.</summary>
Public Class UpdaterTests
    ''' <summary>
    ''' The record file is shared by every test in the class, so the Cancel test can read back what
    ''' its own first run wrote.
    ''' </summary>
    Private Shared ReadOnly PublicDocs As String = Path.Combine(Path.GetTempPath(), "UpdaterTests")
    Private Shared ReadOnly RecordFile As String = Path.Combine(PublicDocs, "DraroLor Upload Tool", "OutlookAddinUpdater.xml")
    ''' <summary>
    ''' Thirty days after today, written with the invariant culture so the separators stay slashes
    ''' on any machine. The dialog must show exactly this string.
    ''' </summary>
    Private Shared ReadOnly FutureDate As String = Date.Today.AddDays(30).ToString("MM/dd/yyyy", Globalization.CultureInfo.InvariantCulture)

    Shared Sub New()
        ' The add-in's installation makes this folder; the updater writes its record there.
        Directory.CreateDirectory(Path.GetDirectoryName(RecordFile))
        ' The shared constructor runs before any test in the class uses the class, so the
        ' updater's Helper already points here when Main first runs.
        Global.Update.Helper.PublicDocumentFolder = PublicDocs
    End Sub

    Private Shared Function StartUpdater(ParamArray args As String()) As Global.Update.Form1_192
        ' Post starts Main on the UI thread without waiting, for a form shown modally. WaitFor
        ' then blocks for up to 20 s until a visible Form1_192 appears.
        Post(Sub() Global.Update.Main.Main(args))
        Return WaitFor(Of Global.Update.Form1_192)()
    End Function

    <Fact>
    Public Sub DialogShowsTheDateAndNoArgumentsEndQuietly()
        ' With no arguments, Main runs on a pool thread and must return within 5 s.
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
               ' Ticking and clicking in one UI call keeps the checkbox state set before Cancel
               ' reads it.
               form.chkDoNotShow.Checked = True
               form.btnCancel.PerformClick()
           End Sub)
        WaitClosed(Function(f) f Is form)
        Dim record As New Xml.XmlDocument()
        record.Load(RecordFile)
        ' Cancel writes "1" to the check element with Do not show ticked. The next start reads it
        ' back into the checkbox, and unticking then writes "0".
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
    Public Sub ProceedDownloadsTheServedPackageReinstallsAndUnzips()
        Dim programFolder = Path.GetDirectoryName(GetType(Global.Update.Form1_192).Assembly.Location)
        ' Deleting any OutlookSetup.msi left in the program folder means the later File.Exists
        ' proves this update wrote it.
        File.WriteAllText(Path.Combine(programFolder, "Outlook.dll.config"), "<configuration />")
        Dim msiLog = Path.Combine(Path.GetTempPath(), "msiexec.log")
        File.Delete(msiLog)
        File.Delete(Path.Combine(programFolder, "OutlookSetup.msi"))
        ' The msiexec stand-in is found on the PATH, as on Windows, from a working folder that does not hold it.
        Environment.SetEnvironmentVariable("PATH", Path.GetFullPath(Path.Combine(programFolder, "..", "..", "..", "..", "..", "stubs", "msiexec")) & Path.PathSeparator & Environment.GetEnvironmentVariable("PATH"))
        Dim workingFolder = Environment.CurrentDirectory
        Environment.CurrentDirectory = Directory.CreateDirectory(Path.Combine(PublicDocs, "work")).FullName
        Try
            ' The package that the web-service stand-in's update details name.
            Dim form = StartUpdater("http://127.0.0.1:5080/updates/OutlookAddin.zip", FutureDate)
            Post(Sub() form.btnNext.PerformClick())
            ' Answer waits for the message box, closes it with OK and returns its text.
            Assert.Equal("Update is completed successfully...", Answer())
            WaitClosed(Function(f) f Is form)
            Dim msiCalls = File.ReadAllLines(msiLog)
            Assert.Equal(2, msiCalls.Length)
            ' The first call removes the installed product by its code, and the second installs
            ' the downloaded msi with msiexec's basic UI (/qb).
            Assert.StartsWith("/x {D7515E91-9E7F-4082-92AB-A21D740EE0B2}", msiCalls(0))
            Assert.Equal("/i " & Path.Combine(programFolder, "OutlookSetup.msi") & " /qb", msiCalls(1))
            Assert.True(File.Exists(Path.Combine(programFolder, "OutlookSetup.msi")))
            ' The downloaded zip is removed once it has been unpacked.
            Assert.False(File.Exists(Path.Combine(programFolder, "OutlookAddin.zip")))

            ' A package that does not unzip: the error is shown, nothing is installed and the
            ' dialog stays open.
            File.Delete(msiLog)
            Dim broken = Path.Combine(PublicDocs, "broken.zip")
            File.WriteAllText(broken, "not a zip")
            form = StartUpdater(New Uri(broken).AbsoluteUri, FutureDate)
            Post(Sub() form.btnNext.PerformClick())
            Assert.NotEqual("Update is completed successfully...", Answer())
            ' One logged msiexec call, not the two a successful update makes.
            Assert.Single(File.ReadAllLines(msiLog))
            Ui(Sub() form.Close())
            WaitClosed(Function(f) f Is form)

            ' A package without the installer: the install fails, and that is shown, not success.
            File.Delete(Path.Combine(programFolder, "OutlookSetup.msi"))
            Dim content = Directory.CreateDirectory(Path.Combine(PublicDocs, "nomsi")).FullName
            File.WriteAllText(Path.Combine(content, "readme.txt"), "no installer")
            Dim noMsi = Path.Combine(PublicDocs, "nomsi.zip")
            ' Zips the content folder without recursing, so the package holds only readme.txt.
            Call New ICSharpCode.SharpZipLib.Zip.FastZip().CreateZip(noMsi, content, False, "")
            form = StartUpdater(New Uri(noMsi).AbsoluteUri, FutureDate)
            Post(Sub() form.btnNext.PerformClick())
            Assert.StartsWith("The installer ended with code", Answer())
            Ui(Sub() form.Close())
            WaitClosed(Function(f) f Is form)
        Finally
            ' Restores the working folder even when an assert fails.
            Environment.CurrentDirectory = workingFolder
        End Try
    End Sub
End Class
