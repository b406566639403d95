Imports System.IO
Imports System.Net
Imports System.Runtime.InteropServices
Imports System.Security.Cryptography
Imports System.Xml
''' <summary>
''' State shared by the add-in's forms for one session (the login fills it, OnDisconnection clears
''' the credentials) and the helpers they call.
''' </summary>
Public Module Helper
    <DllImport("user32.dll")> _
    Public Function GetDC(ByVal hWnd As HandleRef) As IntPtr
    End Function
    <DllImport("user32.dll")> _
    Private Function ReleaseDC(ByVal hWnd As HandleRef, ByVal hDC As IntPtr) As Integer
    End Function
    Private mSystemDPI As String = ""
    Private mPublicDocumentFolder As String = System.Environment.GetFolderPath(System.Environment.SpecialFolder.CommonDocuments)
    Private mAddInInstallFolder As String = System.IO.Path.GetDirectoryName((System.Reflection.Assembly.GetExecutingAssembly().Location))

    Public Username As String = ""
    Public Password As String = ""
    Public CompanyID As String = ""
    Public AcId As Integer
    Public RoleID As Integer
    Public UserID As Integer
    Public ACname As String = ""
    Public UserFname As String = ""
    Public UserLname As String = ""
    Public EmailLogTo As String = ""
    Public reppath As String = ""
    Public reprootpath As String = ""
    Public reprootpathE As String = ""
    Public systemURL As String = ""
    Public ServiceURLDate As String = ""
    Public DateFormat As String = "MM/dd/yyyy"
    Public ViewQueue As Boolean = False
    Public IsAddInFormOpen As Boolean = False
    Public IsQueueFormOpen As Boolean = False
    Public IsNameListFormOpen As Boolean = False
    Public FileClaimList As DataSet
    ' 1 = File#, 2 = Claim#.
    Public FileClaim As Integer
    Public UploadOption As Integer
    Public UploadEmailBody As Integer
    Public IncludeAttachment As Boolean = False
    Public IncludeHeader As Boolean = False
    Public FTPHost As String = ""
    Public FTPUserId As String = ""
    Public FTPPassword As String = ""
    Public FTPLicenceKey As String = ""
    Public FTPUploadDir As String = ""
    Public proxyObject As IWebProxy
    Public ApplicationObject As Object
    Public SecurityManager1 As New SecurityManager.SecurityManager

    Public Property SystemDPI() As String
        Get
            If mSystemDPI = "" Then
                mSystemDPI = GetDPI()
            End If
            Return mSystemDPI
        End Get
        Set(ByVal value As String)
            mSystemDPI = value
        End Set
    End Property
    Public Property PublicDocumentFolder() As String
        Get
            Return mPublicDocumentFolder
        End Get
        Set(ByVal value As String)
            mPublicDocumentFolder = value
        End Set
    End Property
    Public Property AddInInstallFolder() As String
        Get
            Return mAddInInstallFolder
        End Get
        Set(ByVal value As String)
            mAddInInstallFolder = value
        End Set
    End Property

    ''' <summary>
    ''' The screen's DPI, read afresh each call (SystemDPI keeps the first reading); the update
    ''' dialogs read it too. A null window handle gives the whole screen's device context.
    ''' </summary>
    Friend Function GetDPI() As String
        Dim lIntPtr As IntPtr = GetDC(Nothing)
        Try
            Using lgraphics As Graphics = Graphics.FromHdc(lIntPtr)
                Return lgraphics.DpiX.ToString
            End Using
        Finally
            ReleaseDC(Nothing, lIntPtr)
        End Try
    End Function

    ''' <summary>Folder of the queue files and the proxy setting; created when missing.</summary>
    Public Function GetPath() As String
        Dim mPath As String = PublicDocumentFolder & "\OutlookAddIn"
        If Not Directory.Exists(mPath) Then
            Directory.CreateDirectory(mPath)
        End If
        Return mPath
    End Function

    ''' <summary>Name of the queue folder of one Outlook store: store IDs are too long for a path, so a hash of it.</summary>
    Public Function GetStroreLocationNew(ByVal StoreID As String) As String
        Using md5Hash As MD5 = MD5.Create()
            Return BitConverter.ToString(md5Hash.ComputeHash(System.Text.Encoding.UTF8.GetBytes(StoreID))).Replace("-", "")
        End Using
    End Function

    Public Function GetStroreLocation(ByVal StoreID As String) As String
        Return GetStroreLocationNew(StoreID)
    End Function

    ''' <summary>Appends to today's log, PublicDocumentFolder\Log\dd-MMM-yyyy.txt (the file frmEmailLog sends).</summary>
    Public Sub WriteLog(ByVal sMessage As String, Optional ByVal sMessagestackTrace As String = "")
        Dim mlogPath As String = PublicDocumentFolder & "\Log\"
        If Not Directory.Exists(mlogPath) Then
            Directory.CreateDirectory(mlogPath)
        End If
        Using stw As New StreamWriter(mlogPath & Format(Now.Date, "dd-MMM-yyyy") & ".txt", True)
            stw.WriteLine(sMessage)
            If sMessagestackTrace <> "" Then stw.WriteLine(sMessagestackTrace)
        End Using
    End Sub

    ''' <summary>Deletes logs 15 days old or older.</summary>
    Public Sub RemoveLogFiles()
        Try
            For Each fls As String In Directory.GetFiles(PublicDocumentFolder & "\Log")
                If DateDiff(DateInterval.Day, File.GetCreationTime(fls).Date, Now.Date) >= 15 Then
                    File.Delete(fls)
                End If
            Next
        Catch ex As Exception
            WriteLog(vbCrLf & Now() & vbCrLf & ex.Message & vbCrLf & ex.Source & vbCrLf & ex.StackTrace)
        End Try
    End Sub

    ''' <summary>Sets proxyObject from the ProxySetting.xml frmProxySetting saves; Nothing (the default proxy) without one.</summary>
    Public Sub SetProxyObject()
        Dim path As String = GetPath() & "\ProxySetting.xml"
        proxyObject = Nothing
        If File.Exists(path) Then
            Dim ds As New DataSet
            ds.ReadXml(path)
            Dim row As DataRow = ds.Tables("ProxySetting").Rows(0)
            Dim proxy As New WebProxy(row("ProxyServer").ToString.Trim, CInt(row("ProxyPort").ToString.Trim))
            proxy.Credentials = New NetworkCredential(row("ProxyUserName").ToString.Trim, UnprotectProxyPassword(row("ProxyPassword").ToString.Trim))
            proxyObject = proxy
        End If
    End Sub

    ''' <summary>The proxy password as ProxySetting.xml keeps it: encrypted for the current user.</summary>
    Public Function ProtectProxyPassword(ByVal password As String) As String
        Return Convert.ToBase64String(ProtectedData.Protect(System.Text.Encoding.UTF8.GetBytes(password), Nothing, DataProtectionScope.CurrentUser))
    End Function

    ''' <summary>The password ProtectProxyPassword kept; a file saved before holds it as plain text.</summary>
    Public Function UnprotectProxyPassword(ByVal stored As String) As String
        Try
            Return System.Text.Encoding.UTF8.GetString(ProtectedData.Unprotect(Convert.FromBase64String(stored), Nothing, DataProtectionScope.CurrentUser))
        Catch ex As Exception
            Return stored
        End Try
    End Function

    ''' <summary>Value of an appSettings key in Outlook.dll.config beside the add-in; "" when absent.</summary>
    Public Function GetConfigValueFromKey(ByVal key As String) As String
        Dim xDoc As New XmlDocument
        xDoc.XmlResolver = Nothing
        xDoc.Load(AddInInstallFolder & "\Outlook.dll.config")
        For Each node As XmlNode In xDoc.SelectNodes("/configuration/appSettings/add")
            If node.Attributes("key") IsNot Nothing AndAlso node.Attributes("key").Value = key Then
                Return node.Attributes("value").Value
            End If
        Next
        Return ""
    End Function

    ''' <summary>
    ''' Opens a file in the program the desktop associates with it: the Windows shell, or on Mono
    ''' (whose shell execute opens no documents) the freedesktop xdg-open, given the path with "/".
    ''' </summary>
    Public Sub OpenFile(ByVal fileName As String)
        If Environment.OSVersion.Platform = PlatformID.Unix Then
            Process.Start(New ProcessStartInfo("xdg-open", """" & fileName.Replace("\"c, "/"c) & """") With {.UseShellExecute = False})
        Else
            Process.Start(fileName)
        End If
    End Sub

    ''' <summary>
    ''' Mono's DataGridView never raises RowHeaderMouseDoubleClick, only the grid's own MouseDoubleClick:
    ''' for a double click there on a row header under Mono, the arguments RowHeaderMouseDoubleClick would
    ''' have had; else Nothing (.NET raises the event itself).
    ''' </summary>
    Public Function MonoRowHeaderDoubleClick(ByVal grid As DataGridView, ByVal e As MouseEventArgs) As DataGridViewCellMouseEventArgs
        Dim hit As DataGridView.HitTestInfo = grid.HitTest(e.X, e.Y)
        If Type.GetType("Mono.Runtime") Is Nothing OrElse hit.Type <> DataGridViewHitTestType.RowHeader Then Return Nothing
        Return New DataGridViewCellMouseEventArgs(-1, hit.RowIndex, e.X, e.Y, e)
    End Function

    ''' <summary>This machine's first IPv4 address, "" when it has none.</summary>
    Public Function GetIPAddress() As String
        For Each address As IPAddress In Dns.GetHostEntry(Dns.GetHostName()).AddressList
            If address.AddressFamily = Sockets.AddressFamily.InterNetwork Then
                Return address.ToString()
            End If
        Next
        Return ""
    End Function
End Module
