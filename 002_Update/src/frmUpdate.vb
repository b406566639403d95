''' <summary>
''' Updates an installed add-in from a zip package whose URL is passed to the constructor. The Next
''' handler goes on only when no running instance of the COM class it asks for is found. It then
''' downloads the package beside the executable, backs up the add-in config to C:\Temp, runs msiexec
''' to uninstall, extracts the zip, and runs msiexec again to install. CheckConfig then adds to the
''' backed-up copy any appSettings keys found in the installed config but missing from the copy,
''' using HasKey. The status label reports each step and is hidden when the handler ends.
''' </summary>
Public Class frmUpdate
    Dim strURL As String

    Public Sub New(Optional ByVal pURL As String = "")
        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        strURL = pURL
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub btnNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNext.Click
        ' The application title names the backup file, so a title of "Update" gives
        ' "Update.config".
        Dim strName As Object = My.Application.Info.Title
        Dim strConfigFileName As String = Helper.PublicDocumentFolder & "\DraroLorUtils\OutlookAddIn\Outlook.dll.config"
        Dim strConfigFileDest As String = "C:\Temp"
        Try
            Try

                MessageBox.Show("Please close outlook in order to proceed with the update.", "Update", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                If GetOutlook() <> False Then
                    Exit Sub
                End If

                ' The file keeps the last URL segment as its name, so ".../pkg/Setup.zip" becomes
                ' Setup.zip in the application folder; a URL with no "/" gives -1 + 1 = 0, so the
                ' whole string is used.
                Dim strDestination As String = IO.Path.Combine(My.Application.Info.DirectoryPath, strURL.Substring(strURL.LastIndexOf("/") + 1))
                lblStatus.Visible = True
                lblStatus.Text = "Downloading file........"

                ' No credentials, no progress dialog, a 100000 ms (100 s) timeout, and any
                ' existing file is overwritten.
                My.Computer.Network.DownloadFile(strURL, strDestination, "", "", False, 100000, True)

                If Not System.IO.Directory.Exists(strConfigFileDest) Then
                    System.IO.Directory.CreateDirectory(strConfigFileDest)
                End If
                System.IO.File.Copy(strConfigFileName, IO.Path.Combine(strConfigFileDest, strName & ".config"), True)

                lblStatus.Text = "Uninstalling the old version........"
                Dim oProcess As New Process()
                oProcess.StartInfo.FileName = "msiexec.exe"
                ' /x removes the product with the given code, and /qb shows only a basic progress
                ' UI.
                oProcess.StartInfo.Arguments = "/x {D7515E91-9E7F-4082-92AB-A21D740EE0B2} /qb"
                ' Finally start the process.
                oProcess.Start()
                ' Waiting here keeps the uninstall from overlapping the extraction and install
                ' that follow.
                oProcess.WaitForExit()
                ' Release any system resources associated with this process object.
                oProcess.Close()
                oProcess = Nothing

                If System.IO.File.Exists(strDestination) Then
                    lblStatus.Text = "Extracting the files........"
                    ' A failed extraction has already been reported by UnZipFile, so the update
                    ' stops before installing.
                    If Not UnZipFile(strDestination, True) Then Exit Sub
                End If
                lblStatus.Text = "Installing new version........"
                Dim oProcess1 As New Process()
                oProcess1.StartInfo.FileName = "msiexec.exe"
                oProcess1.StartInfo.Arguments = "/i  /qb"
                ' Finally start the process.
                oProcess1.Start()
                oProcess1.WaitForExit()
                ' Release any system resources associated with this process object.
                oProcess1.Close()
                oProcess1 = Nothing
                CheckConfig(IO.Path.Combine(strConfigFileDest, strName & ".config"), strConfigFileName)


            Catch ex As OperationCanceledException

            Catch ex As Exception
                Throw ex
            End Try
        Finally
            lblStatus.Visible = False
        End Try
    End Sub
    ''' <summary>
    ''' On Error Resume Next turns a failed GetObject (no running instance) into an Err value
    ''' instead of an exception, so this returns True only when an existing instance was attached.
    ''' </summary>
    Private Function GetOutlook() As Boolean
        On Error Resume Next
        Dim Flag As Boolean = True

        Dim ol As Object = GetObject(, "Outlook.application")


        If Err.Number > 0 Then

            Err.Clear()

            Flag = False

            Return Flag

        End If
        Return Flag

    End Function

    ''' <summary>
    ''' Extracts into the zip's own folder. It returns True once extraction succeeds, even if the
    ''' optional delete then fails. Errors are shown and give False; the Finally reset runs after
    ''' the return value is fixed, so it does not change the result.
    ''' </summary>
    Public Function UnZipFile(ByVal pZipFilePath As String, Optional ByVal deleteZipFile As Boolean = False) As Boolean

        Dim oFastZip As ICSharpCode.SharpZipLib.Zip.FastZip = Nothing
        Dim blnFlag As Boolean = False
        Try
            oFastZip = New ICSharpCode.SharpZipLib.Zip.FastZip()

            oFastZip.ExtractZip(pZipFilePath, IO.Path.GetDirectoryName(pZipFilePath), "")
            oFastZip = Nothing
            blnFlag = True

            If deleteZipFile Then
                Try
                    IO.File.Delete(pZipFilePath)
                Catch ex As Exception

                End Try
            End If
            Return blnFlag
        Catch ex As System.Exception
            MessageBox.Show(ex.Message, "Update", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return blnFlag
        Finally
            oFastZip = Nothing
            blnFlag = False
        End Try
    End Function



    Private Sub CheckConfig(ByVal OriginalConfig As String, ByVal ConfigOnServer As String)
        Dim blnFlag As Boolean = False
        Dim doc As Xml.XmlDocument = Nothing
        Dim doc2 As Xml.XmlDocument = Nothing
        Try
            Dim key As Xml.XmlNode = Nothing
            Dim key2 As Xml.XmlNode
            Dim i As Integer
            doc = New Xml.XmlDocument
            doc2 = New Xml.XmlDocument
            ' With no resolver, Load does not fetch external DTDs or entities.
            doc.XmlResolver = Nothing
            doc2.XmlResolver = Nothing
            doc.Load(OriginalConfig)
            doc2.Load(ConfigOnServer)


            ' Expects child 1 of the document (after the XML declaration) to be the root, with
            ' appSettings as its first child; only ConfigOnServer's name is checked, and a
            ' different layout in OriginalConfig raises an error shown below.
            If doc2.ChildNodes.Item(1).ChildNodes.Item(0).Name = "appSettings" Then
                For i = 0 To doc2.ChildNodes.Item(1).ChildNodes.Item(0).ChildNodes.Count - 1
                    key = doc2.ChildNodes.Item(1).ChildNodes.Item(0).ChildNodes.Item(i)
                    ' Example: ConfigOnServer holds keys A and B and OriginalConfig holds A, so
                    ' only B is imported and appended, and blnFlag becomes True.
                    If key.Attributes IsNot Nothing AndAlso key.Attributes("key") IsNot Nothing AndAlso Not HasKey(doc.ChildNodes.Item(1).ChildNodes.Item(0), key.Attributes("key").Value) Then
                        key2 = doc.ImportNode(key, True)
                        doc.ChildNodes.Item(1).ChildNodes.Item(0).AppendChild(key2)
                        blnFlag = True
                    End If
                Next
            End If


            ' The file is rewritten only when a key was added: saved to a temporary file, the
            ' original deleted, then the temporary copied back and removed.
            If (blnFlag = True) Then
                doc.Save("C:\Outlook.config")
                doc = Nothing
                doc2 = Nothing
                IO.File.Delete(OriginalConfig)
                IO.File.Copy("C:\Outlook.config", OriginalConfig)
                IO.File.Delete("C:\Outlook.config")
            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Update", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        Finally
            doc = Nothing
            doc2 = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Scans only the direct children of the settings node, skipping nodes without a "key"
    ''' attribute, and stops at the first match.
    ''' </summary>
    Private Function HasKey(ByVal settings As Xml.XmlNode, ByVal keyName As String) As Boolean
        For Each node As Xml.XmlNode In settings.ChildNodes
            If node.Attributes IsNot Nothing AndAlso node.Attributes("key") IsNot Nothing AndAlso node.Attributes("key").Value = keyName Then
                Return True
            End If
        Next
        Return False
    End Function
End Class
