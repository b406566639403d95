' Uploads an email's report document, body file, embedded images and checked attachments from
' local queue folders to an FTP server through objFTP. The methods share state through form
' fields: local and remote path strings, the dtAttachmentList table with its cursor
' intAttachmentcount, the EmailImagesBK queue with the EmailImages map, and the numeric state
' field. UploadAttachment uploads at most one embedded image or one attachment per call, moves the
' cursor or the queue forward, and sets state, so it is meant to be called repeatedly. When the
' last table row is reached, or nothing is pending, it uploads the body and report into the
' entry-id folder instead. Each method catches every exception, shows its message in red through
' CallUpdateStatus and logs it with WriteLog, so no failure reaches the caller.
Imports Microsoft.Office.Core
Imports Microsoft.Win32
Imports System.Drawing.Printing
Imports System.Runtime.InteropServices
Imports System.Security.Permissions
Imports System.Net.Mail
Imports System.IO
Imports WeOnlyDo.Client

Partial Public Class frmAddIn192
    Inherits System.Windows.Forms.Form

#Region "Update to FTP"

    ''' <summary>
    ''' Points the FTP client at ftpDirPath. A failure is only shown and logged, so the caller
    ''' cannot tell that the remote path did not change.
    ''' </summary>
    Private Sub ChangeDirectory(ByVal ftpDirPath As String)
        Try
            objFTP.RemotePath = ftpDirPath
        Catch ex As Exception
            CallUpdateStatus(ex.Message, Color.Red)
            ' Each error log entry starts with a blank line and the current time, then the
            ' message, source and stack trace on separate lines.
            WriteLog(vbCrLf & Now & vbCrLf & ex.Message & vbCrLf & ex.Source & vbCrLf & ex.StackTrace, "")
        End Try

    End Sub

    ''' <summary>
    '''Upload the report and email body file to FTP
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub UploadFile()

        ' GetReportDocument runs for both the queue folder and the temp folder before
        ' SelectedReportFileName is read, so the second call is the last one to touch the shared
        ' fields that the check below relies on.
        Try
            GetReportDocument(QueueSubDir)
            GetReportDocument(strtempSubDir)
            CallUpdateStatus("Uploading Email Body", Color.Black)
            Dim IsFileUploaded As Boolean = False
            ' Only one file goes up: the report when a report name is set, otherwise the body file
            ' unless UploadEmailBody is 1. For example, with QueueSubDir "C:\Q\123" and report
            ' "r.pdf", the local file "C:\Q\123\r.pdf" is sent to strFTPEntryIDPath & "/r.pdf".
            If SelectedReportFileName <> "" Then
                ' UpdateMsg is set before each PutFile so it names the transfer in progress if
                ' that call throws.
                UpdateMsg = "PutFile(): " & QueueSubDir & "\" & SelectedReportFileName
                objFTP.PutFile(QueueSubDir & "\" & SelectedReportFileName, strFTPEntryIDPath & "/" & SelectedReportFileName)
                IsFileUploaded = True
            Else
                If UploadEmailBody <> 1 Then
                    UpdateMsg = "PutFile(): " & QueueSubDir & "\" & strEmailBodyFormat
                    objFTP.PutFile(QueueSubDir & "\" & strEmailBodyFormat, strFTPEntryIDPath & "/" & strEmailBodyFormat)
                    IsFileUploaded = True
                End If
            End If
            ' When neither file was sent, the current remote directory is listed instead of
            ' uploading anything.
            If Not IsFileUploaded Then objFTP.ListDir(objFTP.RemotePath)
        Catch ex As Exception
            CallUpdateStatus(ex.Message, Color.Red)
            WriteLog(vbCrLf & Now & vbCrLf & ex.Message & vbCrLf & ex.Source & vbCrLf & ex.StackTrace, "")
        End Try
    End Sub

    ''' <summary>
    '''Create the EntryId directory on FTP
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub CreateEntryIdDir()
        ' Creates the remote folder named by strFTPEntryIDPath, the same path that the body and
        ' report uploads use as their remote parent.
        Try
            CallUpdateStatus("Creating EntryId Directory", Color.Black)
            MakeDirectory(strFTPEntryIDPath)
        Catch ex As Exception
            CallUpdateStatus(ex.Message, Color.Red)
            WriteLog(vbCrLf & Now & vbCrLf & ex.Message & vbCrLf & ex.Source & vbCrLf & ex.StackTrace, "")
        End Try
    End Sub

    ''' <summary>
    '''Create the local and FTP attachment directories
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub CreateAttachmentDir()
        Try
            ' The local Attachments folders under the queue and temp directories are created only
            ' when missing. Directory.CreateDirectory also creates any missing parent folders.
            If Not Directory.Exists(QueueSubDir & "\" & "Attachments" & "\") Then Directory.CreateDirectory(QueueSubDir & "\" & "Attachments" & "\")
            If Not Directory.Exists(strtempSubDir & "\" & "Attachments" & "\") Then Directory.CreateDirectory(strtempSubDir & "\" & "Attachments" & "\")
            ' state is set to 6 before the remote call, so it stays 6 even if MakeDirectory
            ' throws.
            state = 6
            CallUpdateStatus("Creating Attachment Directory", Color.Black)
            MakeDirectory(strFTPAttachmentPath)
            ' The form-level flag is cleared only when MakeDirectory returns without an exception.
            flag = False
        Catch ex As Exception
            CallUpdateStatus(ex.Message, Color.Red)
            WriteLog(vbCrLf & Now & vbCrLf & ex.Message & vbCrLf & ex.Source & vbCrLf & ex.StackTrace, "")
        End Try

    End Sub

    ''' <summary>
    ''' Each call does one step. If embedded images are queued (and UploadEmailBody is not 1), it
    ''' uploads the head image. Otherwise, if attachments are checked, it walks the table from
    ''' intAttachmentcount. Otherwise it uploads the body and report directly.
    ''' </summary>
    Private Sub UploadAttachment()
        ' This local flag records whether the head image is already a key in EmailImages. It hides
        ' the form-level flag that CreateAttachmentDir clears, so assignments here never touch
        ' that field.
        Dim flag As Boolean = False
        WriteLog("Entered into UPLOADATTACHMENT()", "")
        Try
            ' If images are queued but UploadEmailBody is 1, control falls to the attachment-table
            ' loop below rather than to the image upload.
            If CheckedAttachmentsCnt > 0 Or EmailImagesBK.Count > 0 Then
                If UploadEmailBody <> 1 And EmailImagesBK.Count <> 0 Then
                    ' UploadOption 4 selects the variant that places the image beside the entry-id
                    ' files instead of inside the Attachments folders.
                    If UploadOption <> 4 Then
                        Dim strAttFilePath As String
                        Dim extension As String
                        Dim filename As String
                        Dim de As DictionaryEntry
                        ' Scans the map entries for the head image's key. A match sets flag, so
                        ' the Add below is skipped and the key is not inserted twice.
                        If EmailImages.Count <> 0 Then
                            For Each de In EmailImages
                                If de.Key.ToString = EmailImagesBK(0).ToString Then
                                    flag = True
                                    Exit For
                                End If
                            Next
                        End If
                        ' Builds a unique name from the cleaned attachment name: base name, then
                        ' "_EmbeddedImage", then a day/month/two-digit-year and
                        ' time-to-milliseconds stamp, then the original extension. For example,
                        ' "image001.png" becomes "image001_EmbeddedImage" plus the stamp plus
                        ' ".png", so two saves of the same image differ.
                        strAttFilePath = AttFileValidation(EmailImagesBK(0).ToString)
                        filename = IO.Path.GetFileNameWithoutExtension(strAttFilePath)
                        ''changes to add timestamp for embedded images
                        filename = filename & "_EmbeddedImage" & Format(Now(), "ddMMMyy_HHmmssfff")
                        extension = IO.Path.GetExtension(strAttFilePath)
                        strAttFilePath = filename & extension
                        ' Both the local save path and the remote target are written to shared
                        ' fields, and they keep these values after the method returns.
                        strAttachmentName = IO.Path.Combine(strAttachmentPath, strAttFilePath)
                        strFTPAttachmentName = strFTPAttachmentPath & "/" & strAttFilePath
                        ' The attachment is looked up by the queued key and saved locally first,
                        ' because PutFile sends a local file.
                        Mailitem.Attachments.Item(EmailImagesBK(0).ToString).SaveAsFile(strAttachmentName)
                        UpdateMsg = "PutFile(): " & strAttachmentName
                        objFTP.PutFile(strAttachmentName, strFTPAttachmentName)
                        WriteLog("Embedded image " & EmailImagesBK(0).ToString & " uploaded to FTP with filename " & strAttFilePath, "")
                        ' A newly seen image is mapped from its original key to the uploaded file
                        ' name. A known one only has flag reset.
                        If flag = True Then
                            flag = False
                        Else
                            EmailImages.Add(EmailImagesBK(0), strAttFilePath)
                        End If
                        ' Dropping the head of EmailImagesBK is what advances the queue. If the
                        ' save or upload throws, this line is not reached, the image stays queued,
                        ' and a later call tries again with a fresh timestamp.
                        EmailImagesBK.RemoveAt(0)
                        state = 6
                        Exit Sub
                    Else
                        ' Same steps as above, with "\Attachments" removed from the paths.
                        Dim strAttFilePath As String
                        Dim extension As String
                        Dim filename As String
                        Dim de As DictionaryEntry
                        If EmailImages.Count <> 0 Then
                            For Each de In EmailImages
                                If de.Key.ToString = EmailImagesBK(0).ToString Then
                                    flag = True
                                    Exit For
                                End If
                            Next
                        End If
                        strAttFilePath = AttFileValidation(EmailImagesBK(0).ToString)
                        filename = IO.Path.GetFileNameWithoutExtension(strAttFilePath)
                        ''changes to add timestamp for embedded images
                        filename = filename & "_EmbeddedImage" & Format(Now(), "ddMMMyy_HHmmssfff")
                        extension = IO.Path.GetExtension(strAttFilePath)
                        strAttFilePath = filename & extension
                        ' Only the local expression is trimmed, but strFTPAttachmentPath itself is
                        ' overwritten. The shortened remote path therefore persists for later
                        ' calls and table rows; for example, a path ending "123\Attachments"
                        ' becomes one ending "123".
                        strAttachmentName = IO.Path.Combine(strAttachmentPath.Replace("\Attachments", ""), strAttFilePath)
                        strFTPAttachmentPath = strFTPAttachmentPath.Replace("\Attachments", "")
                        strFTPAttachmentName = strFTPAttachmentPath & "/" & strAttFilePath
                        Mailitem.Attachments.Item(EmailImagesBK(0).ToString).SaveAsFile(strAttachmentName)
                        UpdateMsg = "PutFile(): " & strAttachmentName
                        objFTP.PutFile(strAttachmentName, strFTPAttachmentName)
                        WriteLog("Embedded image " & EmailImagesBK(0).ToString & " uploaded to FTP with filename " & strAttFilePath, "")
                        If flag = True Then
                            flag = False
                        Else
                            EmailImages.Add(EmailImagesBK(0), strAttFilePath)
                        End If
                        EmailImagesBK.RemoveAt(0)
                        state = 6
                        Exit Sub
                    End If

                Else
                    ' The loop resumes at the shared cursor intAttachmentcount, so rows handled by
                    ' earlier calls are not revisited.
                    WriteLog("Checked Attachment list count is: " & CheckedAttachmentsCnt, "")
                    For I As Integer = intAttachmentcount To dtAttachmentList.Rows.Count - 1
                        WriteLog("Entered into loop.", "")
                        ' Included rows under UploadOption 4 take this branch whatever their
                        ' Report value. Under other options, included rows whose Report is "N"
                        ' take the next branch. Every other row, excluded or report, falls to the
                        ' final Else.
                        If dtAttachmentList.Rows(I).Item("Include").ToString = "True" And UploadOption = 4 Then 'to handle attachment - only when user selects the checkbox
                            ' This Replace drops "Attachments" without its leading backslash, so
                            ' any separator before it is kept in the remote path.
                            objFTP.RemotePath = strFTPAttachmentPath.Replace("Attachments", "")
                            Dim mAttFile As String
                            mAttFile = AttFileValidation(dtAttachmentList.Rows(I).Item("AttachmentList").ToString)
                            WriteLog("strAttachmentPath = " & strAttachmentPath, "")
                            WriteLog("mAttFile = " & mAttFile, "")
                            'only attachment name
                            strAttachmentName = IO.Path.Combine(strAttachmentPath.Replace("\Attachments", ""), mAttFile)
                            WriteLog("strAttachmentName = " & strAttachmentName, "")

                            strFTPAttachmentPath = strFTPAttachmentPath.Replace("\Attachments", "")
                            strFTPAttachmentName = strFTPAttachmentPath & "/" & mAttFile
                            WriteLog("strFTPAttachmentName = " & strFTPAttachmentName, "")
                            WriteLog("strtempSubDir = " & strtempSubDir, "")
                            strtempAttachmentName = IO.Path.Combine(strtempSubDir & "\", mAttFile)
                            WriteLog("strtempAttachmentName = " & strtempAttachmentName, "")
                            ' The attachment is extracted only when no local file exists yet, so a
                            ' file from an earlier attempt is reused. The upload below happens
                            ' either way.
                            If Not File.Exists(strAttachmentName) Then
                                ' IsMailItem selects Mailitem or ReportItem as the source. The
                                ' Nothing checks below only write log lines; execution continues
                                ' either way, and any exception reaches the outer Catch.
                                If IsMailItem Then
                                    WriteLog("IsMailItem", "")
                                    If Mailitem Is Nothing Then WriteLog("MailItem is nothing.", "")
                                    If Mailitem.Attachments Is Nothing Then WriteLog("Mailitem.Attachments is nothing.", "")
                                    ' This check uses the 1-based position I + 1, while the save
                                    ' uses the row's Mailindex value passed as a string.
                                    If Mailitem.Attachments.Item(I + 1) Is Nothing Then WriteLog("Mailitem.Attachments.Item is nothing.", "")
                                    ' For mail items, saving is skipped when the Mailindex lookup
                                    ' returns Nothing, yet the upload is still attempted.
                                    If Mailitem.Attachments.Item(dtAttachmentList.Rows(I).Item("Mailindex").ToString) Is Nothing Then
                                        WriteLog("Mailitem.Attachments.Item(" & dtAttachmentList.Rows(I).Item("AttachmentList").ToString & ") is nothing.", "")
                                    Else
                                        Mailitem.Attachments.Item(dtAttachmentList.Rows(I).Item("Mailindex").ToString).SaveAsFile(strAttachmentName)
                                        WriteLog("Mailitem attachment saved sucessfully:" & strAttachmentName, "")
                                    End If
                                Else
                                    WriteLog("IsReportItem", "")
                                    If ReportItem Is Nothing Then WriteLog("ReportItem is nothing.", "")
                                    If ReportItem.Attachments Is Nothing Then WriteLog("ReportItem.Attachments is nothing.", "")
                                    If ReportItem.Attachments.Item(I + 1) Is Nothing Then WriteLog("ReportItem.Attachments.Item is nothing.", "")
                                    ReportItem.Attachments.Item(dtAttachmentList.Rows(I).Item("Mailindex").ToString).SaveAsFile(strAttachmentName)
                                    WriteLog("Mailitem attachment saved sucessfully:" & strAttachmentName, "")
                                End If
                            End If
                            WriteLog("Uploading Attachment: " & dtAttachmentList.Rows(I).Item("AttachmentList").ToString, "")
                            CallUpdateStatus("Uploading Attachment: " & dtAttachmentList.Rows(I).Item("AttachmentList").ToString, Color.Black)
                            If objFTP Is Nothing Then WriteLog("objFTP is nothing.", "")
                            WriteLog("strAttachmentName: " & strAttachmentName, "")
                            WriteLog("strFTPAttachmentName: " & strFTPAttachmentName, "")
                            WriteLog("ObjFTP.PutFile() going to start.", "")
                            UpdateMsg = "PutFile(): " & strAttachmentName
                            ' After one successful upload the cursor moves on. state becomes 6
                            ' while rows remain and 3 after the last row, and Exit For ends this
                            ' call. For example, with 3 rows and the cursor at 2, the cursor
                            ' becomes 3, which equals the row count, so state is 3.
                            objFTP.PutFile(strAttachmentName, strFTPAttachmentName)
                            WriteLog("ObjFTP.PutFile() succeded.", "")
                            intAttachmentcount += 1
                            If intAttachmentcount <> dtAttachmentList.Rows.Count Then
                                state = 6
                                Exit For
                            Else
                                state = 3
                                Exit For
                            End If
                        ElseIf dtAttachmentList.Rows(I).Item("Include").ToString = "True" And dtAttachmentList.Rows(I).Item("Report").ToString = "N" Then 'to handle attachment
                            WriteLog("Included ATTACHMENT has started being processing. Attachment Name: " & dtAttachmentList.Rows(I).Item("AttachmentList").ToString, "")
                            Dim mAttFile As String
                            mAttFile = AttFileValidation(dtAttachmentList.Rows(I).Item("AttachmentList").ToString)
                            WriteLog("strAttachmentPath = " & strAttachmentPath, "")
                            WriteLog("mAttFile = " & mAttFile, "")
                            ' Outside option 4, the file stays in the local Attachments folder and
                            ' goes to strFTPAttachmentPath unchanged. The remote directory is not
                            ' changed here.
                            strAttachmentName = IO.Path.Combine(strAttachmentPath, mAttFile)
                            WriteLog("strAttachmentName = " & strAttachmentName, "")
                            strFTPAttachmentName = strFTPAttachmentPath & "/" & mAttFile
                            WriteLog("strFTPAttachmentName = " & strFTPAttachmentName, "")
                            WriteLog("strtempSubDir = " & strtempSubDir, "")
                            strtempAttachmentName = IO.Path.Combine(strtempSubDir & "\Attachments\", mAttFile)
                            WriteLog("strtempAttachmentName = " & strtempAttachmentName, "")
                            If Not File.Exists(strAttachmentName) Then
                                If IsMailItem Then
                                    WriteLog("IsMailItem", "")
                                    If Mailitem Is Nothing Then WriteLog("MailItem is nothing.", "")
                                    If Mailitem.Attachments Is Nothing Then WriteLog("Mailitem.Attachments is nothing.", "")
                                    If Mailitem.Attachments.Item(I + 1) Is Nothing Then WriteLog("Mailitem.Attachments.Item is nothing.", "")
                                    If Mailitem.Attachments.Item(dtAttachmentList.Rows(I).Item("Mailindex").ToString) Is Nothing Then
                                        WriteLog("Mailitem.Attachments.Item(" & dtAttachmentList.Rows(I).Item("AttachmentList").ToString & ") is nothing.", "")
                                    Else
                                        Mailitem.Attachments.Item(dtAttachmentList.Rows(I).Item("Mailindex").ToString).SaveAsFile(strAttachmentName)
                                        WriteLog("Mailitem attachment saved sucessfully:" & strAttachmentName, "")
                                    End If
                                Else
                                    WriteLog("IsReportItem", "")
                                    If ReportItem Is Nothing Then WriteLog("ReportItem is nothing.", "")
                                    If ReportItem.Attachments Is Nothing Then WriteLog("ReportItem.Attachments is nothing.", "")
                                    If ReportItem.Attachments.Item(I + 1) Is Nothing Then WriteLog("ReportItem.Attachments.Item is nothing.", "")
                                    ReportItem.Attachments.Item(dtAttachmentList.Rows(I).Item("Mailindex").ToString).SaveAsFile(strAttachmentName)
                                    WriteLog("Mailitem attachment saved sucessfully:" & strAttachmentName, "")
                                End If
                            End If
                            WriteLog("Uploading Attachment: " & dtAttachmentList.Rows(I).Item("AttachmentList").ToString, "")
                            CallUpdateStatus("Uploading Attachment: " & dtAttachmentList.Rows(I).Item("AttachmentList").ToString, Color.Black)
                            If objFTP Is Nothing Then WriteLog("objFTP is nothing.", "")
                            WriteLog("strAttachmentName: " & strAttachmentName, "")
                            WriteLog("strFTPAttachmentName: " & strFTPAttachmentName, "")
                            WriteLog("ObjFTP.PutFile() going to start.", "")
                            UpdateMsg = "PutFile(): " & strAttachmentName
                            objFTP.PutFile(strAttachmentName, strFTPAttachmentName)
                            WriteLog("ObjFTP.PutFile() succeded.", "")
                            intAttachmentcount += 1
                            If intAttachmentcount <> dtAttachmentList.Rows.Count Then
                                state = 6
                                Exit For
                            Else
                                state = 3
                                Exit For
                            End If
                        Else
                            WriteLog("Included REPORT has started being processed. Attachment Name: " & dtAttachmentList.Rows(I).Item("AttachmentList").ToString, "")
                            ' Report or excluded rows only advance the cursor. There is no Exit
                            ' For, so the loop moves to the next row in the same call, and a later
                            ' row can overwrite this state of 6.
                            intAttachmentcount += 1
                            If intAttachmentcount <> dtAttachmentList.Rows.Count Then
                                state = 6
                            Else
                                ' When the last row is one of these, the body and report are sent
                                ' to the entry-id folder. state is 5 during this and 3 afterwards,
                                ' even when the inner Catch absorbed a failure.
                                WriteLog("strFTPEntryIDPath: " & strFTPEntryIDPath, "")
                                If objFTP Is Nothing Then WriteLog("objFTP is nothing.", "")
                                objFTP.RemotePath = strFTPEntryIDPath
                                WriteLog("Remote path is initialalized for FTP. Path = " & strFTPEntryIDPath, "")
                                state = 5
                                Try
                                    WriteLog("QueueSubDir = " & QueueSubDir, "")
                                    ' Only the queue folder is searched here, so
                                    ' SelectedReportFileName reflects QueueSubDir alone.
                                    GetReportDocument(QueueSubDir)
                                    WriteLog("objFTP.PutFile() going to start for REPORT.", "")
                                    Dim IsFileUploaded As Boolean = False
                                    If SelectedReportFileName <> "" Then
                                        WriteLog("SelectedReportFileName: " & SelectedReportFileName, "")
                                        WriteLog("strFTPEntryIDPath: " & strFTPEntryIDPath, "")
                                        ' With a report present, the body goes first and only if
                                        ' its local file exists. The report is always attempted
                                        ' after it.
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

                                        ' Without a report, the body upload is skipped only when
                                        ' UploadOption is 4 and UploadEmailBody is 1 together.
                                        If Not (UploadOption = 4 And UploadEmailBody = 1) Then
                                            objFTP.PutFile(QueueSubDir & "\" & strEmailBodyFormat, strFTPEntryIDPath & "/" & strEmailBodyFormat)
                                            IsFileUploaded = True
                                        End If

                                        WriteLog("objFTP.PutFile() succeded: " & QueueSubDir & "\" & strEmailBodyFormat, "")
                                    End If
                                    ' Exit Try skips the status message below, but state still
                                    ' becomes 3 after the block.
                                    If Not IsFileUploaded Then
                                        objFTP.ListDir(objFTP.RemotePath)
                                        Exit Try
                                    End If
                                    CallUpdateStatus("Uploading Email Body", Color.Black)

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
                ' This path runs when no attachment is checked and no embedded image is queued.
                WriteLog("Attachment count is 0.Remote path is initialalized for FTP. Path = " & strFTPEntryIDPath, "")
                If objFTP Is Nothing Then WriteLog("objFTP is nothing.", "")
                Try
                    If UploadOption = 4 Then
                        ' The trimmed remote attachment path is stored in the shared field, so
                        ' later callers also see it without "\Attachments". A failure here is
                        ' ignored.
                        strFTPAttachmentPath = strFTPAttachmentPath.Replace("\Attachments", "") 'the attachments should should go directly to entry id folder hence removing the attachments from here and below
                    End If
                Catch ex As Exception

                End Try
                WriteLog("strFTPEntryIDPath: " & strFTPEntryIDPath, "")
                objFTP.RemotePath = strFTPEntryIDPath
                WriteLog("FTP remote path has been initialized.", "")
                ' Unlike the table branch, this path leaves state at 5 after the uploads.
                state = 5
                Try
                    WriteLog("QueueSubDir = " & QueueSubDir, "")
                    GetReportDocument(QueueSubDir)
                    Dim IsFileUploaded As Boolean = False
                    ' With a report, the body is sent only if it exists locally, followed by the
                    ' report. Without a report, the body is sent with no UploadEmailBody check.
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
                        objFTP.PutFile(QueueSubDir & "\" & strEmailBodyFormat, strFTPEntryIDPath & "/" & strEmailBodyFormat)
                        IsFileUploaded = True
                        WriteLog("objFTP.PutFile() succeded: " & QueueSubDir & "\" & strEmailBodyFormat, "")
                    End If
                    If Not IsFileUploaded Then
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
            ' This line is reached when no exception escapes the nested handlers. The
            ' embedded-image branches return before it through Exit Sub.
            WriteLog("Done UploadAttachment()", "")
        Catch ex As Exception

            CallUpdateStatus(ex.Message, Color.Red)
            WriteLog(vbCrLf & Now & vbCrLf & ex.Message & vbCrLf & ex.Source & vbCrLf & ex.StackTrace, "")
        End Try

    End Sub


#End Region 'FTP Methods Ends

End Class
