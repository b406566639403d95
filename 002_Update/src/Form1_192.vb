Imports System.Threading
Imports System.Globalization
Imports ICSharpCode.SharpZipLib.Core
Imports ICSharpCode.SharpZipLib.Zip
Imports System.Xml
Imports System.Security.Cryptography
Imports System.Text
Imports System.IO
Public Class Form1_192
    ''' <summary>
    ''' Download address of the update package; its text after the last "/" becomes the local file
    ''' name in btnNext_Click.
    ''' </summary>
    Private strURL As String
    Private strAppPath As String
    ''' <summary>
    ''' Date text for the update deadline, parsed in Form1_Load under the en-us culture, so it is
    ''' read month-first.
    ''' </summary>
    Private strUpdateDate As String
    ''' <summary>
    ''' Set only after a successful install; UpdateUpdaterXMLFile then deletes the settings file
    ''' without writing it again.
    ''' </summary>
    Private flagProceed As Boolean = False
    ''' <summary>
    ''' Shared and set when the type is first used; GetPath creates the OutlookAddIn folder at that
    ''' moment, so the log folder's parent exists before any WriteLog call.
    ''' </summary>
    Private Shared mlogPath As String = GetPath() & "\log\"

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    ''' <summary>
    ''' Stores the package URL and update date, then writes a start banner to the daily log. The
    ''' parameterless constructor leaves both fields Nothing.
    ''' </summary>
    Public Sub New(ByVal pURL As String, ByVal pUpdateDate As String)

        Me.InitializeComponent()
        Me.strURL = pURL
        Me.strUpdateDate = pUpdateDate
        WriteLog("------------------UPDATER GOING TO START.-------------------------")
        WriteLog("------------------------------------------------------------------")
        WriteLog("*************************" & Now & "***********************************")
        WriteLog("URL = " & Me.strURL)
        WriteLog("UpdateDate = " & Me.strUpdateDate)

    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click

        Me.Close()

    End Sub

    ''' <summary>
    ''' Runs on every close, including the Close after a successful install. It saves the checkbox
    ''' state as 1 or 0. An error is shown and logged, but the close still goes ahead.
    ''' </summary>
    Private Sub Form1_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        Try
            If chkDoNotShow.Checked = True Then
                UpdateUpdaterXMLFile(1)
            Else
                UpdateUpdaterXMLFile(0)
            End If

        Catch ex As Exception
            MessageBox.Show("Error Occured: " & ex.Message, "Outlook Addin Updater", MessageBoxButtons.OK, MessageBoxIcon.Error)
            WriteLog(vbCrLf & Now() & vbCrLf & ex.Message & vbCrLf & ex.Source & vbCrLf & ex.StackTrace)
        End Try
    End Sub

    ''' <summary>
    ''' Always deletes the existing settings file first. It writes a new one only while flagProceed
    ''' is False, so after an update the file stays gone. The file is written as UpdaterVersion,
    ''' then Version, with a "ver" child left empty and a "check" child holding the flag. Errors are
    ''' swallowed, and the writer is closed in Finally.
    ''' </summary>
    Public Sub UpdateUpdaterXMLFile(ByVal mDoNotShowThisMsg As Integer)
        Dim strUpdaterVersion As String
        Dim xmlTxtWrt As Xml.XmlTextWriter
        strUpdaterVersion = ""
        Try

            Dim strFile As String = Helper.PublicDocumentFolder & "\DraroLor Upload Tool\OutlookAddinUpdater.xml"


            If System.IO.File.Exists(strFile) Then
                System.IO.File.Delete(strFile)
            End If

            If Not System.IO.File.Exists(strFile) And Not flagProceed Then

                xmlTxtWrt = New Xml.XmlTextWriter(strFile, Encoding.Default)
                'with each write to the file you can specify formating 
                xmlTxtWrt.WriteStartDocument()
                xmlTxtWrt.WriteComment("UpdaterVersion")
                'write the start tag of the parent node 
                xmlTxtWrt.WriteStartElement("UpdaterVersion")
                xmlTxtWrt.WriteStartElement("Version")
                xmlTxtWrt.WriteElementString("ver", strUpdaterVersion)
                ' The integer flag is written as element text, so SetCheckBoxValue later reads
                ' back the string "1" or "0".
                xmlTxtWrt.WriteElementString("check", mDoNotShowThisMsg)

                xmlTxtWrt.WriteEndElement()
                xmlTxtWrt.Flush()
            End If
        Catch ex As Exception
        Finally

            If Not xmlTxtWrt Is Nothing Then
                xmlTxtWrt.Close()
            End If
            xmlTxtWrt = Nothing
        End Try
    End Sub

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        lblUpdateDate.Text = Me.strUpdateDate
        chkDoNotShow.Text = "Do not show this message till " & Me.strUpdateDate
        ' The culture is set before Convert.ToDateTime so the date string parses the same way on
        ' any machine.
        Thread.CurrentThread.CurrentCulture = New System.Globalization.CultureInfo("en-us")

        ' A deadline of today or earlier makes the update mandatory. The Cancel button, the window
        ' close box, the postpone labels and the checkbox are hidden, and Next is moved to where
        ' they were. Form1_KeyDown also blocks Alt+F4 while Cancel is hidden.
        If Date.Compare(Convert.ToDateTime(Me.strUpdateDate), Date.Today) <= 0 Then
            btnNext.Location = New Point(340, 129)
            btnCancel.Visible = False
            Me.ControlBox = False
            lblOR.Visible = False
            lblCancelUpdate.Visible = False
            lblUpdateDate.Visible = False
            chkDoNotShow.Visible = False
        End If

        SetCheckBoxValue()

    End Sub

