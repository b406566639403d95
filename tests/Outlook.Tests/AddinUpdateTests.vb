Imports System.IO
Imports System.Windows.Forms
Imports Outlook
Imports Outlook.Tests.LoginTests

''' <summary>
''' The update: the shipped web service has version 1.0.0.0, update date 2099-12-31; an add-in
''' whose config says 0.9.0.0 is old, so its login opens the update dialog.
''' </summary>
Public Class AddinUpdateTests
    Implements IDisposable

    Private ReadOnly record As String

    Public Sub New()
        NewSession()
        UseConfig("0.9.0.0")
        ' The add-in's installation makes the updater's folder; both programs keep the record there.
        record = Path.Combine(Helper.PublicDocumentFolder, "DraroLor Upload Tool", "OutlookAddinUpdater.xml")
        Directory.CreateDirectory(Path.GetDirectoryName(record))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        CloseAll()
        Helper.AddInInstallFolder = InstallFolder
        Connect.IsUpdate = False
    End Sub

    Private Shared Function UpdateForm(dpi As String) As Form
        Return WaitFor(Function(f) f.GetType() Is If(dpi = "192", GetType(frmUpdate192), GetType(frmUpdate)))
    End Function

    ''' <summary>Program and arguments of a running process whose program is a file under the folder with this name, Nothing if none.</summary>
    Private Shared Function RunningFrom(folder As String, program As String, ByRef pid As Integer) As String()
        For Each procDir As String In Directory.GetDirectories("/proc")
            If Not Integer.TryParse(Path.GetFileName(procDir), pid) Then Continue For
            Dim args As String()
            Try
                args = File.ReadAllText(Path.Combine(procDir, "cmdline")).TrimEnd(ChrW(0)).Split(ChrW(0))
            Catch ex As IOException
                Continue For
            End Try
            Dim at = Array.FindIndex(args, Function(a) a.StartsWith(folder) AndAlso Path.GetFileName(a) = program)
            If at >= 0 Then Return args.Skip(at).ToArray()
        Next
        Return Nothing
    End Function

    <Theory, InlineData("96"), InlineData("192")>
    Public Sub ProceedStartsTheUpdaterWhenTheAddInDisconnects(dpi As String)
        Submit(OpenLogin(dpi), "DEMO", "jsmith", "Demo2024")
        Dim dialog = UpdateForm(dpi)
        Assert.Equal("2099-12-31", Ctl(Of Label)(dialog, "lblUpdateDate").Text)
        Ui(Sub() Ctl(Of Button)(dialog, "btnNext").PerformClick())
        Assert.True(Connect.IsUpdate)

        ' Outlook closes: the host disconnects the add-in, which starts the updater copied into a
        ' new folder of the user's temp folder, beside the add-in's config that it reads.
        Dim custom As Array = Nothing
        Call New Connect().OnDisconnection(Extensibility.ext_DisconnectMode.ext_dm_HostShutdown, custom)
        Dim pid As Integer, args As String() = Nothing
        For i = 1 To 100
            args = RunningFrom(Path.GetTempPath(), "Update.exe", pid)
            If args IsNot Nothing Then Exit For
            Threading.Thread.Sleep(100)
        Next
        Assert.NotNull(args)
        Diagnostics.Process.GetProcessById(pid).Kill()
        Assert.Equal({"http://127.0.0.1:5080/updates/OutlookAddin.zip", "2099-12-31", dpi}, args.Skip(1))
        Assert.True(File.Exists(Path.Combine(Path.GetDirectoryName(args(0)), "Outlook.dll.config")))
        ' Not the copy in the public documents folder, which every user of the machine may write to.
        Assert.NotEqual(Path.Combine(Helper.PublicDocumentFolder, "Update.exe"), args(0))
        Assert.False(Connect.IsUpdate)
    End Sub

    <Theory, InlineData("96"), InlineData("192")>
    Public Sub DoNotShowAndCancelPostponeTheDialogUntilTheUpdateDate(dpi As String)
        Submit(OpenLogin(dpi), "DEMO", "jsmith", "Demo2024")
        Dim dialog = UpdateForm(dpi)
        Ui(Sub() Ctl(Of CheckBox)(dialog, "chkDoNotShow").Checked = True)
        Post(Sub() Ctl(Of Button)(dialog, "btnCancel").PerformClick())
        ' Closing the dialog opens the upload form (the variant for the screen's DPI).
        WaitFor(Function(f) TypeOf f Is frmAddIn OrElse TypeOf f Is frmAddIn192)
        Assert.True(Eventually(Function() Not dialog.Visible))
        Assert.Equal("1", Xml.Linq.XDocument.Load(record).Descendants("check").Single().Value)

        ' The next login reads the record: no dialog before the service's update date.
        CloseAll()
        Helper.Username = "" : Helper.Password = ""
        Submit(OpenLogin(dpi), "DEMO", "jsmith", "Demo2024")
        WaitFor(Function(f) f.GetType() Is If(dpi = "192", GetType(frmAddIn192), GetType(frmAddIn)))
        Assert.False(Ui(Function() Application.OpenForms.OfType(Of frmUpdate).Any() OrElse Application.OpenForms.OfType(Of frmUpdate192).Any()))

        ' A record saying "show" (the box unticked) brings the dialog back.
        CloseAll()
        Helper.Username = "" : Helper.Password = ""
        File.WriteAllText(record, File.ReadAllText(record).Replace("<check>1</check>", "<check>0</check>"))
        Submit(OpenLogin(dpi), "DEMO", "jsmith", "Demo2024")
        UpdateForm(dpi)
    End Sub
End Class
