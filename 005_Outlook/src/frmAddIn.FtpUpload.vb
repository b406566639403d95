' Uploads an Outlook item's email body, report document, embedded images and ticked attachments
' from local queue folders to the FTP server through objFTP, using form fields shared across these
' methods. UploadAttachment does a small unit of work per call: it sends the next image at the
' head of EmailImagesBK, or walks dtAttachmentList from intAttachmentcount and sends the next
' ticked row, and on some paths it then sends the body and any report to strFTPEntryIDPath. It
' sets state to 6 while items remain and to 3 after the last row, while the path with no
' attachments or images leaves state at 5. Together with intAttachmentcount and EmailImagesBK,
' this lets a later call resume where the last one stopped. Exceptions caught in these methods
' turn the status line red through CallUpdateStatus and are logged with the time, source and
' stack, and none is rethrown.
Imports WeOnlyDo.Client
Imports System.Runtime.InteropServices
Imports System.IO
Imports System.Collections
Imports System.Runtime.Serialization.Formatters.Binary

Partial Public Class frmAddIn
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Sets the remote working folder on objFTP. A failure is shown and logged but not rethrown, so
    ''' the caller gets no signal that the change did not happen.
    ''' </summary>
    Private Sub ChangeDirectory(ByVal ftpDirPath As String)
        Try
            objFTP.RemotePath = ftpDirPath
        Catch ex As Exception
            CallUpdateStatus(ex.Message, Color.Red)
            WriteLog(vbCrLf & Now & vbCrLf & ex.Message & vbCrLf & ex.Source & vbCrLf & ex.StackTrace, "")
        End Try
    End Sub

    ''' <summary>
    ''' Sends one body-level file from QueueSubDir to strFTPEntryIDPath. It sends the report
    ''' document when SelectedReportFileName is non-empty, and otherwise the email body file
    ''' strEmailBodyFormat, unless UploadEmailBody is 1. Local paths are joined with a backslash and
    ''' remote paths with a forward slash.
    ''' </summary>
    Private Sub UploadFile()
        Dim Isfileuploaded As Boolean
        Try
            Isfileuploaded = False
            ' SelectedReportFileName is tested only after both GetReportDocument calls, yet the
            ' upload below always reads the file from QueueSubDir, never from strtempSubDir.
            GetReportDocument(QueueSubDir)
            GetReportDocument(strtempSubDir)
            CallUpdateStatus("Uploading Email Body", Color.Black)
            If SelectedReportFileName <> "" Then
                ' UpdateMsg is set before PutFile, so if PutFile throws into the Catch below it
                ' still names the transfer that was attempted.
                UpdateMsg = "PutFile(): " & QueueSubDir & "\" & SelectedReportFileName
                objFTP.PutFile(QueueSubDir & "\" & SelectedReportFileName, strFTPEntryIDPath & "/" & SelectedReportFileName)
                Isfileuploaded = True
            Else
                Select Case UploadEmailBody
                    ' When UploadEmailBody is 1, nothing is sent here and Isfileuploaded stays
                    ' False.
                    Case 1

                    Case Else
                        UpdateMsg = "PutFile(): " & QueueSubDir & "\" & strEmailBodyFormat
                        objFTP.PutFile(QueueSubDir & "\" & strEmailBodyFormat, strFTPEntryIDPath & "/" & strEmailBodyFormat)
                        Isfileuploaded = True
                End Select
            End If
            ' When no file was sent, a directory listing of the current remote path is issued in
            ' place of an upload.
            If Isfileuploaded = False Then
                objFTP.ListDir(objFTP.RemotePath)
            End If
        Catch ex As Exception
            CallUpdateStatus(ex.Message, Color.Red)
            WriteLog(vbCrLf & Now & vbCrLf & ex.Message & vbCrLf & ex.Source & vbCrLf & ex.StackTrace, "")
        End Try
    End Sub
    ''' <summary>
    ''' Creates the remote folder for this item at strFTPEntryIDPath through MakeDirectory. Errors
    ''' are shown and logged, not rethrown.
    ''' </summary>
    Private Sub CreateEntryIdDir()
        Try
            CallUpdateStatus("Creating EntryId Directory", Color.Black)
            MakeDirectory(strFTPEntryIDPath)
        Catch ex As Exception
            CallUpdateStatus(ex.Message, Color.Red)
            WriteLog(vbCrLf & Now & vbCrLf & ex.Message & vbCrLf & ex.Source & vbCrLf & ex.StackTrace, "")
        End Try
    End Sub
    ''' <summary>
    ''' Ensures a local Attachments subfolder exists under both QueueSubDir and strtempSubDir, then
    ''' creates the remote attachment folder.
    ''' </summary>
    Private Sub CreateAttachmentDir()
        Try
            ' Directory.CreateDirectory also creates any missing parent folders and does not fail
            ' on a folder that already exists, so the Exists test only saves a call.
            If Not Directory.Exists(QueueSubDir & "\Attachments\") Then
                Directory.CreateDirectory(QueueSubDir & "\Attachments\")
            End If
            If Not Directory.Exists(strtempSubDir & "\Attachments\") Then
                Directory.CreateDirectory(strtempSubDir & "\Attachments\")
            End If
            ' state is set to 6 before MakeDirectory runs, so it stays 6 even when creating the
            ' remote folder throws. flag is cleared only after MakeDirectory returns.
            state = 6
            CallUpdateStatus("Creating Attachment Directory", Color.Black)
            MakeDirectory(strFTPAttachmentPath)
            flag = False
        Catch ex As Exception
            CallUpdateStatus(ex.Message, Color.Red)
            WriteLog(vbCrLf & Now & vbCrLf & ex.Message & vbCrLf & ex.Source & vbCrLf & ex.StackTrace, "")
        End Try
    End Sub
    ''' <summary>
    ''' Performs one step of the upload sequence and records where it stopped in state,
    ''' intAttachmentcount and EmailImagesBK, so a later call can pick up from those values.
    ''' </summary>
    Private Sub UploadAttachment()
        Dim IsFileUploaded As Boolean
        IsFileUploaded = False
        WriteLog("Entered into UPLOADATTACHMENT()", "")
        Try
            ' Or evaluates both sides. Any ticked attachment or any pending embedded image sends
            ' control into the upload branch; otherwise only the body and report are sent.
            If CheckedAttachmentsCnt > 0 Or EmailImagesBK.Count > 0 Then
                ' Embedded images are taken first, one per call, from the head of EmailImagesBK.
                ' When UploadEmailBody is 1 or no images remain, control falls to the
                ' attachment-row loop instead.
                If UploadEmailBody <> 1 And EmailImagesBK.Count <> 0 Then
                    ' With UploadOption 4, images are stored beside the body rather than in the
                    ' Attachments folder. Apart from that, both branches build the file name the
                    ' same way.
                    If UploadOption <> 4 Then
                        Dim strAttFilePath As String
                        Dim strAttFileName As String
                        Dim strExtension As String
                        Dim IsExists As Boolean
                        Dim enuAttFile As DictionaryEntry
                        IsExists = False
                        ' The scan records whether this image key is already in EmailImages, so
                        ' that Add below is never called with a key the dictionary-style
                        ' collection already holds, which would raise an error.
                        If EmailImages.Count <> 0 Then
                            For Each enuAttFile In EmailImages
                                If enuAttFile.Key.ToString = EmailImagesBK(0).ToString Then
                                    IsExists = True
                                    Exit For
                                End If
                            Next
                        End If
                        strAttFilePath = AttFileValidation(EmailImagesBK(0).ToString)
                        ' Only the base name gets the stamp. The extension is split off and
                        ' re-attached afterwards, so the file type is kept.
                        strAttFileName = System.IO.Path.GetFileNameWithoutExtension(strAttFilePath)
                        ' The stamp uses .NET custom format letters: "HH" is the 24-hour clock and
                        ' "fff" the milliseconds. At 14:07:09.123 the time part reads "140709123",
                        ' so "logo.png" becomes "logo_EmbeddedImage" plus the day, month and year,
                        ' then "_140709123.png".
                        strAttFileName = strAttFileName & "_EmbeddedImage" & Format(Now, "ddMMMyy_HHmmssfff")
                        strExtension = System.IO.Path.GetExtension(strAttFilePath)
                        strAttFilePath = strAttFileName & strExtension
                        ' strAttachmentName and strFTPAttachmentName are form fields, so the local
                        ' and remote names chosen here stay visible to other methods after this
                        ' call.
                        strAttachmentName = System.IO.Path.Combine(strAttachmentPath, strAttFilePath)
                        strFTPAttachmentName = strFTPAttachmentPath & "/" & strAttFilePath
                        ' The image is written to disk first because PutFile takes a local file
                        ' path. The attachment is looked up by the key held in EmailImagesBK(0).
                        Mailitem.Attachments(EmailImagesBK(0).ToString).SaveAsFile(strAttachmentName)
                        UpdateMsg = "PutFile(): " & strAttachmentName
                        objFTP.PutFile(strAttachmentName, strFTPAttachmentName)
                        WriteLog("Embedded image " & EmailImagesBK(0).ToString & " uploaded to FTP with filename " & strAttFilePath, "")
                        If IsExists = True Then
                            IsExists = False
                        Else
                            ' EmailImages maps the original image key to the stamped file name
                            ' that was uploaded, recording each image's FTP name.
                            EmailImages.Add(EmailImagesBK(0), strAttFilePath)
                        End If
                        ' The head is removed only after the upload has succeeded, so a failure
                        ' leaves the same image at index 0 for the next call.
                        EmailImagesBK.RemoveAt(0)
                        state = 6
                        ' The step ends after one image, with state at 6.
                        Exit Sub
                    Else
                        Dim strAttFilePath As String
                        Dim strAttFileName As String
                        Dim strExtension As String
                        Dim IsExists As Boolean
                        Dim enuAttFile As DictionaryEntry
                        IsExists = False
                        If EmailImages.Count <> 0 Then
                            For Each enuAttFile In EmailImages
                                If enuAttFile.Key.ToString = EmailImagesBK(0).ToString Then
                                    IsExists = True
                                    Exit For
                                End If
                            Next
                        End If
                        strAttFilePath = AttFileValidation(EmailImagesBK(0).ToString)
                        strAttFileName = System.IO.Path.GetFileNameWithoutExtension(strAttFilePath)
                        strAttFileName = strAttFileName & "_EmbeddedImage" & Format(Now, "ddMMMyy_HHmmssfff")
                        strExtension = System.IO.Path.GetExtension(strAttFilePath)
                        strAttFilePath = strAttFileName & strExtension
                        ' Replace removes every "\Attachments" in the path. For a local path such
                        ' as C:\Q\Attachments, the file is saved directly in C:\Q.
                        strAttachmentName = System.IO.Path.Combine(strAttachmentPath.Replace("\Attachments", ""), strAttFilePath)
                        ' The shortened value is kept in the field, so every later upload for this
                        ' item targets the shortened remote folder. On later calls the Replace
                        ' finds nothing more to remove.
                        strFTPAttachmentPath = strFTPAttachmentPath.Replace("\Attachments", "")
                        strFTPAttachmentName = strFTPAttachmentPath & "/" & strAttFilePath
                        Mailitem.Attachments(EmailImagesBK(0).ToString).SaveAsFile(strAttachmentName)
                        UpdateMsg = "PutFile(): " & strAttachmentName
                        objFTP.PutFile(strAttachmentName, strFTPAttachmentName)
                        WriteLog("Embedded image " & EmailImagesBK(0).ToString & " uploaded to FTP with filename " & strAttFilePath, "")
                        If IsExists = True Then
                            IsExists = False
                        Else
                            EmailImages.Add(EmailImagesBK(0), strAttFilePath)
                        End If
                        EmailImagesBK.RemoveAt(0)
                        state = 6
                        Exit Sub
                    End If
                Else

                    Dim i As Integer
                    Dim mAttFile As String

                    WriteLog("Checked Attachment list count is: " & CheckedAttachmentsCnt, "")
                    ' Starting at intAttachmentcount resumes after the rows counted on earlier
                    ' calls. intAttachmentcount rises by one for every row the loop deals with,
                    ' whether the row is uploaded or passed over.
                    For i = intAttachmentcount To dtAttachmentList.Rows.Count - 1
                        WriteLog("Entered into loop.", "")
                        ' Rows are routed three ways. With UploadOption 4, a ticked row goes to
                        ' the parent of the Attachments folder. Otherwise, a ticked non-report row
                        ' goes to the Attachments folder. Every other row, including unticked rows
                        ' and ticked report rows, falls to the Else branch.
                        If dtAttachmentList.Rows(i)("Include").ToString = "True" And UploadOption = 4 Then
                            ' This Replace drops only the word Attachments and keeps the
                            ' separator, so a path ending in /Attachments becomes one ending in a
                            ' slash.
                            objFTP.RemotePath = strFTPAttachmentPath.Replace("Attachments", "")
                            mAttFile = AttFileValidation(dtAttachmentList.Rows(i)("AttachmentList").ToString)
                            WriteLog("strAttachmentPath = " & strAttachmentPath, "")
                            WriteLog("mAttFile = " & mAttFile, "")
                            strAttachmentName = System.IO.Path.Combine(strAttachmentPath.Replace("\Attachments", ""), mAttFile)
                            WriteLog("strAttachmentName = " & strAttachmentName, "")
                            strFTPAttachmentPath = strFTPAttachmentPath.Replace("\Attachments", "")
                            strFTPAttachmentName = strFTPAttachmentPath & "/" & mAttFile
                            WriteLog("strFTPAttachmentName = " & strFTPAttachmentName, "")
                            WriteLog("strtempSubDir = " & strtempSubDir, "")
                            strtempAttachmentName = System.IO.Path.Combine(strtempSubDir & "\", mAttFile)
                            WriteLog("strtempAttachmentName = " & strtempAttachmentName, "")
                            ' Saving is skipped when the file already exists locally, so a copy
                            ' written on an earlier call is reused rather than extracted again.
                            If Not File.Exists(strAttachmentName) Then
                                If IsMailItem = True Then
                                    WriteLog("IsMailItem", "")
                                    If Mailitem Is Nothing Then
                                        WriteLog("MailItem is nothing.", "")
                                    End If
                                    If Mailitem.Attachments Is Nothing Then
                                        WriteLog("Mailitem.Attachments is nothing.", "")
                                    End If
                                    ' Outlook collections are 1-based while DataTable rows are
                                    ' 0-based, hence i + 1. These Nothing checks only log; the
                                    ' file is actually fetched by the row's Mailindex value.
                                    If Mailitem.Attachments(i + 1) Is Nothing Then
                                        WriteLog("Mailitem.Attachments.Item is nothing.", "")
                                    End If
                                    If Mailitem.Attachments(dtAttachmentList.Rows(i)("Mailindex").ToString) Is Nothing Then
                                        WriteLog("Mailitem.Attachments.Item(" & dtAttachmentList.Rows(i)("AttachmentList").ToString & ") is nothing.", "")
                                    Else
                                        Mailitem.Attachments(dtAttachmentList.Rows(i)("Mailindex").ToString).SaveAsFile(strAttachmentName)
                                        WriteLog("Mailitem attachment saved sucessfully:" & strAttachmentName, "")
                                    End If
                                Else
                                    WriteLog("IsReportItem", "")
                                    If ReportItem Is Nothing Then
                                        WriteLog("ReportItem is nothing.", "")
                                    End If
                                    If ReportItem.Attachments Is Nothing Then
                                        WriteLog("ReportItem.Attachments is nothing.", "")
                                    End If
                                    If ReportItem.Attachments(i + 1) Is Nothing Then
                                        WriteLog("ReportItem.Attachments.Item is nothing.", "")
                                    End If
                                    ' Unlike the mail path, the report item's attachment is saved
                                    ' without first checking the Mailindex lookup for Nothing.
                                    ReportItem.Attachments(dtAttachmentList.Rows(i)("Mailindex").ToString).SaveAsFile(strAttachmentName)
                                    WriteLog("Mailitem attachment saved sucessfully:" & strAttachmentName, "")
                                End If
                            End If
                            WriteLog("Uploading Attachment: " & dtAttachmentList.Rows(i)("AttachmentList").ToString, "")
                            CallUpdateStatus("Uploading Attachment: " & dtAttachmentList.Rows(i)("AttachmentList").ToString, Color.Black)
                            If objFTP Is Nothing Then
                                WriteLog("objFTP is nothing.", "")
                            End If
                            WriteLog("strAttachmentName: " & strAttachmentName, "")
                            WriteLog("strFTPAttachmentName: " & strFTPAttachmentName, "")
                            WriteLog("ObjFTP.PutFile() going to start.", "")
                            UpdateMsg = "PutFile(): " & strAttachmentName
                            objFTP.PutFile(strAttachmentName, strFTPAttachmentName)
                            WriteLog("ObjFTP.PutFile() succeded.", "")
                            ' After one upload the loop exits, with state 6 if rows remain and 3
                            ' if this was the last row. No body upload happens on this path in
                            ' this call.
                            intAttachmentcount = intAttachmentcount + 1
                            If intAttachmentcount <> dtAttachmentList.Rows.Count Then
                                state = 6
                                Exit For
                            Else
                                state = 3
                                Exit For
                            End If
                        ElseIf dtAttachmentList.Rows(i)("Include").ToString = "True" And _
                               dtAttachmentList.Rows(i)("Report").ToString = "N" Then
                            WriteLog("Included ATTACHMENT has started being processing. Attachment Name: " & dtAttachmentList.Rows(i)("AttachmentList").ToString, "")
                            mAttFile = AttFileValidation(dtAttachmentList.Rows(i)("AttachmentList").ToString)
                            WriteLog("strAttachmentPath = " & strAttachmentPath, "")
                            WriteLog("mAttFile = " & mAttFile, "")
                            ' Without UploadOption 4, the file keeps the Attachments folder in
                            ' both its local and its remote path.
                            strAttachmentName = System.IO.Path.Combine(strAttachmentPath, mAttFile)
                            WriteLog("strAttachmentName = " & strAttachmentName, "")
                            strFTPAttachmentName = strFTPAttachmentPath & "/" & mAttFile
                            WriteLog("strFTPAttachmentName = " & strFTPAttachmentName, "")
                            WriteLog("strtempSubDir = " & strtempSubDir, "")
                            strtempAttachmentName = System.IO.Path.Combine(strtempSubDir & "\Attachments\", mAttFile)
                            WriteLog("strtempAttachmentName = " & strtempAttachmentName, "")
                            If Not File.Exists(strAttachmentName) Then
                                If IsMailItem = True Then
                                    WriteLog("IsMailItem", "")
                                    If Mailitem Is Nothing Then
                                        WriteLog("MailItem is nothing.", "")
                                    End If
                                    If Mailitem.Attachments Is Nothing Then
                                        WriteLog("Mailitem.Attachments is nothing.", "")
                                    End If
                                    If Mailitem.Attachments(i + 1) Is Nothing Then
                                        WriteLog("Mailitem.Attachments.Item is nothing.", "")
                                    End If
                                    If Mailitem.Attachments(dtAttachmentList.Rows(i)("Mailindex").ToString) Is Nothing Then
                                        WriteLog("Mailitem.Attachments.Item(" & dtAttachmentList.Rows(i)("AttachmentList").ToString & ") is nothing.", "")
                                    Else
                                        Mailitem.Attachments(dtAttachmentList.Rows(i)("Mailindex").ToString).SaveAsFile(strAttachmentName)
                                        WriteLog("Mailitem attachment saved sucessfully:" & strAttachmentName, "")
                                    End If
                                Else
                                    WriteLog("IsReportItem", "")
                                    If ReportItem Is Nothing Then
                                        WriteLog("ReportItem is nothing.", "")
                                    End If
                                    If ReportItem.Attachments Is Nothing Then
                                        WriteLog("ReportItem.Attachments is nothing.", "")
                                    End If
                                    If ReportItem.Attachments(i + 1) Is Nothing Then
                                        WriteLog("ReportItem.Attachments.Item is nothing.", "")
                                    End If
                                    ReportItem.Attachments(dtAttachmentList.Rows(i)("Mailindex").ToString).SaveAsFile(strAttachmentName)
                                    WriteLog("Mailitem attachment saved sucessfully:" & strAttachmentName, "")
                                End If
                            End If
                            WriteLog("Uploading Attachment: " & dtAttachmentList.Rows(i)("AttachmentList").ToString, "")
                            CallUpdateStatus("Uploading Attachment: " & dtAttachmentList.Rows(i)("AttachmentList").ToString, Color.Black)
                            If objFTP Is Nothing Then
                                WriteLog("objFTP is nothing.", "")
                            End If
                            WriteLog("strAttachmentName: " & strAttachmentName, "")
                            WriteLog("strFTPAttachmentName: " & strFTPAttachmentName, "")
                            WriteLog("ObjFTP.PutFile() going to start.", "")
                            UpdateMsg = "PutFile(): " & strAttachmentName
                            objFTP.PutFile(strAttachmentName, strFTPAttachmentName)
                            WriteLog("ObjFTP.PutFile() succeded.", "")
                            intAttachmentcount = intAttachmentcount + 1
                            If intAttachmentcount <> dtAttachmentList.Rows.Count Then
                                state = 6
                                Exit For
                            Else
                                state = 3
                                Exit For
                            End If
                        Else
                            ' Rows that reach this branch are counted without being uploaded.
                            ' There is no Exit For, so the loop goes straight on to the next row
                            ' in the same call.
                            WriteLog("Included REPORT has started being processed. Attachment Name: " & dtAttachmentList.Rows(i)("AttachmentList").ToString, "")
                            intAttachmentcount = intAttachmentcount + 1
                            If intAttachmentcount <> dtAttachmentList.Rows.Count Then
                                state = 6
                            Else
                                ' Only when this passed-over row is the final one does the step
                                ' switch to the entry folder and send the body and report.
                                WriteLog("strFTPEntryIDPath: " & strFTPEntryIDPath, "")
                                If objFTP Is Nothing Then
                                    WriteLog("objFTP is nothing.", "")
                                End If
                                objFTP.RemotePath = strFTPEntryIDPath
                                WriteLog("Remote path is initialalized for FTP. Path = " & strFTPEntryIDPath, "")
                                ' state is 5 only while the body and report are sent. It is set to
                                ' 3 afterwards even if that upload failed, because the inner Catch
                                ' swallows the error.
                                state = 5
                                Try
                                    WriteLog("QueueSubDir = " & QueueSubDir, "")
                                    GetReportDocument(QueueSubDir)
                                    WriteLog("objFTP.PutFile() going to start for REPORT.", "")
                                    IsFileUploaded = False
                                    If SelectedReportFileName <> "" Then
                                        WriteLog("SelectedReportFileName: " & SelectedReportFileName, "")
                                        WriteLog("strFTPEntryIDPath: " & strFTPEntryIDPath, "")
                                        ' With a report selected, the body goes up first, but only
                                        ' if its file exists in QueueSubDir. The report is sent in
                                        ' either case.
                                        If File.Exists(QueueSubDir & "\" & strEmailBodyFormat) Then
                                            UpdateMsg = "PutFile(): " & QueueSubDir & "\" & strEmailBodyFormat
                                            objFTP.PutFile(QueueSubDir & "\" & strEmailBodyFormat, strFTPEntryIDPath & "/" & strEmailBodyFormat)
                                            IsFileUploaded = True
                                            WriteLog("objFTP.PutFile() succeded: " & QueueSubDir & "\" & strEmailBodyFormat, "")
                                        End If
                                        UpdateMsg = "PutFile(): " & QueueSubDir & "\" & SelectedReportFileName
                                        objFTP.PutFile(QueueSubDir & "\" & SelectedReportFileName, strFTPEntryIDPath & "/" & SelectedReportFileName)
                                        IsFileUploaded = True
                                        WriteLog("objFTP.PutFile() succeded: " & QueueSubDir & "\" & SelectedReportFileName, "")
                                    Else
                                        WriteLog("strFTPEntryIDPath: " & strFTPEntryIDPath, "")
                                        UpdateMsg = "PutFile(): " & QueueSubDir & "\" & strEmailBodyFormat
                                        ' Without a report, the body is skipped only when
                                        ' UploadOption is 4 and UploadEmailBody is 1. The success
                                        ' log below is written in either case.
                                        If Not (UploadOption = 4 And UploadEmailBody = 1) Then
                                            objFTP.PutFile(QueueSubDir & "\" & strEmailBodyFormat, strFTPEntryIDPath & "/" & strEmailBodyFormat)
                                            IsFileUploaded = True
                                        End If
                                        WriteLog("objFTP.PutFile() succeded: " & QueueSubDir & "\" & strEmailBodyFormat, "")
                                    End If
                                    ' When nothing was sent, a listing of the current remote path
                                    ' runs instead. Otherwise the status line reports the body
                                    ' upload, after the PutFile calls have already finished.
                                    If IsFileUploaded = False Then
                                        objFTP.ListDir(objFTP.RemotePath)
                                    Else
                                        CallUpdateStatus("Uploading Email Body", Color.Black)
                                    End If
                                Catch ex As Exception
                                    CallUpdateStatus(ex.Message, Color.Red)
                                    WriteLog(vbCrLf & Now & vbCrLf & ex.Message & vbCrLf & ex.Source & vbCrLf & ex.StackTrace, "")
                                End Try
                                state = 3
                            End If
                        End If
                    Next
                End If
            Else
                ' Reached when there are no ticked attachments and no pending embedded images. The
                ' body and any report are then sent straight to the entry folder.
                WriteLog("Attachment count is 0.Remote path is initialalized for FTP. Path = " & strFTPEntryIDPath, "")
                If objFTP Is Nothing Then
                    WriteLog("objFTP is nothing.", "")
                End If
                Try
                    ' With UploadOption 4, the remote attachment folder is shortened as on the
                    ' other paths. If strFTPAttachmentPath is Nothing, Replace throws and the
                    ' empty Catch ignores it.
                    If UploadOption = 4 Then
                        strFTPAttachmentPath = strFTPAttachmentPath.Replace("\Attachments", "")
                    End If
                Catch ex As Exception

                End Try
                WriteLog("strFTPEntryIDPath: " & strFTPEntryIDPath, "")
                objFTP.RemotePath = strFTPEntryIDPath
                WriteLog("FTP remote path has been initialized.", "")
                ' Unlike the row loop, this path leaves state at 5 and never sets it to 3.
                state = 5
                Try
                    WriteLog("QueueSubDir = " & QueueSubDir, "")
                    GetReportDocument(QueueSubDir)
                    IsFileUploaded = False
                    If SelectedReportFileName <> "" Then
                        WriteLog("SelectedReportFileName: " & SelectedReportFileName, "")
                        WriteLog("strFTPEntryIDPath: " & strFTPEntryIDPath, "")
                        If File.Exists(QueueSubDir & "\" & strEmailBodyFormat) Then
                            UpdateMsg = "PutFile(): " & QueueSubDir & "\" & strEmailBodyFormat
                            objFTP.PutFile(QueueSubDir & "\" & strEmailBodyFormat, strFTPEntryIDPath & "/" & strEmailBodyFormat)
                            IsFileUploaded = True
                            WriteLog("objFTP.PutFile() succeded: " & QueueSubDir & "\" & strEmailBodyFormat, "")
                        End If
                        UpdateMsg = "PutFile(): " & QueueSubDir & "\" & SelectedReportFileName
                        objFTP.PutFile(QueueSubDir & "\" & SelectedReportFileName, strFTPEntryIDPath & "/" & SelectedReportFileName)
                        IsFileUploaded = True
                        WriteLog("objFTP.PutFile() succeded: " & QueueSubDir & "\" & SelectedReportFileName, "")
                    Else
                        WriteLog("strFTPEntryIDPath: " & strFTPEntryIDPath, "")
                        UpdateMsg = "PutFile(): " & QueueSubDir & "\" & strEmailBodyFormat
                        ' Here the body is sent whenever no report is selected, without the
                        ' UploadOption 4 and UploadEmailBody 1 exception used in the row loop.
                        objFTP.PutFile(QueueSubDir & "\" & strEmailBodyFormat, strFTPEntryIDPath & "/" & strEmailBodyFormat)
                        IsFileUploaded = True

                        WriteLog("objFTP.PutFile() succeded: " & QueueSubDir & "\" & strEmailBodyFormat, "")
                    End If
                    If IsFileUploaded = False Then
                        objFTP.ListDir(objFTP.RemotePath)
                    Else
                        CallUpdateStatus("Uploading Email Body", Color.Black)
                    End If
                    WriteLog("Uploading Email Body........", "")
                Catch ex As Exception
                    CallUpdateStatus(ex.Message, Color.Red)
                    WriteLog(vbCrLf & Now & vbCrLf & ex.Message & vbCrLf & ex.Source & vbCrLf & ex.StackTrace, "")
                End Try
            End If
            ' Runs after every path that did not leave through Exit Sub, so this line is not
            ' logged for an embedded-image step.
            WriteLog("Done UploadAttachment()", "")

        Catch ex As Exception
            ' The outer Catch handles errors outside the two inner Try blocks, such as a failed
            ' PutFile for an image or attachment. In that case intAttachmentcount and
            ' EmailImagesBK are not advanced.
            CallUpdateStatus(ex.Message, Color.Red)
            WriteLog(vbCrLf & Now & vbCrLf & ex.Message & vbCrLf & ex.Source & vbCrLf & ex.StackTrace, "")
        End Try
    End Sub

End Class
