Imports System.Runtime.InteropServices
Imports System.Reflection
Imports Microsoft.Office.Core
Imports Extensibility
Imports System.Xml
Imports Microsoft.Office.Interop.Outlook
Imports System.IO
''' <summary>
''' The object for implementing an Add-in.
''' </summary>
''' <seealso class='IDTExtensibility2' />
<GuidAttribute("13B655B7-9D02-4F21-BFCC-014342CF875E"), ProgId("Outlook.Connect")> _
Partial Public Class Connect
    Implements Extensibility.IDTExtensibility2
    Public Selection As Selection
    Private WithEvents applicationObject As Microsoft.Office.Interop.Outlook.Application
    Private addInInstance As Object
    ''' <summary>
    ''' Shared update state, set from outside this class and read only when the add-in
    ''' disconnects.
    ''' </summary>
    Private Shared mIsUpdate As Boolean = False
    Private Shared mURL As String = ""
    Private Shared mUpdateDate As String = ""
    Public Shared Property IsUpdate() As Boolean
        Get
            Return Connect.mIsUpdate
        End Get
        Set(ByVal value As Boolean)
            Connect.mIsUpdate = value
        End Set
    End Property
    Public Shared Property UpdateURL() As String
        Get
            Return Connect.mURL
        End Get
        Set(ByVal value As String)
            Connect.mURL = value
        End Set
    End Property
    Public Shared Property UpdateDate() As String
        Get
            Return Connect.mUpdateDate
        End Get
        Set(ByVal value As String)
            Connect.mUpdateDate = value
        End Set
    End Property
    Dim menuBar As CommandBar
    Dim newMenuBar As CommandBarPopup
    Dim btnUpload As CommandBarButton
    Dim btnViewQueue As CommandBarButton
    Dim menuTag As String = "A unique tag"
    Dim menuViewQueueTag As String = "View Queue"
    Dim explorer As Explorer
    Dim count As Integer
    Dim objFrmLogin As frmLogin192
    Dim objFrmQueue As frmQueue192
    Dim flagOnDisconnect As Boolean = False

    '''<summary>Implements the OnBeginShutdown method of the IDTExtensibility2 interface. Receives notification that the Add-in is being unloaded.</summary>
    '''<param name='custom'>Array of parameters that are host application specific.</param>
    Public Sub OnBeginShutdown(ByRef custom As System.Array) Implements Extensibility.IDTExtensibility2.OnBeginShutdown

    End Sub

    '''<summary>Implements the OnAddInsUpdate method of the IDTExtensibility2 interface. Receives notification when the collection of Add-ins has changed.</summary>
    '''<param name='custom'>Array of parameters that are host application specific.</param>
    Public Sub OnAddInsUpdate(ByRef custom As System.Array) Implements Extensibility.IDTExtensibility2.OnAddInsUpdate

    End Sub

    '''<summary>Implements the OnStartupComplete method of the IDTExtensibility2 interface. Receives notification that the host application has completed loading.</summary>
    '''<param name='custom'>Array of parameters that are host application specific.</param>
    Public Sub OnStartupComplete(ByRef custom As System.Array) Implements Extensibility.IDTExtensibility2.OnStartupComplete
        explorer = applicationObject.ActiveExplorer
        ' Buttons are found by tag, so any button with these tags left from an earlier load is
        ' removed before new ones are added.
        RemoveMenubar()
        AddMenuBar()
    End Sub

    '''<summary>Implements the OnDisconnection method of the IDTExtensibility2 interface. Receives notification that the Add-in is being unloaded.</summary>
    '''<param name='RemoveMode'>Describes how the Add-in is being unloaded.</param>
    '''<param name='custom'>Array of parameters that are host application specific.</param>
    Public Sub OnDisconnection(ByVal RemoveMode As Extensibility.ext_DisconnectMode, ByRef custom As System.Array) Implements Extensibility.IDTExtensibility2.OnDisconnection
        ' Empty credentials make both toolbar buttons show the login form next time.
        Helper.Password = ""
        Helper.Username = ""
        Helper.FileClaimList = Nothing
        flagOnDisconnect = True
        Helper.WriteLog(vbNewLine & Now & vbNewLine & "OnDisconnection", "")
        ' The updater runs from a copy in a new folder under the user's temp folder, not from
        ' the install folder, with a copy of the add-in's config, which it reads beside itself.
        If mIsUpdate = True Then
            Dim tempPath As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
            IO.Directory.CreateDirectory(tempPath)
            Dim pro As Process
            Helper.WriteLog(vbNewLine & Now & vbNewLine & "IsUpdate='True'", "")
            ' File.Copy without overwrite throws if the target exists, so old copies are
            ' deleted first.
            If IO.File.Exists(Path.Combine(tempPath, "Update.exe")) Then
                IO.File.Delete(Path.Combine(tempPath, "Update.exe"))
            End If
            If IO.File.Exists(Path.Combine(tempPath, "ICSharpCode.SharpZipLib.dll")) Then
                IO.File.Delete(Path.Combine(tempPath, "ICSharpCode.SharpZipLib.dll"))
            End If
            Helper.WriteLog(vbNewLine & Now & vbNewLine & "Deleted files if exists", "")
            'copy files if exists in temp folder
            IO.File.Copy(Path.Combine(My.Application.Info.DirectoryPath, "Update.exe"), Path.Combine(tempPath, "Update.exe"))
            IO.File.Copy(Path.Combine(My.Application.Info.DirectoryPath, "ICSharpCode.SharpZipLib.dll"), Path.Combine(tempPath, "ICSharpCode.SharpZipLib.dll"))
            IO.File.Copy(Path.Combine(My.Application.Info.DirectoryPath, "Outlook.dll.config"), Path.Combine(tempPath, "Outlook.dll.config"))
            Helper.WriteLog(vbNewLine & Now & vbNewLine & "files copied on temp location", "")
            pro = New Process
            pro.StartInfo.FileName = Path.Combine(tempPath, "Update.exe")

            ' The three values are joined by spaces, so each is a single argument only if it
            ' contains no space.
            pro.StartInfo.Arguments = mURL & " " & mUpdateDate & " " & Helper.SystemDPI
            Helper.WriteLog(vbNewLine & Now & vbNewLine & "mURL->" & mURL & "mUpdateDate->" & mUpdateDate, "")
            pro.Start()
        End If
        ' Cleared so a later call does not launch the updater again.
        Connect.mIsUpdate = False
    End Sub
    Private Delegate Sub DlgQueueForm()
    '''<summary>Implements the OnConnection method of the IDTExtensibility2 interface. Receives notification that the Add-in is being loaded.</summary>
    '''<param name='application'>Root object of the host application.</param>
    '''<param name='connectMode'>Describes how the Add-in is being loaded.</param>
    '''<param name='addInInst'>Object representing this Add-in.</param>
    '''<param name='custom'>Array of parameters that are host application specific.</param>
    Public Sub OnConnection(ByVal application As Object, ByVal connectMode As Extensibility.ext_ConnectMode, ByVal addInInst As Object, ByRef custom As System.Array) Implements Extensibility.IDTExtensibility2.OnConnection
        applicationObject = CType(application, Microsoft.Office.Interop.Outlook.Application)
        addInInstance = addInInst
        ' This receives the add-in instance object, not the Outlook application.
        Helper.ApplicationObject = addInInstance
    End Sub

    Sub AppExit(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Runs OnDisconnection only if it has not run yet, as a host shutdown.
        If flagOnDisconnect = False Then
            OnDisconnection(ext_DisconnectMode.ext_dm_HostShutdown, Nothing)

        End If
    End Sub

    Private Sub RemoveMenubar()
        ' Only visible buttons with a matching tag are found. A hidden one stays in place.
        Dim btnFiletrac As CommandBarButton = applicationObject.ActiveExplorer.CommandBars("Standard").FindControl(Type:=MsoControlType.msoControlButton, Id:=System.Type.Missing, Tag:=menuTag, Visible:=True, Recursive:=True)
        If btnFiletrac IsNot Nothing Then
            btnFiletrac.Delete(True)
        End If
        Dim btnViewQueue As CommandBarButton = applicationObject.ActiveExplorer.CommandBars("Standard").FindControl(Type:=MsoControlType.msoControlButton, Id:=System.Type.Missing, Tag:=menuViewQueueTag, Visible:=True, Recursive:=True)
        If btnViewQueue IsNot Nothing Then
            btnViewQueue.Delete(True)
        End If
    End Sub
    Public Sub btnUpload_Click(ByVal buttonControl As CommandBarButton, ByRef Cancel As Boolean)
        ' Login is shown only when both values are empty. If just one is empty, the form
        ' checks below run instead.
        If Helper.Username = "" AndAlso Helper.Password = "" Then
            ' "192" selects the high-DPI form variants. Any other value uses the standard
            ' forms.
            If Helper.SystemDPI = "192" Then
                Dim objFrmLogin As New frmLogin192
                objFrmLogin.Show()
            Else
                Dim objFrmLogin As New frmLogin
                objFrmLogin.Show()
            End If
        ElseIf Helper.IsAddInFormOpen = False AndAlso Helper.IsQueueFormOpen = False Then
            If Helper.SystemDPI = "192" Then
                Dim addinForm As New frmAddIn192
                Helper.IsAddInFormOpen = True
                ' A config version of "1.2.3" gives "1.2.3/32 bit".
                addinForm.Version = GetCurrentVersionValue() & "/32 bit"
                addinForm.Show()
            Else
                Dim addinForm As New frmAddIn
                Helper.IsAddInFormOpen = True
                addinForm.Version = GetCurrentVersionValue() & "/32 bit"
                addinForm.Show()
            End If
        Else
            MessageBox.Show("Can not open the form as other form is already opened.", "Upload", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub
    Public Sub btnViewQueue_Click(ByVal buttonControl As CommandBarButton, ByRef Cancel As Boolean)
        ' Set before the login check, so it is true on every path, including the login form.
        Helper.ViewQueue = True
        If Helper.Username = "" AndAlso Helper.Password = "" Then
            If Helper.SystemDPI = "192" Then
                Dim objFrmLogin As New frmLogin192
                objFrmLogin.Show()
            Else
                Dim objFrmLogin As New frmLogin
                objFrmLogin.Show()
            End If
        ElseIf Helper.IsAddInFormOpen = False AndAlso Helper.IsQueueFormOpen = False Then
            If Helper.SystemDPI = "192" Then
                Dim objFrmQueue As New frmQueue192
                Helper.IsQueueFormOpen = True
                objFrmQueue.Show()
            Else
                Dim objFrmQueue As New frmQueue
                Helper.IsQueueFormOpen = True
                objFrmQueue.Show()
            End If
        Else
            MessageBox.Show("Can not open the form as other form is already opened.", "View Queue", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub
    Private Sub ShowLoginForm()
    End Sub
    Private Sub ShowQueueForm()

    End Sub
    Public Sub explorer_SelectionChange()

        ' Buttons are enabled only when something is selected and count is nonzero. A folder
        ' switch sets count to 0, so the first selection change after it always disables both
        ' buttons and sets count to 1. Only a later change with one or more items selected
        ' enables them again.
        If applicationObject.ActiveExplorer.Selection.Count > 0 AndAlso count <> 0 Then
            btnUpload.Enabled = True
            btnViewQueue.Enabled = True
        Else
            count = 1
            btnUpload.Enabled = False
            btnViewQueue.Enabled = False
        End If
    End Sub
    Public Sub explorer_folderSwitch()
        ' Makes the next selection change disable the buttons, as described in
        ' explorer_SelectionChange.
        count = 0
    End Sub
    Private Function GetCurrentVersionValue() As String

        Dim strVersion As String = ""
        Dim xmlDoc As XmlDocument
        Dim xmlNode As XmlNode
        Dim strConfigPath As String = Helper.AddInInstallFolder & "\Outlook.dll.config"
        Dim isVersionFetched As Boolean = False

        Try
            xmlDoc = New XmlDocument()
            ' No external resource such as a DTD is fetched while loading the config.
            xmlDoc.XmlResolver = Nothing
            If File.Exists(strConfigPath) Then
                xmlDoc.Load(strConfigPath)
                ' ChildNodes(1) is the second top-level node, the root when an XML declaration
                ' comes first. The root needs at least four children. The fourth must be named
                ' "Version", and its first child's text is the version.
                xmlNode = xmlDoc.ChildNodes(1)
                If xmlNode.ChildNodes.Count > 3 Then
                    xmlNode = xmlDoc.ChildNodes(1).ChildNodes(3)
                    If xmlNode.Name = "Version" Then
                        Dim xmlNode1 As XmlNode
                        xmlNode1 = xmlNode.FirstChild
                        strVersion = xmlNode1.InnerText
                        isVersionFetched = True
                    End If
                End If
            End If
        Catch ex As System.Exception
            ' The error is logged and then rethrown to the caller.
            Helper.WriteLog(vbNewLine & Now & vbNewLine & ex.Message & vbNewLine & ex.Source & vbNewLine & ex.StackTrace, "")
            Throw ex
        Finally
            xmlDoc = Nothing
        End Try
        ' Returns "" when the file is missing or the expected node is not found.
        Return strVersion
    End Function
End Class