#Region "CheckBox- DoNotShowtheMessage"

    ''' <summary>
    ''' Restores the checkbox from the settings file through a DataSet. If the file is missing, mVal
    ''' stays 0 and the box is cleared.
    ''' </summary>
    Private Sub SetCheckBoxValue()
        Dim strFile As String = Helper.PublicDocumentFolder & "\DraroLor Upload Tool\OutlookAddinUpdater.xml"
        Dim mDataSet = New DataSet()
        Dim mDataTable = New DataTable()

        Dim mVal As Short = 0
        If IO.File.Exists(strFile) Then
            mDataSet.ReadXml(strFile)
            mDataTable = mDataSet.Tables(0)
            ' With several rows, the last row's "check" value wins. Its text is converted to
            ' Short, and only 1 ticks the box.
            For Each row As DataRow In mDataTable.Rows
                mVal = row("check")
            Next
        End If
        If mVal = 1 Then
            chkDoNotShow.Checked = True
        Else
            chkDoNotShow.Checked = False
        End If

    End Sub
#End Region

    ''' <summary>
    ''' Does nothing while Outlook is running. Otherwise it downloads the package, backs up the
    ''' add-in config to the temp folder, uninstalls the old product by its MSI product code, and
    ''' unzips the package next to itself. It then installs OutlookSetup.msi from that folder. The
    ''' Finally block restores the first panel on every exit path.
    ''' </summary>
    Private Sub btnNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNext.Click
        Dim strProductName = My.Application.Info.Title
        Dim strConfigPath As String = Helper.AddInInstallFolder & "\Outlook.dll.config"
        Dim strLocalConfigTempPath As String
        Dim strMsiFileName = "OutlookSetup.msi"
        Try

            Me.pnUpdate.Visible = False
            Me.pnSecond.Visible = True
            If GetOutlook() = False Then
                Dim TargetFile As String
                ' For example, a URL ending in "/files/Update.zip" gives "<app
                ' folder>\Update.zip". A download there replaces any existing file, and the
                ' connection timeout is 10000 ms.
                TargetFile = IO.Path.Combine(My.Application.Info.DirectoryPath, _
                                            strURL.Substring(strURL.LastIndexOf("/") + 1))
                WriteLog("TargetFile = " & TargetFile)
                WriteLog("URL = " & strURL)

                ' No progress dialog: Mono's VB runtime fails to build it; pnSecond shows the update is under way.
                My.Computer.Network.DownloadFile(strURL, TargetFile, "", "", False, 10000, True)
                strLocalConfigTempPath = My.Computer.FileSystem.SpecialDirectories.Temp
                If Not IO.Directory.Exists(strLocalConfigTempPath) Then
                    IO.Directory.CreateDirectory(strLocalConfigTempPath)
                End If
                strLocalConfigTempPath = strLocalConfigTempPath & "\Outlook.dll.config"
                WriteLog("LocalTemp Path = " & strLocalConfigTempPath)
                WriteLog("ConfigPath = " & strConfigPath)
                ' Copies the current Outlook.dll.config aside before the uninstall can remove it.
                ' The copy overwrites any earlier one and is deleted only after a successful
                ' install.
                IO.File.Copy(strConfigPath, strLocalConfigTempPath, True)
                Dim mProcess As Process
                mProcess = New Process()
                mProcess.StartInfo.FileName = Path.Combine(System.Environment.GetFolderPath(System.Environment.SpecialFolder.System), "msiexec.exe")
                ' /x removes the installed product identified by this code. /qb shows a basic
                ' progress UI, and WaitForExit keeps the next steps from starting until removal
                ' ends.
                mProcess.StartInfo.Arguments = "/x " & Chr(34) & "{D7515E91-9E7F-4082-92AB-A21D740EE0B2}" & Chr(34) & " /qb "
                mProcess.Start()
                mProcess.WaitForExit()
                mProcess.Close()
                mProcess = Nothing

                If IO.File.Exists(TargetFile) Then
                    ' UnZipFile returns True only when extraction failed, so a bad archive stops
                    ' the handler before any install is attempted.
                    If UnZipFile(TargetFile, True) Then Exit Sub
                End If
                Dim strMsiFilePath As String
                ' The MSI is expected beside the downloaded archive, which is the folder the
                ' archive was extracted into.
                strMsiFilePath = IO.Path.Combine(IO.Path.GetDirectoryName(TargetFile), strMsiFileName)
                strMsiFilePath = " /i " & Chr(34) & strMsiFilePath & Chr(34) & " /qb"
                mProcess = New Process()
                mProcess.StartInfo.FileName = Path.Combine(System.Environment.GetFolderPath(System.Environment.SpecialFolder.System), "msiexec.exe")
                mProcess.StartInfo.Arguments = strMsiFilePath
                mProcess.Start()
                mProcess.WaitForExit()
                ' 0 is success and 3010 success that asks for a restart; any other code is a failed
                ' or cancelled install.
                If mProcess.ExitCode <> 0 AndAlso mProcess.ExitCode <> 3010 Then
                    MessageBox.Show("The installer ended with code " & mProcess.ExitCode & ". The update is not installed.", "Update", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Sub
                End If
                mProcess.Close()
                mProcess = Nothing
                IO.File.Delete(strLocalConfigTempPath)
                MessageBox.Show("Update is completed successfully...", "DraroLor- Outlook Addin Update", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                WriteLog("*************************************************************")
                WriteLog(vbCrLf)
                Dim strFile As String = Helper.PublicDocumentFolder & "\DraroLor Upload Tool\OutlookAddinUpdater.xml"
                If System.IO.File.Exists(strFile) Then
                    System.IO.File.Delete(strFile)
                End If
                ' This must be set before Me.Close. FormClosing calls UpdateUpdaterXMLFile, and
                ' the flag stops it from recreating the settings file deleted just above.
                flagProceed = True
                Me.Close()
            Else
                MessageBox.Show("Please close outlook in order to proceed with the update..", "Update", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If
        Catch ex As OperationCanceledException
            Exit Sub
        Catch ex As Exception
            MessageBox.Show(ex.Message & vbCrLf & ex.StackTrace, "Update", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        Finally
            Me.pnUpdate.Visible = True
            Me.pnSecond.Visible = False
        End Try


    End Sub
    ''' <summary>
    ''' Returns True when any process is named OUTLOOK (any case) and its main module is
    ''' OUTLOOK.EXE. An unexpected error counts as "not running".
    ''' </summary>
    Private Function GetOutlook() As Boolean
        Dim bIsOutlook As Boolean = False
        Try
            Dim mProcess As Process() = Process.GetProcesses()
            For Each p As Process In mProcess
                If p.ProcessName.ToUpper = "OUTLOOK" AndAlso p.MainModule.ModuleName.ToUpper = "OUTLOOK.EXE" Then
                    bIsOutlook = True
                    Exit For
                End If
            Next
        Catch ex As System.ComponentModel.Win32Exception
            ' Only MainModule throws this, and only for a process named OUTLOOK: one the updater
            ' may not read is still Outlook running.
            bIsOutlook = True
        Catch ex As Exception
            bIsOutlook = False
        End Try
        Return bIsOutlook
    End Function
    ''' <summary>
    ''' Kills the first matching Outlook process and waits one second for it to exit. Any error is
    ''' ignored.
    ''' </summary>
    Private Sub CloseOutlook()
        Try
            Dim mProcess As Process() = Process.GetProcesses()
            For Each p As Process In mProcess
                If p.ProcessName.ToUpper = "OUTLOOK" AndAlso p.MainModule.ModuleName.ToUpper = "OUTLOOK.EXE" Then
                    p.Kill()
                    Thread.Sleep(1000)
                    Exit For
                End If
            Next
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Extracts every entry matching an empty file filter into the archive's own folder, and can
    ''' delete the archive afterwards. The return value is inverted: False means success and True
    ''' means an error was shown. A failed delete is ignored.
    ''' </summary>
    Public Function UnZipFile(ByVal pZipFilePath As String, Optional ByVal deleteZipFile As Boolean = False) As Boolean

        Dim mIsException As Boolean = False
        Dim mFastZip As ICSharpCode.SharpZipLib.Zip.FastZip = Nothing
        Try
            mFastZip = New FastZip
            mFastZip.ExtractZip(pZipFilePath, System.IO.Path.GetDirectoryName(pZipFilePath), "")
            mFastZip = Nothing
            If deleteZipFile Then
                Try
                    File.Delete(pZipFilePath)
                Catch ex As Exception
                End Try
            End If

            Return mIsException
        Catch e As Exception

            mIsException = True
            MessageBox.Show(e.Message, "Update", MessageBoxButtons.OK, MessageBoxIcon.Error)

            Return mIsException
        Finally

            mFastZip = Nothing

            mIsException = False
        End Try
    End Function

    ''' <summary>
    ''' Merges a server config into a local one by position. The second child of each document is
    ''' taken as the root element, and its second and fourth children as appSettings and Version.
    ''' </summary>
    Private Sub CheckConfig(ByVal OriginalConfig As String, ByVal ConfigOnServer As String)
        Dim mIsUpdated As Boolean = False
        Dim mIndex As Integer

        Dim mDoc As XmlDocument

        Dim mServerDoc As XmlDocument
        Dim serverSetting As XmlNode
        Try
            mDoc = New XmlDocument
            mServerDoc = New XmlDocument
            mDoc.Load(OriginalConfig)
            mServerDoc.Load(ConfigOnServer)
            Dim localAppSettings As XmlNode = mDoc.ChildNodes(1).ChildNodes(1)
            Dim serverAppSettings As XmlNode = mServerDoc.ChildNodes(1).ChildNodes(1)
            If serverAppSettings.Name = "appSettings" Then
                For mIndex = 0 To serverAppSettings.ChildNodes.Count - 1
                    serverSetting = serverAppSettings.ChildNodes(mIndex)
                    ' A server setting is imported only when its element name does not appear
                    ' anywhere in the local appSettings markup.
                    If localAppSettings.OuterXml.IndexOf(serverSetting.Name) = -1 Then
                        Dim xr As XmlNode = mDoc.ImportNode(serverSetting, True)
                        localAppSettings.AppendChild(xr)
                        mIsUpdated = True

                    End If
                Next

            End If
            ' A local root with more than three children is taken to already hold a Version node,
            ' whose first child's text is overwritten from the server. Otherwise the server's
            ' fourth root child is imported and appended.
            If mDoc.ChildNodes(1).ChildNodes.Count > 3 Then
                Dim VerNode_S As XmlNode = mServerDoc.ChildNodes(1).ChildNodes(3)
                If VerNode_S.Name = "Version" Then
                    Dim VerNode As XmlNode = mDoc.ChildNodes(1).ChildNodes(3)
                    Dim x1 As XmlNode = VerNode.FirstChild
                    Dim x2 As XmlNode = VerNode_S.FirstChild
                    x1.InnerText = x2.InnerText
                    mIsUpdated = True
                End If
            Else
                Dim VerNode_S As XmlNode = mServerDoc.ChildNodes(1).ChildNodes(3)
                Dim myNode As XmlNode = mDoc.ImportNode(VerNode_S, True)
                Dim xmlRoot As XmlNode = mDoc.ChildNodes(1)
                xmlRoot.AppendChild(myNode)
                mIsUpdated = True
            End If

            If mIsUpdated = True Then
                ' The merged document is saved to a fixed path first. The original file is then
                ' deleted and replaced by a copy of it, and the fixed-path file is removed.
                mDoc.Save("C:\Outlook.dll.config")
                mDoc = Nothing
                mServerDoc = Nothing
                File.Delete(OriginalConfig)
                File.Copy("C:\Outlook.dll.config", OriginalConfig, True)
                File.Delete("C:\Outlook.dll.config")
            End If


        Catch ex As Exception
        Finally
            mDoc = Nothing
            mServerDoc = Nothing
        End Try
    End Sub

    Private Sub Form1_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Me.KeyDown
        ' Disable Alt + F4   
        If e.Alt And e.KeyCode = Keys.F4 And btnCancel.Visible = False Then
            e.Handled = True
        End If
    End Sub

    Private Sub btnClose_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnClose.Click
        Close()
    End Sub
    ''' <summary>
    ''' Creates the OutlookAddIn folder under the public documents folder if needed, and returns it
    ''' without a trailing slash.
    ''' </summary>
    Public Shared Function GetPath() As String
        Dim mPath As String = Helper.PublicDocumentFolder & "\OutlookAddIn"

        If Not Directory.Exists(mPath) Then
            Directory.CreateDirectory(mPath)
        End If
        Return mPath

    End Function

    ''' <summary>
    ''' Appends to one log file per day, named from today's date in dd-MMM-yyyy form. OpenOrCreate
    ''' with a seek to the end keeps earlier lines. Errors are rethrown, so a logging failure
    ''' reaches the caller.
    ''' </summary>
    Public Shared Sub WriteLog(ByVal sMessage As String, Optional ByVal sMessagestackTrace As String = "")
        Dim fsc As FileStream = Nothing
        Dim stw As StreamWriter = Nothing
        Dim strFilePath As String
        Try
            stw = Nothing
            fsc = Nothing
            If Not Directory.Exists(mlogPath) Then
                Directory.CreateDirectory(mlogPath)
            End If
            strFilePath = mlogPath & Format(Now.Date, "dd-MMM-yyyy") & ".txt"
            fsc = New FileStream(strFilePath, FileMode.OpenOrCreate, FileAccess.Write)
            stw = New StreamWriter(fsc)
            stw.BaseStream.Seek(0, SeekOrigin.End)
            stw.WriteLine(sMessage)
            If sMessagestackTrace <> "" Then stw.WriteLine(sMessagestackTrace)
            stw.AutoFlush = True
            stw.Close()
            stw.Dispose()
            fsc.Close()
            fsc.Dispose()
            stw = Nothing
            fsc = Nothing
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Deletes log files created 15 or more calendar days before today. For example, a file created
    ''' 15 days ago gives DateDiff 15 and is removed, while one created 14 days ago is kept. Errors
    ''' are logged rather than raised.
    ''' </summary>
    Public Shared Sub RemoveLogFiles()
        Try
            Dim FileDeletePath As String = GetPath() & "\" & "log"

            For Each fls As String In Directory.GetFiles(FileDeletePath)

                If DateDiff(DateInterval.Day, File.GetCreationTime(fls).Date, Now.Date) >= 15 Then
                    File.Delete(fls)

                End If

            Next

        Catch ex As Exception
            WriteLog(vbCrLf & Now() & vbCrLf & ex.Message & vbCrLf & ex.Source & vbCrLf & ex.StackTrace)
        End Try
    End Sub

    Private Sub Button1_Click(ByVal sender As Object, ByVal e As EventArgs)
        Me.Close()
    End Sub
End Class
