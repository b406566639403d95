' Checks the user's chosen attachments against type lists from a web service, and wraps plain text
' in HTML. It also drives an FTP upload as a state machine over the shared 'state' field.
' SetDefaultFTPSettings builds a fresh FtpDLX client from cached or web-service settings, attaches
' the event handlers and connects. objSFTP_ConnectedEvent then lists the remote folder, and each
' objSFTP_DoneEvent runs one step and advances 'state'. The steps are: create the directories,
' upload the attachments and file, optionally put the email body, then disconnect and call
' UploadToWebService. SFTPUpload walks the same states by calling itself instead of waiting for
' events, and status text reaches the UI through CallUpdateStatus.
Imports System.Configuration
Imports WeOnlyDo.Client
Imports System.IO
Imports System.Threading

Partial Public Class frmAddIn
    Inherits System.Windows.Forms.Form

#Region "Variables"

#End Region

#Region "FTPImplementation"

    ''' <summary>
    ''' Returns True when at least one included, non-report attachment fails the check the user must
    ''' correct, and also when any exception occurs. intType 1 flags files whose extension is not in
    ''' the bundlable list. intType 2 first flags files with a disallowed extension, and only if
    ''' none are found runs the bundlable check on rows marked PDF. Any other intType returns False.
    ''' </summary>
    Private Function CheckForBundleableDisallowAttachment(ByVal intType As Integer) As Boolean
        Dim strTypes As String
        Dim arrTypes() As String
        Dim blnReturn As Boolean
        Dim isInvalid As Boolean
        Dim strAttachmentList As String = ""
        Dim FullPathlist As String = ""
        Try
            Helper.WriteLog("Entered in CheckForBundleableDisallowAttachment" & vbCrLf, "")
            ' The shared proxy is created lazily because SetDefaultFTPSettings disposes it and
            ' sets it to Nothing after use.
            If web Is Nothing Then
                web = New Outlook.Outlookservice.OutlookWebServices
                web.Url = Helper.GetConfigValueFromKey("WebServiceURL")
            End If
            Select Case intType
                Case 1
                    'Get Bundleable Attachment Types from webservice and then check with the given value
                    Helper.WriteLog("Web service URL - " & web.Url, "")
                    strTypes = web.GetBundlableAttachmentTypes()
                    Helper.WriteLog("Type - " & strTypes & vbCrLf, "")
                    ' GetTypes turns the service's string into an array; when it yields Nothing
                    ' the row loop is skipped, so no files are flagged.
                    arrTypes = GetTypes(strTypes)
                    If Not arrTypes Is Nothing Then
                        Dim i As Integer

                        For i = 0 To dtAttachmentList.Rows.Count - 1
                            ' Rows are considered only when Include is the string "True" and
                            ' Report is "N"; VB's And evaluates both comparisons on every row.
                            If (dtAttachmentList.Rows(i)("Include").ToString() = "True" And dtAttachmentList.Rows(i)("Report").ToString() = "N") Then
                                Dim AttachmentFileName As String = dtAttachmentList.Rows(i)("AttachmentList").ToString()
                                Helper.WriteLog("FileName - " & AttachmentFileName & vbCrLf, "")
                                Dim typ As String
                                Dim Extension As String
                                ' Starts as invalid and is cleared by any match, so a file passes
                                ' only if its extension appears in the bundlable list.
                                isInvalid = True
                                For Each typ In arrTypes
                                    Extension = System.IO.Path.GetExtension(AttachmentFileName)
                                    ' GetExtension returns ".doc" for "a.doc", and Substring(1)
                                    ' drops the dot. A name with no extension gives "",
                                    ' Substring(1) throws, and the Catch makes the function return
                                    ' True.
                                    Extension = Extension.Substring(1)
                                    ' The comparison ignores case: with types "pdf" and "doc", the
                                    ' file "Report.DOC" yields "DOC" and matches "doc", so it is
                                    ' not flagged.
                                    If typ.ToUpper() = Extension.ToUpper() Then
                                        isInvalid = False
                                    End If
                                Next
                                If isInvalid = True Then
                                    strAttachmentList = strAttachmentList & AttachmentFileName & vbCrLf
                                    ' GetFullPath resolves the stored name against the process's
                                    ' current directory; the result is used only for the log line.
                                    FullPathlist = FullPathlist & System.IO.Path.GetFullPath(AttachmentFileName) & vbCrLf
                                    blnReturn = True
                                End If
                            End If
                        Next
                        Helper.WriteLog("Invalid List in BundlableAttachmentTypes = " & FullPathlist, "")
                    End If
                    If blnReturn = True Then
                        MessageBox.Show("Following are the attachments which cannot be converted to PDF, please uncheck them." & vbCrLf & strAttachmentList, "Error", MessageBoxButtons.OK)
                    End If
                Case 2
                    'Case of DisAllowAttachmentTypes and BundlableAttachmentTypes
                    Helper.WriteLog("Web service URL - " & web.Url, "")
                    strTypes = web.GetDisAllowAttachmentTypes()
                    Helper.WriteLog("Type - " & strTypes & vbCrLf, "")
                    arrTypes = GetTypes(strTypes)
                    If Not arrTypes Is Nothing Then

                        Dim i As Integer
                        For i = 0 To dtAttachmentList.Rows.Count - 1
                            If (dtAttachmentList.Rows(i)("Include").ToString() = "True" And dtAttachmentList.Rows(i)("Report").ToString() = "N") Then 'DisAllow and Include
                                Dim AttachmentFileName As String = dtAttachmentList.Rows(i)("AttachmentList").ToString()
                                Helper.WriteLog("FileName - " & AttachmentFileName & vbCrLf, "")
                                Dim typ As String
                                Dim extension As String
                                ' The logic is inverted from case 1: a file starts valid and
                                ' becomes invalid when its extension matches any disallowed type.
                                isInvalid = False
                                For Each typ In arrTypes
                                    extension = System.IO.Path.GetExtension(AttachmentFileName)
                                    extension = extension.Substring(1)
                                    If typ.ToUpper() = extension.ToUpper() Then
                                        isInvalid = True
                                    End If
                                Next
                                If isInvalid = True Then
                                    strAttachmentList = strAttachmentList & AttachmentFileName & vbCrLf
                                    FullPathlist = FullPathlist & System.IO.Path.GetFullPath(AttachmentFileName) & vbCrLf
                                    blnReturn = True
                                End If
                            End If
                        Next
                        Helper.WriteLog("Invalid List in DisAllowAttachmentTypes = " & FullPathlist, "")
                    End If
                    ' The bundlable check runs only when no disallowed file was found, so the user
                    ' sees at most one error box per call.
                    If blnReturn = True Then
                        MessageBox.Show("Following are the attachments which are not allowed to be uploaded, please uncheck them." & vbCrLf & strAttachmentList, "Error", MessageBoxButtons.OK)
                    Else
                        strTypes = web.GetBundlableAttachmentTypes()
                        Helper.WriteLog("Type - " & strTypes & vbCrLf, "")
                        arrTypes = GetTypes(strTypes)
                        If Not arrTypes Is Nothing Then
                            Dim i As Integer
                            For i = 0 To dtAttachmentList.Rows.Count - 1
                                ' The additional PDF = "True" condition limits the convertibility
                                ' check to attachments the user asked to have converted.
                                If (dtAttachmentList.Rows(i)("Include").ToString() = "True" And dtAttachmentList.Rows(i)("Report").ToString() = "N" And dtAttachmentList.Rows(i)("PDF").ToString() = "True") Then
                                    Dim AttachmentFileName As String = dtAttachmentList.Rows(i)("AttachmentList").ToString()
                                    Helper.WriteLog("FileName - " & AttachmentFileName & vbCrLf, "")
                                    Dim typ As String
                                    Dim extension As String
                                    isInvalid = True
                                    For Each typ In arrTypes
                                        extension = System.IO.Path.GetExtension(AttachmentFileName)
                                        extension = extension.Substring(1)
                                        If typ.ToUpper() = extension.ToUpper() Then
                                            isInvalid = False
                                        End If
                                    Next
                                    If isInvalid = True Then
                                        strAttachmentList = strAttachmentList & AttachmentFileName & vbCrLf
                                        FullPathlist = FullPathlist & System.IO.Path.GetFullPath(AttachmentFileName) & vbCrLf
                                        blnReturn = True
                                    End If
                                End If
                            Next
                            Helper.WriteLog("Invalid List in BundlableAttachmentTypes = " & FullPathlist, "")
                        End If
                        If blnReturn = True Then
                            MessageBox.Show("Following are the attachments which cannot be converted to PDF, please uncheck them." & vbCrLf & strAttachmentList, "Error", MessageBoxButtons.OK)
                        End If
                    End If
            End Select

        Catch ex As Exception
            Helper.WriteLog("Error in CheckForBundleableDisallowAttachment - " & ex.Message, "")
            ' Any failure, including a web-service error or an attachment with no extension, is
            ' reported as True, so callers treat it as "attachments need attention".
            blnReturn = True
        End Try
        Return blnReturn
    End Function

    ''' <summary>
    ''' Leaves the file untouched when its upper-cased text contains both "&lt;HTML" and
    ''' "/HTML&gt;". Otherwise it rewrites the file in place with the content wrapped in
    ''' &lt;HTML&gt; tags, optionally preceded by a pre-formatted header block.
    ''' </summary>
    Private Sub CheckForHtmlTag(ByVal fname As String)
        ' The whole file is read twice, once for each Contains test; a file with only an opening
        ' or only a closing tag still gets wrapped.
        If (File.ReadAllText(fname).ToUpper().Contains("<HTML") And File.ReadAllText(fname).ToUpper().Contains("/HTML>")) Then
        Else 'HTML tag not there 
            Dim myReader As StreamReader
            myReader = New StreamReader(fname)
            Dim myWriter As StreamWriter
            Dim fileText As String = String.Empty
            If chkIncludeHeader.Checked = True Then
                ' GetHeader must run before headerToWrite is read, because the concatenation below
                ' uses that field's current value.
                GetHeader()
                fileText = "<HTML>" & vbNewLine & "<div style=""white-space: pre-wrap; text-align: left"">" & headerToWrite & vbNewLine & "</div><br><br>" & vbNewLine & myReader.ReadToEnd() & vbNewLine & "</HTML>"
            Else
                fileText = "<HTML>" & vbNewLine & myReader.ReadToEnd() & vbNewLine & "</HTML>"
            End If
            ' The reader is released before the StreamWriter reopens the same path; with the file
            ' still open, the overwrite could fail with a sharing error.
            myReader.Dispose()
            myReader.Close()
            ' False means overwrite rather than append, so the wrapped text replaces the original
            ' content.
            myWriter = New StreamWriter(fname, False)
            myWriter.Write(fileText)
            myWriter.Flush()
            myWriter.Close()
        End If
    End Sub

    ''' <summary>
    ''' Recreates the FTP client and fills host, login, password and licence key, either from values
    ''' cached in Helper or, when all four are empty, from the web service, caching them back into
    ''' Helper. It connects only when all four are non-empty. Exceptions are logged, shown in the
    ''' status bar and rethrown.
    ''' </summary>
    Private Sub SetDefaultFTPSettings()
        Try
            'placing these two checks in order to avoid the late initialization of the object if object is already set to nothing or already given a reference between the connect was disconnected

            If Not objFTP Is Nothing Then
                ' An old client is disconnected if needed and disposed before the replacement is
                ' created. Because each client is new, the AddHandler calls below never attach
                ' twice to the same instance.
                If objFTP.State <> States.Disconnected Then
                    objFTP.Disconnect()
                End If
                objFTP.Dispose()
                objFTP = Nothing
            End If
            objFTP = New FtpDLX

            ' Integration of FTP with webservice
            dsFTPSettings = New DataSet
            ' The web service is consulted only when every cached field is empty; if any one is
            ' set, the cached values are used as they stand.
            If Helper.FTPHost = "" AndAlso Helper.FTPUserId = "" AndAlso Helper.FTPPassword = "" AndAlso Helper.FTPLicenceKey = "" Then
                web = New Outlook.Outlookservice.OutlookWebServices
                web.Url = Helper.GetConfigValueFromKey("WebServiceURL")
                web.Proxy = Helper.proxyObject ' Changed for proxy change
                dsFTPSettings = web.GetFTPConnectionSettings(Helper.Username, Helper.Password)
                If Not dsFTPSettings Is Nothing Then
                    If dsFTPSettings.Tables.Count > 0 Then
                        ' Only the first row of the first table is read; an empty result leaves
                        ' the client unconfigured, and the completeness check below then reports
                        ' missing settings.
                        If dsFTPSettings.Tables(0).Rows.Count > 0 Then
                            objFTP.LicenseKey = Convert.ToString(dsFTPSettings.Tables(0).Rows(0)("FTPLicenceKey"))
                            Helper.FTPLicenceKey = Convert.ToString(dsFTPSettings.Tables(0).Rows(0)("FTPLicenceKey"))
                            objFTP.Hostname = Convert.ToString(dsFTPSettings.Tables(0).Rows(0)("FTPHost"))
                            Helper.FTPHost = Convert.ToString(dsFTPSettings.Tables(0).Rows(0)("FTPHost"))
                            objFTP.Login = Convert.ToString(dsFTPSettings.Tables(0).Rows(0)("FTPUserId"))
                            Helper.FTPUserId = Convert.ToString(dsFTPSettings.Tables(0).Rows(0)("FTPUserId"))
                            objFTP.Password = Convert.ToString(dsFTPSettings.Tables(0).Rows(0)("FTPPassword"))
                            Helper.FTPPassword = Convert.ToString(dsFTPSettings.Tables(0).Rows(0)("FTPPassword"))
                        End If
                    End If
                End If
                ' The service proxy is disposed and cleared here, which is why
                ' CheckForBundleableDisallowAttachment recreates it on demand.
                web.Dispose()
                web = Nothing
                ' END
            Else
                'Below lines are not a part of the webservice intergration
                objFTP.LicenseKey = Helper.FTPLicenceKey
                objFTP.Hostname = Helper.FTPHost
                objFTP.Login = Helper.FTPUserId
                objFTP.Password = Helper.FTPPassword
            End If


            If (objFTP.LicenseKey <> "" And objFTP.Hostname <> "" And objFTP.Login <> "" And objFTP.Password <> "") Then
                objFTP.Resume = False
                objFTP.Passive = True
                ' Non-blocking mode makes Connect and the later directory and file calls return at
                ' once; their outcomes arrive through the handlers attached below, which drive the
                ' upload sequence.
                objFTP.Blocking = False

                ' Save the FTP Timeout to FTPTimeout setting in the webconfig file and then retrieve it here
                If String.IsNullOrEmpty(Helper.GetConfigValueFromKey("FTPTimeout")) Then
                    objFTP.Timeout = 240
                Else
                    Dim timeout As Int32 = 240
                    ' Int32.TryParse sets timeout to 0 on failure, so a non-numeric FTPTimeout
                    ' such as "abc" gives a timeout of 0, not 240.
                    Int32.TryParse(Helper.GetConfigValueFromKey("FTPTimeout"), timeout)
                    objFTP.Timeout = timeout
                End If

                AddHandler objFTP.ConnectedEvent, AddressOf objSFTP_ConnectedEvent
                AddHandler objFTP.DoneEvent, AddressOf objSFTP_DoneEvent
                AddHandler objFTP.DisconnectedEvent, AddressOf ObjSFTP_DisconnectedEvent
                objFTP.LicenseKey = "YOUR-FTP-LICENSE-KEY"
                ' When the connection completes, objSFTP_ConnectedEvent runs and issues the first
                ' directory listing.
                objFTP.Connect()
            Else
                Helper.WriteLog("No data for FTP connection settings is mentioned", "")
                CallUpdateStatus("No data for FTP connection settings is mentioned.", Color.Black)
            End If
        Catch ex As Exception
            Helper.WriteLog("connection Failed " & ex.ToString(), "")
            CallUpdateStatus(ex.Message, Color.Red)
            Helper.WriteLog(vbCrLf & Now & vbCrLf & ex.Message & vbCrLf & ex.Source & vbCrLf & ex.StackTrace, "")
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Runs the upload states without waiting for DoneEvent: each case performs its step, moves
    ''' 'state' forward and calls itself again. A case reached with objFTP set to Nothing ends the
    ''' recursion.
    ''' </summary>
    Private Sub SFTPUpload()
        Try
            If objFTP IsNot Nothing Then
                If Not objFTP.State = 1 Or Not objFTP.State = 16 Then
                    ClientFolder = Helper.AcId.ToString ' Get Account ID is get to Account ID 
                    ' The order is 1 (parse listing) → 2 (entry directory) → 4 (attachment
                    ' directory) → 6 (attachments) → 3 (main file) → 7. State 7 falls out of the
                    ' Select to the email-body step below.
                    Select Case state
                        Case 1 'stCreatdir
                            state = 2
                            CreateList(objFTP.DirItems, ClientFolder)
                            SFTPUpload()
                            Exit Sub
                        Case 2 '  Diretory list and Setting State to next State 
                            state = 4 'stcrateAttachmentDIr
                            CreateEntryIdDir()
                            SFTPUpload()
                            Exit Sub
                        Case 3 ' Uploding File
                            state = 7
                            UploadFile()
                            SFTPUpload()
                            Exit Sub
                        Case 4 'create Attachment Dir
                            state = 6 'UploadFileState
                            ' With UploadOption 4 no attachment directory is created, but the
                            ' state still moves on to 6.
                            If Helper.UploadOption <> 4 Then
                                CreateAttachmentDir()
                            End If
                            SFTPUpload()
                            Exit Sub
                        Case 5

                            If objFTP IsNot Nothing Then
                                objFTP.Disconnect()
                                objFTP = Nothing
                                Helper.WriteLog("Connecting to the webservice for upload. " & Now, "")
                                ToolStripStatusLabel1.ForeColor = Color.Black
                                ToolStripStatusLabel1.Text = "Connecting to the webservice for upload"
                                ' Clearing objFTP before handing off to UploadToWebService means
                                ' any later re-entry into this method does nothing.
                                UploadToWebService()
                            End If
                            Exit Sub

                        Case 6
                            'Upload Attachment 
                            state = 3
                            UploadAttachment()
                            SFTPUpload()
                            Exit Sub
                        Case 7 ' Uploding File State
                        Case Else
                            Exit Sub
                    End Select
                    state = 5
                    ' The email body is sent at most once, because EmailBodyAsAttachmentDone is
                    ' set right after PutFile. The file must exist under the queue's Attachments
                    ' folder and UploadEmailBody must be 4 or higher. After the send, the
                    ' recursive call reaches state 5, which disconnects and starts the web-service
                    ' upload.
                    If Not EmailBodyAsAttachmentDone And Helper.UploadEmailBody >= 4 And File.Exists(QueueSubDir & "\Attachments" & "\" & strEmailBodyFormat) AndAlso Helper.UploadEmailBody <> 1 Then
                        UpdateMsg = "PutFile()" & QueueSubDir & "\Attachments" & "\" & strEmailBodyFormat
                        objFTP.PutFile(QueueSubDir & "\Attachments" & "\" & strEmailBodyFormat, strFTPEntryIDPath & "/Attachments" & "/" & strEmailBodyFormat)
                        EmailBodyAsAttachmentDone = True
                    Else
                        objFTP.Disconnect()
                        objFTP = Nothing
                        Helper.WriteLog("Connecting to the webservice for upload. " & Now, "")
                        ToolStripStatusLabel1.ForeColor = Color.Black
                        ToolStripStatusLabel1.Text = "Connecting to the webservice for upload"
                        UploadToWebService()
                    End If
                    ' When the else branch ran, objFTP is now Nothing, so this call returns
                    ' immediately.
                    SFTPUpload()
                End If
            End If


        Catch ex As Exception
            Helper.WriteLog(vbCrLf & Now & vbCrLf & ex.Message & vbCrLf & ex.Source & vbCrLf & ex.StackTrace, "")
        End Try
    End Sub

    ''' <summary>
    ''' Status updates can come from FTP event threads, so off-thread calls are marshalled to the
    ''' form with BeginInvoke. BeginInvoke queues the update and returns without waiting for the
    ''' label to change.
    ''' </summary>
    Private Sub CallUpdateStatus(ByVal StatusMessage As String, ByVal fontcolor As Color)
        Try
            If Me.InvokeRequired Then 'MULTI THREADING AS WELL
                ' Making a call to UpdateStatus
                ' function - which has UI Elements using Begin Invoke
                Dim d As New dlgUpdate_UI(AddressOf UpdateStatus)
                Me.BeginInvoke(d, StatusMessage, fontcolor)
            Else
                UpdateStatus(StatusMessage, fontcolor)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    Private Sub StatusUpdateCallback(ByVal ar As IAsyncResult)
    End Sub
    Private Sub UpdateStatus(ByVal str As String, ByVal color As Color)
        ToolStripStatusLabel1.ForeColor = color
        ToolStripStatusLabel1.Text = str
    End Sub

    ''' <summary>
    ''' Stores the library's reported byte position and total in form fields for other code to read;
    ''' it performs no UI work itself.
    ''' </summary>
    Private Sub objSFTP_FtpProgressArgs(ByVal Sender As Object, ByVal Args As WeOnlyDo.Client.FtpProgressArgs)
        'Update the status and continue
        Try
            Position = Args.Position
            Total = Args.Total
        Catch ex As Exception
            CallUpdateStatus(ex.Message, Color.Red)
            Helper.WriteLog(vbCrLf & Now & vbCrLf & ex.Message & vbCrLf & ex.Source & vbCrLf & ex.StackTrace, "")
        End Try
    End Sub
    ''' <summary>
    ''' Keeps the last FTP command, reply code and reply text in form fields so later code can
    ''' inspect the server's response.
    ''' </summary>
    Private Sub objSFTP_FtpReplyEvent(ByVal Sender As Object, ByVal Args As WeOnlyDo.Client.FtpReplyArgs)
        'Update the status and continue
        Try
            strCommand = Args.Command
            replyCode = Args.ReplyCode
            strReplyText = Args.ReplyText
        Catch ex As Exception
            CallUpdateStatus(ex.Message, Color.Red)
            Helper.WriteLog(vbCrLf & Now & vbCrLf & ex.Message & vbCrLf & ex.Source & vbCrLf & ex.StackTrace, "")
        End Try
    End Sub

    ''' <summary>
    ''' Logs whether the connection succeeded, then always requests a listing of RemotePath plus
    ''' "OutlookAddin". The listing completes through objSFTP_DoneEvent, where state 1 reads
    ''' DirItems.
    ''' </summary>
    Private Sub objSFTP_ConnectedEvent(ByVal Sender As Object, ByVal Args As WeOnlyDo.Client.FtpConnectedArgs)
        Try
            If (Not Args.Error Is Nothing) Then
                Helper.WriteLog("Error in Connecting to FTP: " & Args.Error.Message & " " & Now, "")
                CallUpdateStatus("Error in Connecting to FTP.", Color.Red)
            Else
                Helper.WriteLog("Connection to FTP successful." & Now, "")
                CallUpdateStatus("Connection to FTP successful.", Color.Black)
            End If

            objFTP.ListDir(objFTP.RemotePath & "OutlookAddin")
        Catch ex As Exception
            CallUpdateStatus(ex.Message, Color.Red)
            Helper.WriteLog(vbCrLf & Now & vbCrLf & ex.Message & vbCrLf & ex.Source & vbCrLf & ex.StackTrace, "")
        End Try

    End Sub

    ''' <summary>
    ''' The non-blocking counterpart of SFTPUpload: each completed FTP operation advances 'state' by
    ''' one step and issues the next operation, whose completion raises this event again. Errors are
    ''' logged and shown, but the sequence still continues with the next step.
    ''' </summary>
    Private Sub objSFTP_DoneEvent(ByVal Sender As Object, ByVal Args As WeOnlyDo.Client.FtpDoneArgs)


        ' flag is cleared on every completion, before any error handling.
        flag = False
        Try
            If Args.Error <> ErrorCodes.Ok Then
                Helper.WriteLog(" Error during FTP Upload: " & Args.Description & " " & Now, "")
                CallUpdateStatus("Error during FTP Upload " & Args.Description, Color.Red)
            End If
            If Not objFTP.State = 1 Or Not objFTP.State = 16 Or Not objFTP.State = 7 Or Not objFTP.State = 14 Then
                ClientFolder = Helper.AcId.ToString ' Get Account ID is get to Account ID 
                Select Case state
                    Case 1 'stCreatdir
                        state = 2
                        ' State 1 consumes the listing from the connect step; CreateList decides
                        ' whether the client or the entry directory is created next.
                        CreateList(objFTP.DirItems, ClientFolder)
                        Exit Sub
                    Case 2 '  Diretory list and Setting State to next State 
                        state = 4 'stcrateAttachmentDIr
                        CreateEntryIdDir()
                        Exit Sub
                    Case 3 ' Uploding File
                        state = 7 ' Setting state to next State
                        UploadFile()
                        Exit Sub
                    Case 4 'create Attachment Dir
                        state = 6 'UploadFileState
                        If Not Helper.UploadOption = 4 Then
                            CreateAttachmentDir()
                        Else
                            ' With UploadOption 4 no directory is needed, so a listing is issued
                            ' only so that its completion raises DoneEvent again and moves the
                            ' machine from state 6.
                            objFTP.ListDir(objFTP.RemotePath)
                        End If

                        Exit Sub
                    Case 5

                        If objFTP IsNot Nothing Then
                            objFTP.Disconnect()
                            objFTP = Nothing
                            Helper.WriteLog("Connecting to the webservice for upload. " & Now, "")
                            CallUpdateStatus("Connecting to the webservice for upload", Color.Black)
                            UploadToWebService()
                        End If

                        Exit Sub
                    Case 6

                        'Upload Attachment 
                        state = 3
                        UploadAttachment()
                        Exit Sub
                    ' State 7 means the main file upload finished; the empty case drops out of the
                    ' Select to the email-body step below.
                    Case 7 ' Uploding File State
                    Case Else
                        Exit Sub
                End Select
                state = 5
                ' The email body is put at most once, guarded by EmailBodyAsAttachmentDone. Its
                ' completion returns here with state 5, which disconnects and starts
                ' UploadToWebService; without a body to send, that hand-off happens immediately.
                If Not EmailBodyAsAttachmentDone And Helper.UploadEmailBody >= 4 And File.Exists(QueueSubDir & "\Attachments" & "\" & strEmailBodyFormat) AndAlso Helper.UploadEmailBody <> 1 Then
                    UpdateMsg = "PutFile()" & QueueSubDir & "\Attachments" & "\" & strEmailBodyFormat
                    objFTP.PutFile(QueueSubDir & "\Attachments" & "\" & strEmailBodyFormat, strFTPEntryIDPath & "/Attachments" & "/" & strEmailBodyFormat)
                    EmailBodyAsAttachmentDone = True
                Else
                    objFTP.Disconnect()
                    objFTP = Nothing
                    Helper.WriteLog("Connecting to the webservice for upload. " & Now, "")
                    CallUpdateStatus("Connecting to the webservice for upload", Color.Black)
                    UploadToWebService()
                End If
            End If
        Catch ex As Exception
            CallUpdateStatus(ex.Message, Color.Red)
            Helper.WriteLog(vbCrLf & Now & vbCrLf & ex.Message & vbCrLf & ex.Source & vbCrLf & ex.StackTrace, "")
        End Try
    End Sub
    ''' <summary>
    ''' Only logs and shows the result of the disconnect; the upload sequence does not depend on it.
    ''' </summary>
    Private Sub ObjSFTP_DisconnectedEvent(ByVal Sender As Object, ByVal Args As WeOnlyDo.Client.FtpConnectedArgs)

        Try
            If (Not Args.Error Is Nothing) Then
                Helper.WriteLog("Error during FTP disconnection: " & Args.Error.Message & " " & Now, "")
                CallUpdateStatus("Error during FTP disconnection.", Color.Red)
            Else
                Helper.WriteLog("FTP disconnection successful." & Now, "")
                CallUpdateStatus("FTP disconnection successful.", Color.Black)
            End If
        Catch ex As Exception
            CallUpdateStatus(ex.Message, Color.Red)
            Helper.WriteLog(vbCrLf & Now & vbCrLf & ex.Message & vbCrLf & ex.Source & vbCrLf & ex.StackTrace, "")
        End Try
    End Sub
    ''' <summary>
    ''' Reads the root listing to see whether a directory named ClientFolder exists, then builds the
    ''' client, entry and attachment paths. If the client directory is missing it creates that first
    ''' and leaves state at 2, so the next DoneEvent creates the entry directory. If it exists,
    ''' state jumps to 4 and the entry directory is created now.
    ''' </summary>
    Private Sub CreateList(ByVal Items As WeOnlyDo.Client.DirItemsCollection, ByVal ClientFolder As String)

        Try
            If Not Items Is Nothing Then
                Dim cnt As Int32 = Items.Count
                Dim name As String
                Dim itemIndex As Int32
                For itemIndex = 0 To cnt - 1
                    name = Items(itemIndex).Name
                    If (Items(itemIndex).Type = DirItemTypes.Directory) Then
                        ' arrDirectories and ClientFolderFound are only ever added to or set True
                        ' here, never reset, so values from an earlier upload in the same form
                        ' carry over.
                        arrDirectories.Add(Items(itemIndex).Name)
                        If (Items(itemIndex).Name = ClientFolder) Then
                            ClientFolderFound = True
                        End If
                    End If

                Next
                strFTPClientDirPath = IO.Path.Combine(objFTP.RemotePath, ClientFolder)
                ' The entry directory name is built from the current time, so each upload gets its
                ' own folder under the client directory; Helper.FTPUploadDir keeps it for later
                ' code.
                strFTPEntryIDPath = IO.Path.Combine(strFTPClientDirPath, Format(Now, "ddMMMyy_hhmmssms"))
                Helper.FTPUploadDir = strFTPEntryIDPath
                strFTPAttachmentPath = strFTPEntryIDPath & "\Attachments"
                If ClientFolderFound = False Then
                    MakeDirectory(strFTPClientDirPath)
                    CallUpdateStatus("Creating Client Directory", Color.Black)
                Else
                    state = 4
                    MakeDirectory(strFTPEntryIDPath)
                    CallUpdateStatus("Creating EntryId Directory", Color.Black)
                End If
            Else
                CallUpdateStatus("Unable to connect to the server.Please try after some time", Color.Black)
                Helper.WriteLog("Unable to connect to the server.Please try after some time", "")
                Me.Close()
            End If

        Catch ex As Exception
            CallUpdateStatus(ex.Message, Color.Red)
            Helper.WriteLog(vbCrLf & Now & vbCrLf & ex.Message & vbCrLf & ex.Source & vbCrLf & ex.StackTrace, "")
        End Try
    End Sub

    ''' <summary>
    ''' Probes for a directory by creating and then removing it. Success means it did not exist
    ''' (False); any exception, whatever its cause, is read as "exists" (True).
    ''' </summary>
    Private Function FTPDirectoryExists(ByVal RemoteDir As String) As Boolean
        Try
            UpdateMsg = "FTPDirectoryExists"
            objFTP.MakeDir(RemoteDir)
            objFTP.RemoveDir(RemoteDir)
            Return False
        Catch ex As Exception
            Return True
        End Try
    End Function
    ''' <summary>
    ''' Creates a remote directory; in non-blocking mode its completion raises DoneEvent, which
    ''' advances the upload state. An error whose message contains the "already exists" text is
    ''' ignored; any other error is shown and logged.
    ''' </summary>
    Private Sub MakeDirectory(ByVal ftpDirPath As String)
        Try

            UpdateMsg = "MakeDirectory(): " & ftpDirPath
            objFTP.MakeDir(ftpDirPath)
            CallUpdateStatus("Direactory created: " & ftpDirPath, Color.Black)

        Catch ex As Exception
            If Not ex.Message.Contains("Cannot create a file when that file already exists") Then
                CallUpdateStatus(ex.Message, Color.Red)
                Helper.WriteLog(vbCrLf & Now & vbCrLf & ex.Message & vbCrLf & ex.Source & vbCrLf & ex.StackTrace, "")
            End If
        End Try


    End Sub

#End Region
End Class
