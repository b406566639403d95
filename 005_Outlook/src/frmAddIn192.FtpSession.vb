' Runs the FTP side of an upload from the add-in form. It checks the user's selected attachments
' against type lists from the web service and wraps plain text files in HTML. It then opens an
' FtpDLX session and walks a numbered state machine through directory creation and file uploads
' before handing over to the web-service upload. SetDefaultFTPSettings connects and wires the
' events, the connect handler requests a remote listing, and each later DoneEvent reads the shared
' state field, sets the next state and starts the next command. SFTPUpload steps through the same
' sequence by calling itself instead of waiting for events. Status text reaches the form's status
' strip through CallUpdateStatus, which works whether or not the caller is on the form's thread.
Imports System.IO
Imports System.Threading
Imports System.Data
Imports System.Runtime.InteropServices.Marshal
Imports System.Windows.Forms
Imports System.Collections.Generic
Imports Office = Microsoft.Office.Core
Imports System.Threading.Thread
Imports System.Transactions
Imports WeOnlyDo.Client
Partial Public Class frmAddIn192
    Inherits System.Windows.Forms.Form

#Region "PrivateVariables"
#End Region

    ''' <summary>
    ''' Returns True when at least one included, non-report attachment fails the check chosen by
    ''' intType, and also when anything throws; the user is shown the failing names in a message
    ''' box. Type 1 tests against the bundlable list; type 2 tests against the disallowed list and,
    ''' only if that passes, tests rows marked PDF against the bundlable list. Any other intType
    ''' returns False without checking.
    ''' </summary>
    Private Function CheckForBundleableDisallowAttachment(ByVal intType As Integer) As Boolean
        Dim flgInvalidAttachments As Boolean = False
        Try
            Dim strInvalidAttachments As String = ""
            Dim strInvalidAttachmentsPath As String = ""
            Dim strTypes() As String = Nothing
            Helper.WriteLog("Entered in CheckForBundleableDisallowAttachment" & vbNewLine, "")
            ' The web service client is shared through the field web and is created here when
            ' another method has released it.
            If web Is Nothing Then
                web = New Outlookservice.OutlookWebServices
                web.Url = Helper.GetConfigValueFromKey("WebServiceURL")
            End If
            Select Case intType
                Case 1
                    Dim strAttachmentType As String
                    Helper.WriteLog("Web service URL - " & web.Url, "")
                    strAttachmentType = web.GetBundlableAttachmentTypes
                    Helper.WriteLog("Type - " & strAttachmentType & vbNewLine, "")
                    strTypes = GetTypes(strAttachmentType)
                    If Not strTypes Is Nothing Then
                        For i As Integer = 0 To dtAttachmentList.Rows.Count - 1
                            Dim isInvalid As Boolean
                            ' Only rows the user ticked for inclusion and that are not report rows
                            ' are checked; both columns are compared as their string forms.
                            If dtAttachmentList.Rows(i)("Include").ToString() = "True" And dtAttachmentList.Rows(i)("Report").ToString() = "N" Then
                                Dim strAttachment As String = dtAttachmentList.Rows(i)("AttachmentList").ToString()
                                Helper.WriteLog("FileName - " & strAttachment & vbNewLine, "")
                                ' isInvalid starts True and is cleared when the extension is in
                                ' the allowed list.
                                isInvalid = True
                                For Each item In strTypes
                                    ' Extensions compare case-insensitively without the dot: for
                                    ' "Plan.DOCX" and a list holding "docx", both upper-case to
                                    ' "DOCX" and the row counts as bundlable. A name with no
                                    ' extension gives an empty string, Substring(1) throws, and
                                    ' the Catch makes the whole method return True.
                                    Dim strFileExt As String = IO.Path.GetExtension(strAttachment)
                                    strFileExt = strFileExt.Substring(1)
                                    If item.ToUpper = strFileExt.ToUpper Then
                                        isInvalid = False
                                    End If
                                Next
                                If isInvalid Then
                                    strInvalidAttachments &= strAttachment & vbNewLine
                                    ' Short names go into the message for the user, full paths
                                    ' only into the log; GetFullPath resolves a relative name
                                    ' against the current directory.
                                    strInvalidAttachmentsPath &= IO.Path.GetFullPath(strAttachment) & vbNewLine
                                    flgInvalidAttachments = True
                                End If
                            End If
                        Next
                        Helper.WriteLog("Invalid List in BundlableAttachmentTypes = " & strInvalidAttachmentsPath, "")
                    End If
                    ' One message lists every failing name at once, so the user can untick them
                    ' all before retrying.
                    If flgInvalidAttachments Then
                        MessageBox.Show("Following are the attachments which cannot be converted to PDF, please uncheck them." & vbNewLine & strInvalidAttachments, "Error", MessageBoxButtons.OK)
                    End If
                Case 2
                    Dim strAttachmentType As String
                    Helper.WriteLog("Web service URL - " & web.Url, "")
                    strAttachmentType = web.GetDisAllowAttachmentTypes
                    Helper.WriteLog("Type - " & strAttachmentType & vbNewLine, "")
                    strTypes = GetTypes(strAttachmentType)
                    If Not strTypes Is Nothing Then
                        For i As Integer = 0 To dtAttachmentList.Rows.Count - 1
                            Dim isInvalid As Boolean
                            If dtAttachmentList.Rows(i)("Include").ToString() = "True" And dtAttachmentList.Rows(i)("Report").ToString() = "N" Then
                                Dim strAttachment As String = dtAttachmentList.Rows(i)("AttachmentList").ToString()
                                Helper.WriteLog("FileName - " & strAttachment & vbNewLine, "")
                                ' Opposite sense to the bundlable check: a row starts valid and
                                ' becomes invalid when its extension is on the disallowed list.
                                isInvalid = False
                                For Each item In strTypes
                                    Dim strFileExt As String = IO.Path.GetExtension(strAttachment)
                                    strFileExt = strFileExt.Substring(1)
                                    If item.ToUpper = strFileExt.ToUpper Then
                                        isInvalid = True
                                    End If
                                Next
                                If isInvalid Then
                                    strInvalidAttachments &= strAttachment & vbNewLine
                                    strInvalidAttachmentsPath &= IO.Path.GetFullPath(strAttachment) & vbNewLine
                                    flgInvalidAttachments = True
                                End If
                            End If
                        Next
                        Helper.WriteLog("Invalid List in DisAllowAttachmentTypes = " & strInvalidAttachmentsPath, "")
                    End If
                    If flgInvalidAttachments Then
                        MessageBox.Show("Following are the attachments which are not allowed to be uploaded, please uncheck them." & vbNewLine & strInvalidAttachments, "Error", MessageBoxButtons.OK)
                    Else
                        ' The PDF check runs only when nothing was disallowed, so the user sees at
                        ' most one message per call; the name buffers and the flag are still empty
                        ' here because no row failed above.
                        strAttachmentType = web.GetBundlableAttachmentTypes
                        Helper.WriteLog("Type - " & strAttachmentType & vbNewLine, "")
                        strTypes = GetTypes(strAttachmentType)
                        If Not strTypes Is Nothing Then
                            For i As Integer = 0 To dtAttachmentList.Rows.Count - 1
                                Dim isInvalid As Boolean
                                ' This pass adds the PDF column to the filter, so only attachments
                                ' marked for PDF conversion must have a bundlable extension.
                                If dtAttachmentList.Rows(i)("Include").ToString() = "True" And dtAttachmentList.Rows(i)("Report").ToString() = "N" And dtAttachmentList.Rows(i)("PDF").ToString() = "True" Then
                                    Dim strAttachment As String = dtAttachmentList.Rows(i)("AttachmentList").ToString()
                                    Helper.WriteLog("FileName - " & strAttachment & vbNewLine, "")
                                    isInvalid = True
                                    For Each item In strTypes
                                        Dim strFileExt As String = IO.Path.GetExtension(strAttachment)
                                        strFileExt = strFileExt.Substring(1)
                                        If item.ToUpper = strFileExt.ToUpper Then
                                            isInvalid = False
                                        End If
                                    Next
                                    If isInvalid Then
                                        strInvalidAttachments &= strAttachment & vbNewLine
                                        strInvalidAttachmentsPath &= IO.Path.GetFullPath(strAttachment) & vbNewLine
                                        flgInvalidAttachments = True
                                    End If
                                End If
                            Next
                            Helper.WriteLog("Invalid List in BundlableAttachmentTypes = " & strInvalidAttachmentsPath, "")
                        End If
                        If flgInvalidAttachments Then
                            MessageBox.Show("Following are the attachments which cannot be converted to PDF, please uncheck them." & vbNewLine & strInvalidAttachments, "Error", MessageBoxButtons.OK)
                        End If
                    End If
            End Select
        Catch ex As Exception
            Helper.WriteLog("Error in CheckForBundleableDisallowAttachment - " & ex.Message, "")
            ' Any failure counts as invalid, so the caller treats an unreachable service or an
            ' unreadable row like a blocked attachment.
            Return True
        End Try
        Return flgInvalidAttachments
    End Function

    ''' <summary>
    ''' Makes sure the file is an HTML document: text already holding both "&lt;HTML" and
    ''' "/HTML&gt;" in any letter case is left untouched, and anything else is rewritten in place
    ''' wrapped in HTML tags.
    ''' </summary>
    Private Sub CheckForHtmlTag(ByVal fname As String)
        If File.ReadAllText(fname).ToUpper.Contains("<HTML") And File.ReadAllText(fname).ToUpper.Contains("/HTML>") = True Then
        Else
            Dim tw As New StreamReader(fname)
            Dim writeData As StreamWriter
            Dim content As String = String.Empty
            If chkIncludeHeader.Checked Then
                GetHeader()
                ' With the header option on, GetHeader runs before headerToWrite is read, and the
                ' header sits in a pre-wrap div so its line breaks survive rendering, followed by
                ' two breaks before the original text.
                content = "<HTML>" & vbNewLine & "<div style=" & """" & "white-space: pre-wrap; text-align: left" & """" & ">" & headerToWrite & vbNewLine & "</div><br><br>" & vbNewLine & tw.ReadToEnd & vbNewLine & "</HTML>"
            Else
                content = "<HTML>" & vbNewLine & tw.ReadToEnd & vbNewLine & "</HTML>"
            End If
            ' The reader is closed before the StreamWriter opens the same path with append False,
            ' which replaces the file with the wrapped content.
            tw.Dispose()
            tw.Close()
            writeData = New StreamWriter(fname, False)
            writeData.Write(content)
            writeData.Flush()
            writeData.Close()
        End If
    End Sub

    ''' <summary>
    ''' Replaces any existing FTP client with a fresh FtpDLX, fills in credentials and starts a
    ''' non-blocking connect; the upload continues from objSFTP_ConnectedEvent. Failures are logged,
    ''' shown in the status strip and rethrown to the caller.
    ''' </summary>
    Private Sub SetDefaultFTPSettings()
        Try
            ' A live session is disconnected and disposed first, and the events below are wired to
            ' the new instance, so no client ends up with the handlers attached twice.
            If Not objFTP Is Nothing Then
                If objFTP.State <> States.DISCONNECTED Then
                    objFTP.Disconnect()
                End If
                objFTP.Dispose()
                objFTP = Nothing
            End If
            objFTP = New FtpDLX
            dsFTPSettings = New DataSet
            ' Settings come from the web service only when all four cached Helper values are
            ' empty; they are then copied into Helper, so later calls reuse them without another
            ' service call.
            If Helper.FTPHost = "" AndAlso Helper.FTPUserId = "" AndAlso Helper.FTPPassword = "" AndAlso Helper.FTPLicenceKey = "" Then
                web = New Outlookservice.OutlookWebServices
                web.Url = Helper.GetConfigValueFromKey("WebServiceURL")
                web.Proxy = Helper.proxyObject
                dsFTPSettings = web.GetFTPConnectionSettings(Helper.Username, Helper.Password)
                ' An empty or missing result leaves the client without credentials, which the
                ' completeness check below reports as missing settings.
                If (Not dsFTPSettings Is Nothing) AndAlso (dsFTPSettings.Tables.Count > 0) AndAlso (dsFTPSettings.Tables(0).Rows.Count > 0) Then
                    objFTP.LicenseKey = Convert.ToString(dsFTPSettings.Tables(0).Rows(0).Item("FTPLicenceKey"))
                    Helper.FTPLicenceKey = Convert.ToString(dsFTPSettings.Tables(0).Rows(0).Item("FTPLicenceKey"))
                    objFTP.Hostname = Convert.ToString(dsFTPSettings.Tables(0).Rows(0).Item("FTPHost"))
                    Helper.FTPHost = Convert.ToString(dsFTPSettings.Tables(0).Rows(0).Item("FTPHost"))
                    objFTP.Login = Convert.ToString(dsFTPSettings.Tables(0).Rows(0).Item("FTPUserId"))
                    Helper.FTPUserId = Convert.ToString(dsFTPSettings.Tables(0).Rows(0).Item("FTPUserId"))
                    objFTP.Password = Convert.ToString(dsFTPSettings.Tables(0).Rows(0).Item("FTPPassword"))
                    Helper.FTPPassword = Convert.ToString(dsFTPSettings.Tables(0).Rows(0).Item("FTPPassword"))
                End If
                ' The service client is released here; CheckForBundleableDisallowAttachment
                ' recreates it when it is needed again.
                web.Dispose()
                web = Nothing
            Else
                ' If only some cached values are set, the empty ones stay empty and the check
                ' below stops the connect.
                objFTP.LicenseKey = Helper.FTPLicenceKey
                objFTP.Hostname = Helper.FTPHost
                objFTP.Login = Helper.FTPUserId
                objFTP.Password = Helper.FTPPassword

            End If

            ' All four values must be non-empty before connecting; otherwise the user gets a
            ' status message and no connection is tried.
            If Not (objFTP.LicenseKey = "") And Not (objFTP.Hostname = "") And Not (objFTP.Login = "") And Not (objFTP.Password = "") Then
                objFTP.Resume = False
                objFTP.Passive = True
                ' With Blocking off, calls return at once and completion is reported through the
                ' events wired below, which is why the upload sequence is driven from
                ' objSFTP_DoneEvent.
                objFTP.Blocking = False
                If (String.IsNullOrEmpty(Helper.GetConfigValueFromKey("FTPTimeout"))) Then
                    objFTP.Timeout = 240 'value in seconds
                Else
                    Dim intFTPTimeout As Integer = 240
                    ' TryParse always overwrites intFTPTimeout, so "300" gives 300 seconds while a
                    ' non-numeric value gives 0; the 240-second default applies only when the key
                    ' is empty or absent.
                    Integer.TryParse(Helper.GetConfigValueFromKey("FTPTimeout"), intFTPTimeout)
                    objFTP.Timeout = intFTPTimeout
                End If
                AddHandler objFTP.ConnectedEvent, AddressOf objSFTP_ConnectedEvent
                AddHandler objFTP.DoneEvent, AddressOf Me.objSFTP_DoneEvent
                AddHandler objFTP.DisconnectedEvent, AddressOf ObjSFTP_DisconnectedEvent
                objFTP.LicenseKey = "YOUR-FTPDLX-LICENSE-KEY"
                ' Connect returns immediately; objSFTP_ConnectedEvent fires when the connection
                ' attempt ends.
                objFTP.Connect()


            Else
                Helper.WriteLog("No data for FTP connection settings is mentioned", "")
                CallUpdateStatus("No data for FTP connection settings is mentioned.", Color.Black)
            End If
        Catch ex As Exception
            Helper.WriteLog("connection Failed " & ex.ToString(), "")
            CallUpdateStatus(ex.Message, Color.Red)
            Helper.WriteLog(vbNewLine & Now & vbNewLine & ex.Message & vbNewLine & ex.Source & vbNewLine & ex.StackTrace, "")
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Steps through the same upload states as objSFTP_DoneEvent, but calls itself after each step
    ''' instead of waiting for a DoneEvent. The recursion ends in state 5, which hands over to
    ''' UploadToWebService, or when objFTP is Nothing.
    ''' </summary>
    Private Sub SFTPUpload()
        Try
            If Not objFTP Is Nothing AndAlso (objFTP.State <> States.IDLE Or objFTP.State <> States.CREATING_DIRECTORY) Then
                ClientFolder = Helper.AcId.ToString()
                Select Case state
                    Case 1
                        ' The next state is set before the step runs because the step may change
                        ' it again, as CreateList does when the client folder already exists.
                        state = 2
                        CreateList(objFTP.DirItems, ClientFolder)
                        SFTPUpload()
                    Case 2
                        state = 4
                        CreateEntryIdDir()
                        SFTPUpload()
                    Case 3
                        state = 7
                        UploadFile()
                        SFTPUpload()
                    Case 4
                        state = 6
                        ' Upload option 4 skips the Attachments folder but still moves on to state
                        ' 6.
                        If Helper.UploadOption <> 4 Then
                            CreateAttachmentDir()
                        End If
                        SFTPUpload()
                    Case 5
                        If objFTP Is Nothing Then
                            Exit Select
                        Else
                            objFTP.Disconnect()
                            objFTP = Nothing
                            Helper.WriteLog("Connecting to the webservice for upload. " & Now, "")
                            ToolStripStatusLabel1.ForeColor = Color.Black
                            ToolStripStatusLabel1.Text = "Connecting to the webservice for upload"
                            UploadToWebService()
                        End If
                    Case 6
                        state = 3
                        UploadAttachment()
                        SFTPUpload()
                    Case 7
                        state = 5
                        ' The email body is sent as an extra file only once, only when the
                        ' upload-body option is above 3 and the file exists under the queue's
                        ' Attachments folder; otherwise the session ends at once and the
                        ' web-service upload starts.
                        If Not (EmailBodyAsAttachmentDone) And (Helper.UploadEmailBody > 3) And File.Exists(QueueSubDir & "\Attachments\" & strEmailBodyFormat) AndAlso Helper.UploadEmailBody <> 1 Then
                            UpdateMsg = "PutFile()" + QueueSubDir & "\Attachments\" & strEmailBodyFormat
                            objFTP.PutFile(QueueSubDir & "\Attachments\" & strEmailBodyFormat, strFTPEntryIDPath & "/" & "Attachments/" & strEmailBodyFormat)
                            EmailBodyAsAttachmentDone = True
                        Else
                            objFTP.Disconnect()
                            objFTP = Nothing
                            Helper.WriteLog("Connecting to the webservice for upload. " & Now, "")
                            ToolStripStatusLabel1.ForeColor = Color.Black
                            ToolStripStatusLabel1.Text = "Connecting to the webservice for upload"
                            UploadToWebService()
                        End If
                        ' After a PutFile the state is 5, so this call disconnects and hands over;
                        ' after the Else branch objFTP is Nothing and this call returns at once.
                        SFTPUpload()

                End Select
            Else
                Exit Sub
            End If
        Catch ex As Exception
            Helper.WriteLog(vbNewLine & Now & vbNewLine & ex.Message & vbNewLine & ex.Source & vbNewLine & ex.StackTrace, "")
        End Try
    End Sub

    ''' <summary>
    ''' Routes a status message to the form's status strip from whichever thread produces it, so the
    ''' FTP event handlers can report progress.
    ''' </summary>
    Private Sub CallUpdateStatus(ByVal StatusMessage As String, ByVal fontcolor As Color)
        Try
            If Me.InvokeRequired Then
                Dim du As New dlgUpdate_UI(AddressOf UpdateStatus)
                ' Off the form's thread, the update is queued to the form's thread. The caller does
                ' not wait for it.
                Me.BeginInvoke(du, StatusMessage, fontcolor)
            Else
                UpdateStatus(StatusMessage, fontcolor)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Private Sub UpdateStatus(ByVal str As String, ByVal color As Color)
        ToolStripStatusLabel1.ForeColor = color
        ToolStripStatusLabel1.Text = str
    End Sub

    ''' <summary>
    ''' Keeps the latest transfer position and total in fields for other code to read; nothing here
    ''' updates the form.
    ''' </summary>
    Private Sub objSFTP_FtpProgressArgs(ByVal Sender As [Object], ByVal Args As FtpProgressArgs)
        Try
            Position = Args.Position
            Total = Args.Total
        Catch ex As Exception
            CallUpdateStatus(ex.Message, Color.Red)
            Helper.WriteLog(vbNewLine & Now & vbNewLine & ex.Message & vbNewLine & ex.Source & vbNewLine & ex.StackTrace, "")
        End Try
    End Sub

    ''' <summary>
    ''' Records the last command and server reply from the FTP client in fields.
    ''' </summary>
    Private Sub objSFTP_FtpReplyEvent(ByVal Sender As [Object], ByVal Args As FtpReplyArgs)
        Try
            strCommand = Args.Command
            replyCode = Args.ReplyCode
            strReplyText = Args.ReplyText
        Catch ex As Exception
            CallUpdateStatus(ex.Message, Color.Red)
            Helper.WriteLog(vbNewLine & Now & vbNewLine & ex.Message & vbNewLine & ex.Source & vbNewLine & ex.StackTrace, "")
        End Try
    End Sub

    ''' <summary>
    ''' Runs when the connect attempt ends. The remote OutlookAddin listing is requested whether or
    ''' not the connection failed, and its completion raises DoneEvent, which starts the upload
    ''' states when state is 1.
    ''' </summary>
    Private Sub objSFTP_ConnectedEvent(ByVal Sender As [Object], ByVal Args As FtpConnectedArgs)
        Try
            If Not Args.Error Is Nothing Then
                Helper.WriteLog("Error in Connecting to FTP: " & Args.Error.Message & " " & Now, "")
                CallUpdateStatus("Error in Connecting to FTP.", Color.Red)
            Else
                Helper.WriteLog("Connection to FTP successful." & Now, "")
                CallUpdateStatus("Connection to FTP successful.", Color.Black)
            End If
            objFTP.ListDir(Me.objFTP.RemotePath & "OutlookAddin")

        Catch ex As Exception
            CallUpdateStatus(ex.Message, Color.Red)
            Helper.WriteLog(vbNewLine & Now & vbNewLine & ex.Message & vbNewLine & ex.Source & vbNewLine & ex.StackTrace, "")
        End Try
    End Sub

    ''' <summary>
    ''' Drives the upload one step per completed FTP command, with the shared state field naming the
    ''' step to start next. The order is 1 list and check the client folder, 2 create the dated
    ''' entry folder, 4 create the Attachments folder, 6 upload attachments, 3 upload the main file,
    ''' 7 send the email body, and 5 disconnect and pass to UploadToWebService. Errors are logged
    ''' and shown, but the sequence still moves on.
    ''' </summary>
    Private Sub objSFTP_DoneEvent(ByVal Sender As [Object], ByVal Args As WeOnlyDo.Client.FtpDoneArgs)
        ' flag is cleared on every completion, before any other work and even if the handler later
        ' throws.
        flag = False
        Try
            If Not Args.[Error] = ErrorCodes.Ok Then
                Helper.WriteLog(" Error during FTP Upload: " & Args.[Description] & " " & Now, "")
                CallUpdateStatus("Error during FTP Upload " & Args.[Description], Color.Red)
            End If
            If Not objFTP.State = States.IDLE Or Not objFTP.State = States.CREATING_DIRECTORY Or Not objFTP.State = States.DOWNLOADING_FILE Or Not objFTP.State = States.UPLOADING_FILE Then
                ClientFolder = Helper.AcId.ToString()
                Select Case state
                    Case 1
                        ' State is set to 2 before CreateList, which raises it to 4 when the
                        ' client folder already exists because it then creates the entry folder
                        ' itself.
                        state = 2
                        CreateList(objFTP.DirItems, ClientFolder)
                    Case 2
                        state = 4
                        CreateEntryIdDir()
                    Case 3
                        state = 7
                        UploadFile()
                    Case 4
                        state = 6
                        If Not Helper.UploadOption = 4 Then
                            CreateAttachmentDir()
                        Else
                            ' When upload option 4 skips the Attachments folder, a directory
                            ' listing is issued instead so that another command completes and a
                            ' DoneEvent still arrives to move on to state 6.
                            objFTP.ListDir(objFTP.RemotePath)

                        End If
                    Case 5
                        If objFTP Is Nothing Then
                            Exit Select
                        Else
                            ' Disconnecting and clearing objFTP ends the FTP part;
                            ' UploadToWebService continues the upload through the web service.
                            objFTP.Disconnect()
                            objFTP = Nothing
                            Helper.WriteLog("Connecting to the webservice for upload. " & Now, "")
                            CallUpdateStatus("Connecting to the webservice for upload", Color.Black)
                            UploadToWebService()
                        End If
                    Case 6
                        state = 3
                        UploadAttachment()
                    Case 7
                        state = 5
                        ' Same email-body rule as in SFTPUpload; after a PutFile the state is 5,
                        ' so the next DoneEvent disconnects and hands over.
                        If Not (EmailBodyAsAttachmentDone) And (Helper.UploadEmailBody > 3) And File.Exists(QueueSubDir & "\Attachments\" & strEmailBodyFormat) AndAlso Helper.UploadEmailBody <> 1 Then
                            UpdateMsg = "PutFile()" + QueueSubDir & "\Attachments\" & strEmailBodyFormat
                            objFTP.PutFile(QueueSubDir & "\Attachments\" & strEmailBodyFormat, strFTPEntryIDPath & "/" & "Attachments/" & strEmailBodyFormat)
                            EmailBodyAsAttachmentDone = True
                        Else
                            objFTP.Disconnect()
                            objFTP = Nothing
                            Helper.WriteLog("Connecting to the webservice for upload. " & Now, "")
                            CallUpdateStatus("Connecting to the webservice for upload", Color.Black)
                            UploadToWebService()
                        End If
                End Select
            Else
                Exit Sub
            End If
        Catch ex As Exception
            CallUpdateStatus(ex.Message, Color.Red)
            Helper.WriteLog(vbNewLine & Now & vbNewLine & ex.Message & vbNewLine & ex.Source & vbNewLine & ex.StackTrace, "")
        End Try
    End Sub

    ''' <summary>
    ''' Only reports the outcome of a disconnect; it does not touch the upload state.
    ''' </summary>
    Private Sub ObjSFTP_DisconnectedEvent(ByVal Sender As [Object], ByVal Args As FtpConnectedArgs)
        Try
            If Not Args.Error Is Nothing Then
                Helper.WriteLog("Error during FTP disconnection: " & Args.Error.Message & " " & Now, "")
                CallUpdateStatus("Error during FTP disconnection.", Color.Red)
            Else
                Helper.WriteLog("FTP disconnection successful." & Now, "")
                CallUpdateStatus("FTP disconnection successful.", Color.Black)
            End If


        Catch ex As Exception
            CallUpdateStatus(ex.Message, Color.Red)
            Helper.WriteLog(vbNewLine & Now & vbNewLine & ex.Message & vbNewLine & ex.Source & vbNewLine & ex.StackTrace, "")
        End Try

    End Sub

    ''' <summary>
    ''' Reads the listing returned for the remote folder and records every directory name in
    ''' arrDirectories. It then derives the remote paths for this upload from objFTP.RemotePath, the
    ''' account id in ClientFolder and the current time.
    ''' </summary>
    Private Sub CreateList(ByVal Items As DirItemsCollection, ByVal ClientFolder As String)
        ' Lists the directories on the FTP server.
        ' 1. If the client directory exists, a new dated directory is created under it.
        ' 2. If the client directory does not exist, it is created first.
        Dim strName As String
        Try
            If Not Items Is Nothing Then
                For index As Integer = 0 To Items.Count - 1
                    strName = Items(index).Name
                    If Items(index).Type = DirItemTypes.Directory Then
                        ' arrDirectories is appended to, not cleared, and ClientFolderFound is
                        ' only ever set True here, so both keep values from earlier calls.
                        arrDirectories.Add(Items(index).Name)
                        If Items(index).Name = ClientFolder Then
                            ClientFolderFound = True
                        End If
                    End If
                Next
                ' For RemotePath "/" and account id 42 the client folder is "/42". The entry
                ' folder below it is named from the current time, so each upload gets its own
                ' folder, and Helper.FTPUploadDir keeps that path for later steps.
                strFTPClientDirPath = IO.Path.Combine(objFTP.RemotePath, ClientFolder)
                strFTPEntryIDPath = IO.Path.Combine(strFTPClientDirPath, Format(Now, "ddMMMyy_hhmmssms"))
                Helper.FTPUploadDir = strFTPEntryIDPath
                strFTPAttachmentPath = strFTPEntryIDPath & "\Attachments"
                ' Without the client folder, only that folder is created now and state stays 2, so
                ' the next DoneEvent creates the entry folder; with it, the entry folder is
                ' created here and state 4 skips that step.
                If Not ClientFolderFound Then
                    MakeDirectory(strFTPClientDirPath)
                    CallUpdateStatus("Creating Client Directory", Color.Black)
                Else
                    state = 4
                    MakeDirectory(strFTPEntryIDPath)
                    CallUpdateStatus("Creating EntryId Directory", Color.Black)
                End If
            Else
                ' A missing listing closes the whole form, since no remote paths can be built.
                CallUpdateStatus("Unable to connect to the server.Please try after some time", Color.Black)
                Helper.WriteLog("Unable to connect to the server.Please try after some time", "")
                Me.Close()
            End If
        Catch ex As Exception
            CallUpdateStatus(ex.Message, Color.Red)
            Helper.WriteLog(vbNewLine & Now & vbNewLine & ex.Message & vbNewLine & ex.Source & vbNewLine & ex.StackTrace, "")
        End Try

    End Sub

    ''' <summary>
    ''' Tests for a remote folder by creating and then removing it. Any exception is taken to mean
    ''' the folder exists (True), and success means it did not (False).
    ''' </summary>
    Private Function FTPDirectoryExists(ByVal RemoteDir As String) As Boolean
        Try
            UpdateMsg = "FTPDirectoryExists"
            objFTP.MakeDir(RemoteDir)
            objFTP.RemoveDir(RemoteDir)
        Catch ex As Exception
            Return True
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Creates a remote folder, treating the server's "already exists" message as success so an
    ''' upload into an existing folder is not reported as an error.
    ''' </summary>
    Private Sub MakeDirectory(ByVal ftpDirPath As String)
        Try
            UpdateMsg = "MakeDirectory(): " + ftpDirPath
            objFTP.MakeDir(ftpDirPath)
            CallUpdateStatus("Direactory created: " & ftpDirPath, Color.Black)
        Catch ex As Exception
            If Not ex.Message.Contains("Cannot create a file when that file already exists") Then
                CallUpdateStatus(ex.Message, Color.Red)
                Helper.WriteLog(vbNewLine & Now & vbNewLine & ex.Message & vbNewLine & ex.Source & vbNewLine & ex.StackTrace, "")
            End If
        End Try
    End Sub

End Class
