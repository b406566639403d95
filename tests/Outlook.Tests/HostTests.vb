Imports System.Windows.Forms
Imports Extensibility
Imports Microsoft.Office.Core
Imports OutlookApp = Microsoft.Office.Interop.Outlook.Application
Imports Microsoft.Office.Interop.Outlook

''' <summary>The add-in's start as the Outlook host stand-in does it.</summary>
Public Class HostTests
    ''' <summary>
    ''' The Tag values by which the Upload and View Queue buttons are found on the Standard command
    ''' bar; OpenLogin and QueueTests search by the same strings.
    ''' </summary>
    Private Const UploadTag As String = "A unique tag", QueueTag As String = "View Queue"

    ''' <summary>Loads the add-in as Outlook does: the class registered as "Outlook.Connect", through IDTExtensibility2.</summary>
    Private Shared Sub LoadAddIn(app As OutlookApp)
        ' Creating the object by ProgID goes through its COM registration, so the registered class
        ' is what gets loaded; it is then driven only through IDTExtensibility2, in host order:
        ' OnConnection, then OnStartupComplete.
        Dim addIn = CType(CreateObject("Outlook.Connect"), IDTExtensibility2)
        Dim custom As Array = New Object() {}
        addIn.OnConnection(app, ext_ConnectMode.ext_cm_Startup, New COMAddIn With {.ProgId = "Outlook.Connect"}, custom)
        addIn.OnStartupComplete(custom)
    End Sub

    Private Shared Function Buttons(explorer As Explorer, tag As String) As CommandBarButton()
        ' Matching by Tag lets a test count every button a load added, including any left over
        ' from an earlier load.
        Return explorer.CommandBars("Standard").Controls.OfType(Of CommandBarButton)().Where(Function(b) b.Tag = tag).ToArray()
    End Function

    <Fact>
    Public Sub Load_AddsBothButtons_EnabledBySelectionAfterFolderSwitch()
        Dim app As New OutlookApp
        Dim explorer = app.ActiveExplorer()
        Dim mail = explorer.CurrentFolder.Items.Add()
        LoadAddIn(app)
        Dim upload = Buttons(explorer, UploadTag).Single(), queue = Buttons(explorer, QueueTag).Single()
        ' Right after loading nothing is selected, so both buttons must start disabled.
        Assert.False(upload.Enabled OrElse queue.Enabled)
        explorer.CurrentFolder = explorer.CurrentFolder  ' a folder switch; it clears the selection
        Assert.False(upload.Enabled OrElse queue.Enabled)
        explorer.AddToSelection(mail)
        ' Both buttons follow the selection together: adding a mail enables them, and clearing it
        ' disables them again.
        Assert.True(upload.Enabled AndAlso queue.Enabled)
        explorer.ClearSelection()
        Assert.False(upload.Enabled OrElse queue.Enabled)
    End Sub

    <Fact>
    Public Sub SecondLoad_RemovesFirstLoadsButtons()
        Dim app As New OutlookApp
        Dim explorer = app.ActiveExplorer()
        LoadAddIn(app)
        Dim first = Buttons(explorer, UploadTag).Concat(Buttons(explorer, QueueTag)).ToArray()
        LoadAddIn(app)
        Dim second = Buttons(explorer, UploadTag).Concat(Buttons(explorer, QueueTag)).ToArray()
        ' Exactly two buttons after the second load, none of them from the first, shows the first
        ' load's buttons were removed rather than kept beside new ones.
        Assert.Equal(2, second.Length)
        Assert.Empty(second.Intersect(first))
    End Sub

    <Fact>
    Public Sub Buttons_OpenLoginForm_ForTheScreenDpi()
        Dim app As New OutlookApp
        Dim explorer = app.ActiveExplorer()
        Dim mail = explorer.CurrentFolder.Items.Add()
        LoadAddIn(app)
        explorer.CurrentFolder = explorer.CurrentFolder
        explorer.AddToSelection(mail)
        ' With no credentials in Helper, a button click opens the login form instead of going on
        ' with a session.
        Helper.Username = "" : Helper.Password = ""
        Try
            ' Read again from the screen through user32's GetDC: 96 under Xvfb.
            Helper.SystemDPI = ""
            Ui(Sub() Buttons(explorer, UploadTag).Single().Execute())
            Dim login As Form = WaitFor(Of frmLogin)()
            Ui(Sub() login.Close())
            ' A forced "192" must give the 192 login variant; the View Queue button also sets
            ' Helper.ViewQueue, asserted below.
            Helper.SystemDPI = "192"
            Ui(Sub() Buttons(explorer, QueueTag).Single().Execute())
            login = WaitFor(Of frmLogin192)()
            Assert.True(Helper.ViewQueue)
            Ui(Sub() login.Close())
        Finally
            Helper.SystemDPI = ""
            Helper.ViewQueue = False
        End Try
    End Sub
End Class
