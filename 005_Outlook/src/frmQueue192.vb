' Shows the emails queued in the user's XML queue file in a grid, and lets the user delete checked
' entries or upload them over FTP and register them through the web service. btnUpload_Click
' copies each checked row into parallel ArrayLists that all share the index itemCount. Upload is a
' state machine keyed on the Action string. The FTP client runs non-blocking, and each finished
' operation raises DoneEvent, which calls Upload again for the next step, one email per round.
' Filed emails are removed from the queue file and their local folder, and Timer2 reloads the grid
' once Uploaded is set.
Imports System.Xml
Imports System.IO
Public Class frmQueue192

#Region " Variables "
#Region " Common Used Variables "
    ''' <summary>
    ''' Holds one row per upload round: the remote entry folder, relative to the FTP main folder. It
    ''' is created in the Load handler only when the queue file exists, filled in Upload, sent to
    ''' DeleteSourceDirectories inside ds, and then emptied.
    ''' </summary>
    Private dtEntryId As DataTable

    ''' <summary>
    ''' Column template for dtEntryId. The Load handler replaces it with the EntryId column, adds
    ''' that column, then sets the field back to Nothing.
    ''' </summary>
    Private dcEntryId As New DataColumn

    ''' <summary>
    ''' Grid table, rebuilt by LoadGrid on each load. Its column order fixes the positional indexes
    ''' LoadGrid writes into each row, so adding or moving a column means changing both places.
    ''' </summary>
    Private dt As New DataTable
    Dim path As String = "" ' To store the path of the queue XML file
    ''' <summary>
    ''' Queue root folder returned by GetPath. Each store has a subfolder below it, and each queued
    ''' email has a folder below that, named by the entry's FolderPath value.
    ''' </summary>
    Dim Dirpath As String = ""
    Dim stStoreID As String 'Store ID
    Dim stEntryId As String 'EntryId
    ''' <summary>
    ''' StoreID, EntryId and the two QueueFileClaim fields are filled by the row-header double-click
    ''' handler from the clicked row and handed to the frmAddIn192 constructor.
    ''' </summary>
    Public StoreID As String
    Public EntryId As String
    Public QueueFileClaimField As String
    Public QueueFileClaimValue As String


#End Region

#Region "FTP Related Variables"
    Private strFTPClientDirPath As String ' To store the path of the ClientFolder directory in FTP
    Private strFTPEntryIDPath As String 'To store the path of the EntryID folder in FTP
    Private strFTPAttachmentPath As String 'To store the path of the Attachment folder in FTP
    Private AttachmentFile As String 'To store the file path of the file that is to be attached to the FTP
    Private strAttachmentPath As String 'To store the path of the attachment on local drive
    Private strAttachmentName As String 'To store the name of the attachment on local drive
    Private strFTPAttachmentName As String ' To store the name of the attachment on FTP
    ''' <summary>
    ''' Remote folder name appended to strFTPRootPath in Upload; every remote directory this form
    ''' creates lies below it.
    ''' </summary>
    Private strFTPMainPath As String = "OutlookAddin"
    Private stUploadOption As String
    Private stReportTitle As String
    Private stEmailbodyOption As String
    ''' <summary>
    ''' Upload reads this without assigning it, so while it stays empty the remote path becomes
    ''' "/OutlookAddin". Upload_Old fills it from the client's RemotePath when it is empty.
    ''' </summary>
    Private strFTPRootPath As String = ""
    ''' <summary>
    ''' Name of the per-account remote folder. btnUpload_Click sets it to AcId as text before each
    ''' upload, and IsClientFolderFound compares listing names against it.
    ''' </summary>
    Private ClientFolder As String = ""
    Private QueueMainDir As String
    Private QueueSubDir As String
#End Region

    ''' <summary>
    ''' Values used: "List Directory", "Create List", "Create Directory", "Upload Attachment",
    ''' "Upload file", "Call Webservice", "Disconnect", "Complete WebService Call" and "Upload
    ''' Complete". Each Upload call runs the branch named here and usually sets the next one.
    ''' </summary>
    Private Action As String 'To store the action that is to be performed
    ''' <summary>
    ''' Files found in the current email's local Attachments folder. Their paths are copied into
    ''' arrAttachment, which the upload drains.
    ''' </summary>
    Private strAttachments() As String 'To store the number of attachments
    ''' <summary>
    ''' Store and entry ids of the email finished in the previous round. They are kept until the
    ''' next "Create Directory" step removes that entry from the queue file, and are then reset to
    ''' empty.
    ''' </summary>
    Private strTempStoreId As String 'Variables To store the values temporarely'
    Private strTempEntryId As String
    Private strUploadOption As String
    Private strEmailBodyOption As String
    Private FileClaimfield As String
    Private FileClaimValue As String
    Private objFTP As WeOnlyDo.Client.FtpDLX ' FTP Object
    Private blSelected As Boolean = False 'Determines whether a row is selected or not
    Private blDeleted As Boolean = False 'Determines weather any row is deleted
    ''' <summary>
    ''' When True, the next Upload call loads the values at itemCount into the st* fields and plans
    ''' that email's remote folders, then clears it. "Complete WebService Call" sets it again for
    ''' the next email.
    ''' </summary>
    Private flag As Boolean = False 'to check the initial flag
    Public OutlookMenu As Boolean 'To Open record from from the queue form to outlook menu
    Private blDirectoryCreated As Boolean = False 'check directory is created or not in FTP
    ''' <summary>
    ''' Once True, later rounds plan no client folder in arrDirList. It is set when the listing
    ''' shows the folder or after the first directory is created. Nothing in this form resets it, so
    ''' it carries over to a later upload while the form stays open.
    ''' </summary>
    Private ClientFolderFound As Boolean = False 'Determines whether Clientfolder is found in FTP
    ''' <summary>
    ''' Set after a filed email's round so that its queue entry is removed at the start of the next
    ''' round instead of at once.
    ''' </summary>
    Private blProcessed As Boolean = False 'To delete entry from queue
    ''' <summary>
    ''' Set by "Upload Complete". While True, DoneEvent stops calling Upload and Timer2 reloads the
    ''' grid and re-enables the buttons; btnUpload_Click clears it before a new upload.
    ''' </summary>
    Private Uploaded As Boolean = False 'Checks whether uploading process is completed 
    ''' <summary>
    ''' Set True by SetDefaultSFTPSettings once Connect is requested, before the connection
    ''' completes. Upload builds a new connection while this is False or the client is Nothing.
    ''' </summary>
    Private blConnect As Boolean = False ' To find whether connection is established between FTP and queue form
    Private blIsAttachmentUploaded As Boolean = False ' Checks whether the report content is uploaded to ftp
    Private blIsUploadCompleted As Boolean = False
    Private intAttachmentcount As Integer = 0
    ''' <summary>
    ''' Index of the email being processed in every per-email ArrayList; it advances by one in
    ''' "Complete WebService Call". When it equals arrStore.Count - 1 the current round is the last
    ''' one.
    ''' </summary>
    Private itemCount As Integer = 0 'To store the value of the items in the array
    ''' <summary>
    ''' Every remote directory name seen by IsClientFolderFound is appended here, across all
    ''' listings.
    ''' </summary>
    Private arrDirectories As New ArrayList
    ''' <summary>
    ''' Remote directories still to create for the current email, in this order: client folder (only
    ''' if not yet found), entry folder, attachment folder. Timer1_Tick creates and removes the head
    ''' entry, one per call.
    ''' </summary>
    Private arrDirList As New ArrayList 'To store the entry id, client and attachment folder directory path of FTP'
    Private arrFileList As New ArrayList 'Not Used'
    Private arrStore As New ArrayList ' store store id
    Private arrEntry As New ArrayList ' store entry ID
    Private arrFileClaimField As New ArrayList ' store File/Claim field
    Private arrFileClaimValue As New ArrayList ' Store File / Claim number of the email
    ''' <summary>
    ''' Local attachment paths for the current email, drained from the front: one PutFile per Upload
    ''' call.
    ''' </summary>
    Private arrAttachment As New ArrayList ' To store the attachmant files full path
    Private arrUploadOption As New ArrayList ' Store upload option in FTP
    Private arrReportTitle As New ArrayList ' store Report title
    Private arrEmailBody As New ArrayList ' store email body value'
    Private arrFolderPath As New ArrayList 'To store the path of the queue folder
    Private arrReportTypeID As New ArrayList
    Private arrAdjusterEmailFlag As New ArrayList
    Private arrReportFileName As New ArrayList
    Private arrSelectedReportFileChecked As New ArrayList
    Private arrCheckedAttachments As New ArrayList
    Private arrReportDate As New ArrayList
    Private web As Outlookservice.OutlookWebServices
    Private ds As New DataSet '(Dataset which is to be passed to web service)
    Private dsFTPSettings As DataSet ' sftp settings in connectionman
    ''' <summary>
    ''' True once the last email reaches "Disconnect", so "Complete WebService Call" moves on to
    ''' "Upload Complete" instead of starting another round.
    ''' </summary>
    Private IsActionDisconnect As Boolean = False 'Checks whether the action is Disconnect or not
    Private strPath As String ' Path of save attachments
    Private strReportTypeID As String
    Private strAdjusterEmailFlag As String
    Public IsValdevan As Boolean
    ''' <summary>
    ''' Label of the FTP request in flight, written into DoneEvent's error log. The value
    ''' "FTPDirectoryExists" turns that logging off.
    ''' </summary>
    Private UpdateMsg As String ' Checks whether directory already exixts or not
    ''' <summary>
    ''' Titles are joined with commas and logged at "Upload Complete". The value is not cleared
    ''' between uploads while the form is open.
    ''' </summary>
    Private strFailedUploads As String = ""  ' To get report name which are not uploaded after clicking on upload all attachments as same report
    ''' <summary>
    ''' Result of the last UploadToWebService call. It gates DeleteSourceDirectories, the local
    ''' folder delete and the queue removal for that email. It starts True.
    ''' </summary>
    Dim flagCurrentUploadSuccess As Boolean = True ' checking to delete from queue
    ''' <summary>
    ''' Name of the body file last sent, passed to the web service. It is assigned only when
    ''' EmailBody.txt or EmailBody.html is sent; otherwise it keeps its previous value.
    ''' </summary>
    Dim strEmailBodyFormat As String = String.Empty
    Private arrEmailImages As New System.Collections.ArrayList
    Private strEmailImages As String = String.Empty
#End Region

#Region " forms events "

    Private Sub frmQueue192_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' ViewQueue and IsQueueFormOpen are shared flags declared outside this class. Both are
        ' cleared on every close, the second after the FTP client has been released.
        ViewQueue = False
        Try
            If Not objFTP Is Nothing Then
                ' The connection is closed before the client is disposed, which happens even when
                ' closing fails. Errors are ignored so that closing is never blocked.
                Try
                    If Not objFTP.State = WeOnlyDo.Client.States.None Then 'The connection is not closed
                        objFTP.Disconnect()
                    End If
                Finally
                    objFTP.Dispose()
                    objFTP = Nothing
                End Try
            End If
        Catch ex As Exception

        End Try
        IsQueueFormOpen = False
    End Sub

    ''' <summary>
    ''' This methodopens the queue form and loads the grid if the queue file exists
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub frmQueue192_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' IsValdevan must be settled before LoadGrid, because it decides which columns and XML
        ' children are read.
        Try
            ' Runs before the web service client below is created and given proxyObject as its
            ' proxy.
            SetProxyObject()
            Dirpath = GetPath()
            path = Dirpath & "\" & Username & "Queue.xml"
            IsValdevan = True
            web = New Outlookservice.OutlookWebServices
            web.Url = GetConfigValueFromKey("WebServiceURL")
            web.Proxy = proxyObject
            Dim temp As String
            temp = web.GetValdevanIDs
            ' An empty answer or "0" leaves IsValdevan True. Otherwise the account must appear in
            ' the comma list. For example, "12,5,7" sorts to "12","5","7" and "5" is found.
            If Not (temp = "" Or temp = "0") Then
                Dim ValdevanIDs() As String = temp.Split(","c)
                System.Array.Sort(ValdevanIDs)
                ' BinarySearch needs the array sorted with the same comparer, which Array.Sort
                ' provides here. Matching is on exact text, so an entry " 5" with a leading space
                ' would not match AcId 5.
                If System.Array.BinarySearch(ValdevanIDs, AcId.ToString) < 0 Then
                    IsValdevan = False
                End If
            End If
            If (File.Exists(path)) Then

                LoadGrid()
                ' dtEntryId exists only when the queue file was found. Upload adds rows to it, so
                ' uploading relies on this branch having run.
                dtEntryId = New DataTable
                dcEntryId = New DataColumn("EntryId", Type.GetType("System.String"))
                dtEntryId.Columns.Add(dcEntryId)
                dcEntryId = Nothing

            Else
                MessageBox.Show("The queue file does not exists.", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
                ' Closing from Load still raises FormClosing, which clears the shared flags.
                Me.Close()
            End If
        Catch ex As Exception
            ' When the failure comes before LoadGrid, for example from the web service call, the
            ' form stays open with an empty grid and the error in the status bar.
            ToolStripStatusLabel1.ForeColor = Color.Red
            ToolStripStatusLabel1.Text = ex.Message & " (Please email the log file by clicking on 'Email Log' button)"
            WriteLog(vbCrLf & Now & vbCrLf & ex.Message & vbCrLf & ex.Source & vbCrLf & ex.StackTrace, "")

        End Try
    End Sub

    '''<summary>
    'This methodcloses the form
    '''</summary>
    '''<param name="sender"></param>
    '''<param name="e"></param>
    '''<remarks></remarks>
    Private Sub btnExit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnExit.Click
        ViewQueue = False
        ' Close raises FormClosing, which disconnects and disposes objFTP and sets it to Nothing,
        ' so the Abort below runs only if the field is still set afterwards.
        Me.Close()
        If Not objFTP Is Nothing Then
            objFTP.Abort()
        End If
    End Sub

    ''' <summary>
    ''' This methodcall the delete from queue method for the selected rows and loads the grid 
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param> 
    ''' <remarks></remarks>
    Private Sub btnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelete.Click
        Try
            ToolStripStatusLabel1.ForeColor = Color.Black
            ToolStripStatusLabel1.Text = "Deleting mails from queue"
            Dim i As Integer
            blDeleted = False
            ' Each checked row is removed from the queue file immediately, but the grid is
            ' reloaded only after the loop, so the row indexes stay valid throughout.
            For i = 0 To DGQueue.Rows.Count - 1
                ' Cells(0) is the Select check box column, which LoadGrid builds first.
                If (DGQueue.Rows(i).Cells(0).Value = True) Then
                    stStoreID = Convert.ToString(DGQueue.Rows(i).Cells("StoreID").Value)
                    stEntryId = Convert.ToString(DGQueue.Rows(i).Cells("EntryID").Value)

                    DeleteFromQueueFile(stStoreID, stEntryId)
                    blDeleted = True
                End If

            Next
            ' No row was checked. The buttons are set from whether the grid has any rows, and the
            ' grid is left as it was.
            If blDeleted = False Then
                MessageBox.Show("Please select an email to delete.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                If (DGQueue.Rows.Count <= 0) Then
                    btnUpload.Enabled = False
                    btnDelete.Enabled = False
                Else
                    btnUpload.Enabled = True
                    btnDelete.Enabled = True
                End If

            Else
                LoadGrid()
                ToolStripStatusLabel1.Text = "Deletion of mails from queue completed successfully."
            End If

        Catch ex As Exception
            ToolStripStatusLabel1.ForeColor = Color.Red
            ToolStripStatusLabel1.Text = ex.Message & " (Please email the log file by clicking on 'Email Log' button)"
            WriteLog(vbCrLf & Now & vbCrLf & ex.Message & vbCrLf & ex.Source & vbCrLf & ex.StackTrace, "")

        End Try

    End Sub

    ''' <summary>
    ''' This methodtakes the values of the selected rows and adds it to the appropriate array lists
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnUpload_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUpload.Click
        Try
            ' Timer2 polls Uploaded and restores the cursor and buttons when the chain ends. The
            ' chain itself runs through FTP events after this handler returns.
            Timer2.Start()
            btnExit.Enabled = False
            btnEmailLog.Enabled = False
            blSelected = False
            Cursor = Cursors.WaitCursor
            btnDelete.Enabled = False
            btnUpload.Enabled = False

            'Firstly clear all the previously added values to the gloabl variables

            arrStore.Clear()
            ' Every list below gets exactly one entry per checked row, in grid order, because
            ' itemCount indexes all of them together. The two Valdevan lists are the exception:
            ' they are filled only when IsValdevan is True.
            arrEntry.Clear()
            arrFileClaimField.Clear()
            arrFileClaimValue.Clear()
            arrUploadOption.Clear()
            arrReportTitle.Clear()
            arrEmailBody.Clear()
            arrFolderPath.Clear()
            arrReportTypeID.Clear()
            arrAdjusterEmailFlag.Clear()
            arrReportFileName.Clear()
            arrSelectedReportFileChecked.Clear()
            arrCheckedAttachments.Clear()
            arrReportDate.Clear()

            'checks whether the checkbox is checked for upload and takes those values and 
            'adds it to the global variables

            Dim i As Integer
            For i = 0 To DGQueue.Rows.Count - 1
                If (DGQueue.Rows(i).Cells(0).Value = True) Then
                    arrStore.Add(Convert.ToString(DGQueue.Rows(i).Cells("StoreID").Value))
                    arrEntry.Add(Convert.ToString(DGQueue.Rows(i).Cells("EntryID").Value))
                    ' Claim# wins when both are filled: a row with File# "F1" and Claim# "C9" is
                    ' sent as CLAIM "C9". The double-click handler prefers File# instead.
                    If (Convert.ToString(DGQueue.Rows(i).Cells("Claim#").Value) <> "") Then
                        arrFileClaimField.Add("CLAIM")
                        arrFileClaimValue.Add(Convert.ToString(DGQueue.Rows(i).Cells("Claim#").Value))
                    ElseIf (Convert.ToString(DGQueue.Rows(i).Cells("File#").Value) <> "") Then
                        arrFileClaimField.Add("FILE")
                        arrFileClaimValue.Add(Convert.ToString(DGQueue.Rows(i).Cells("File#").Value))
                    Else
                        ' Neither is filled: empty values keep the lists in step.
                        arrFileClaimField.Add("")
                        arrFileClaimValue.Add("")
                    End If
                    ' Raw cell values are stored here; Upload and UploadToWebService call ToString
                    ' on them later.
                    arrUploadOption.Add(DGQueue.Rows(i).Cells("UploadOption").Value)
                    arrReportTitle.Add(Convert.ToString(DGQueue.Rows(i).Cells("ReportTitle").Value))
                    arrEmailBody.Add(DGQueue.Rows(i).Cells("EmailBodyOption").Value)
                    arrFolderPath.Add(DGQueue.Rows(i).Cells("FolderPath").Value)

                    ' These two columns exist only when IsValdevan is True.
                    If IsValdevan = True Then
                        arrReportTypeID.Add(DGQueue.Rows(i).Cells("ReportTypeID").Value)
                        arrAdjusterEmailFlag.Add(DGQueue.Rows(i).Cells("AdjusterEmailFlag").Value)
                    End If
                    arrReportFileName.Add(DGQueue.Rows(i).Cells("ReportFileName").Value)
                    arrSelectedReportFileChecked.Add(DGQueue.Rows(i).Cells("SelectedReportFileChecked").Value)
                    arrCheckedAttachments.Add(DGQueue.Rows(i).Cells("CheckedAttachments").Value)
                    arrReportDate.Add(DGQueue.Rows(i).Cells("ReportDate").Value)
                    blSelected = True
                End If

            Next

            ' If no row is checked , then message box is displayed

            If blSelected = False Then
                MessageBox.Show("Please select an email to upload.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Cursor = Cursors.Default
                If (DGQueue.Rows.Count <= 0) Then
                    btnUpload.Enabled = False
                    btnDelete.Enabled = False
                Else
                    btnUpload.Enabled = True
                    btnDelete.Enabled = True
                    btnExit.Enabled = True
                    btnEmailLog.Enabled = True
                End If

            Else

                'method is called to perform the initial action which invokes the proper 
                'upload action
                Try
                    ' Starts a fresh chain. Setting flag makes the first Upload call load row 0,
                    ' and "List Directory" is the first step. ClientFolderFound and arrDirList are
                    ' not reset here.
                    flag = True
                    ClientFolder = AcId.ToString
                    Action = "List Directory"
                    Uploaded = False
                    itemCount = 0
                    ' Returns as soon as the first step is requested; the rest of the upload runs
                    ' from DoneEvent.
                    Upload()
                Catch ex As Exception
                    ToolStripStatusLabel1.ForeColor = Color.Red
                    ToolStripStatusLabel1.Text = ex.Message & " (Please email the log file by clicking on 'Email Log' button)"
                    btnExit.Enabled = True
                    btnEmailLog.Enabled = True
                    WriteLog(vbCrLf & Now & vbCrLf & ex.Message & vbCrLf & ex.Source & vbCrLf & ex.StackTrace, "")

                End Try

            End If

        Catch ex As Exception
            ToolStripStatusLabel1.ForeColor = Color.Red
            ToolStripStatusLabel1.Text = ex.Message & " (Please email the log file by clicking on 'Email Log' button)"
            WriteLog(vbCrLf & Now & vbCrLf & ex.Message & vbCrLf & ex.Source & vbCrLf & ex.StackTrace, "")

        End Try
    End Sub

    ''' <summary>
    ''' This methodselect/deselect the all the rows
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub chkSelectAll_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkSelectAll.CheckedChanged

        Try
            ' Sets every row's Select cell, so unchecking Select All also clears rows the user
            ' checked by hand. Tag records the last direction.
            If (chkSelectAll.Checked = False) Then
                Dim j As Integer
                For j = 0 To DGQueue.Rows.Count - 1
                    DGQueue.Rows(j).Cells(0).Value = False
                Next
                chkSelectAll.Tag = 1
            ElseIf (chkSelectAll.Checked = True) Then
                Dim j As Integer
                For j = 0 To DGQueue.Rows.Count - 1
                    DGQueue.Rows(j).Cells(0).Value = True
                Next
                chkSelectAll.Tag = 0
            End If
        Catch ex As Exception
            ToolStripStatusLabel1.ForeColor = Color.Red
            ToolStripStatusLabel1.Text = ex.Message & " (Please email the log file by clicking on 'Email Log' button)"
            WriteLog(vbCrLf & Now & vbCrLf & ex.Message & vbCrLf & ex.Source & vbCrLf & ex.StackTrace, "")

        End Try

    End Sub

#End Region

#Region " frmQueue192 Functions "

    ''' <summary>
    ''' This methodcreates the directory structure
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Try
            ' Called directly by Upload's "Create Directory" step with Nothing arguments. Each
            ' call requests one directory, and its DoneEvent re-enters Upload, which calls here
            ' again with Action unchanged until arrDirList is empty. An empty list throws on
            ' arrDirList(0), and the catch logs it.
            CallUpdateStatus("Creating directory:" & arrDirList(0).ToString, Color.Black)
            MakeDirectory(arrDirList(0).ToString)
            ' Remove by value drops the first equal entry, which is the head. When a path appears
            ' twice, as with the own-reports option, the second copy is requested in a later call
            ' and its "already exists" error is ignored.
            arrDirList.Remove(arrDirList(0).ToString)
            ClientFolderFound = True
            ' After the last directory, the next DoneEvent moves on to uploading attachments.
            If arrDirList.Count = 0 Then
                Action = "Upload Attachment"
            End If
        Catch ex As Exception
            CallUpdateStatus(ex.Message, Color.Black)
            WriteLog(vbCrLf & Now & vbCrLf & ex.Message & vbCrLf & ex.Source & vbCrLf & ex.StackTrace, "")

        End Try
    End Sub

    ''' <summary>
    ''' This method loads the values in the xml file into the grid
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub LoadGrid()

        Dim i As Integer = 0
        Dim xDoc As New XmlDocument
        Dim strFile As String
        Dim strClaim As String
        Dim strReportTitle As String
        Dim strReportType As String
        Dim strAdjusterEmail As String
        Dim strReportFileName As String
        Dim strSelectedReportFileChecked As String
        Dim strCheckedAttachments As String
        Dim strReportDate As String

        Dim dr As DataRow
        Dim strXMLPath As String
        Dim strPath As String
        Try
            ' Called after deletes and uploads as well as on load, so it rebuilds the whole table
            ' from the file instead of changing rows.
            If (File.Exists(path)) Then

                ' With no resolver, the document loads without fetching any external DTD or
                ' entity.
                xDoc.XmlResolver = Nothing
                xDoc.Load(path)
                Dim xNode As XmlNode
                ' A file without a Root element leaves xNode as Nothing. The HasChildNodes call
                ' then throws, and the error goes to the status bar.
                xNode = xDoc.SelectSingleNode("/Root")
                If (xNode.HasChildNodes) Then
                    dt = New DataTable("Queue")

                    ' Adding columns to the datatable
                    Dim dc As DataColumn
                    ' The row below is filled in this column order: Select, StoreId, EntryId,
                    ' File#, Claim#, ReportTitle, UploadOption, EmailBodyOption, FolderPath, the
                    ' two optional columns, then the four report columns.
                    dc = New DataColumn("Select", Type.GetType("System.Boolean"))
                    dt.Columns.Add(dc)
                    dc = Nothing

                    dc = New DataColumn("StoreId", Type.GetType("System.String"))
                    dt.Columns.Add(dc)
                    dc = Nothing

                    dc = New DataColumn("EntryId", Type.GetType("System.String"))
                    dt.Columns.Add(dc)
                    dc = Nothing

                    dc = New DataColumn("File#", Type.GetType("System.String"))
                    dt.Columns.Add(dc)
                    dc = Nothing

                    dc = New DataColumn("Claim#", Type.GetType("System.String"))
                    dt.Columns.Add(dc)
                    dc = Nothing

                    dc = New DataColumn("ReportTitle", Type.GetType("System.String"))
                    dt.Columns.Add(dc)
                    dc = Nothing

                    dc = New DataColumn("UploadOption", Type.GetType("System.String"))
                    dt.Columns.Add(dc)
                    dc = Nothing

                    dc = New DataColumn("EmailBodyOption", Type.GetType("System.String"))
                    dt.Columns.Add(dc)
                    dc = Nothing

                    dc = New DataColumn("FolderPath", Type.GetType("System.String"))
                    dt.Columns.Add(dc)
                    dc = Nothing

                    If IsValdevan = True Then
                        dc = New DataColumn("ReportTypeID", Type.GetType("System.String"))
                        dt.Columns.Add(dc)
                        dc = Nothing
                        dc = New DataColumn("AdjusterEmailFlag", Type.GetType("System.String"))
                        dt.Columns.Add(dc)
                        dc = Nothing
                    End If

                    dc = New DataColumn("ReportFileName", Type.GetType("System.String"))
                    dt.Columns.Add(dc)
                    dc = Nothing

                    dc = New DataColumn("SelectedReportFileChecked", Type.GetType("System.String"))
                    dt.Columns.Add(dc)
                    dc = Nothing

                    dc = New DataColumn("CheckedAttachments", Type.GetType("System.String"))
                    dt.Columns.Add(dc)
                    dc = Nothing

                    dc = New DataColumn("ReportDate", Type.GetType("System.String"))
                    dt.Columns.Add(dc)
                    dc = Nothing

                    Dim xmlNodeStoreID As XmlNode
                    For icount As Integer = 0 To xNode.ChildNodes.Count - 1
                        ' The first attribute of each store node is taken as its id, and the node
                        ' is then selected again by that value.
                        stStoreID = xNode.ChildNodes(icount).Attributes(0).Value 'gets the StoreID

                        xmlNodeStoreID = xDoc.SelectSingleNode("/Root/StoreId[@Value='" & stStoreID & "']") ' Locates the particular storeid

                        For jcount As Integer = 0 To xmlNodeStoreID.ChildNodes.Count - 1
                            ' Each entry node's first attribute is its id; the store id and entry
                            ' id together select the entry below.
                            stEntryId = xmlNodeStoreID.ChildNodes(jcount).Attributes(0).Value ' gets the Entry key attached to the particular storeid

                            'Selects the particular entry id 
                            strXMLPath = "/Root/StoreId[@Value='" & stStoreID & "']/EntryId[@IdValue= '" & stEntryId & "']"


                            Dim xmlNode As XmlNode
                            xmlNode = xDoc.SelectSingleNode(strXMLPath)
                            strFile = xmlNode.ChildNodes(0).InnerText 'gets the filenumber
                            strClaim = xmlNode.ChildNodes(1).InnerText 'gets the claimnumber
                            strReportTitle = xmlNode.ChildNodes(2).InnerText 'gets the report title
                            ' strUploadOption and strEmailBodyOption are class fields, so loading
                            ' the grid overwrites them with the last entry's values.
                            strUploadOption = xmlNode.ChildNodes(3).InnerText 'gets the upload option
                            strEmailBodyOption = xmlNode.ChildNodes(4).InnerText 'Gets the email body format option from the xml file
                            strPath = xmlNode.ChildNodes(5).InnerText 'gets the path where  the file is saved 
                            ' Children 6 and 7 hold the two Valdevan values only when IsValdevan is
                            ' True; without them the next four children are 6 to 9.
                            If IsValdevan Then
                                strReportType = xmlNode.ChildNodes(6).InnerText
                                strAdjusterEmail = xmlNode.ChildNodes(7).InnerText
                                strReportFileName = xmlNode.ChildNodes(8).InnerText
                                strSelectedReportFileChecked = xmlNode.ChildNodes(9).InnerText
                                strCheckedAttachments = xmlNode.ChildNodes(10).InnerText
                                strReportDate = xmlNode.ChildNodes(11).InnerText
                            Else
                                strReportFileName = xmlNode.ChildNodes(6).InnerText
                                strSelectedReportFileChecked = xmlNode.ChildNodes(7).InnerText
                                strCheckedAttachments = xmlNode.ChildNodes(8).InnerText
                                strReportDate = xmlNode.ChildNodes(9).InnerText
                            End If
                            dr = dt.NewRow()
                            ' New rows start unchecked, so a reload after a delete or an upload
                            ' clears all selections.
                            dr(0) = False 'Select/Dselect row
                            dr(1) = stStoreID ' Storeid
                            dr(2) = stEntryId
                            dr(3) = strFile
                            dr(4) = strClaim
                            dr(5) = strReportTitle
                            dr(6) = strUploadOption
                            dr(7) = strEmailBodyOption
                            dr(8) = strPath
                            ' The row indexes must follow the column order above. Without the two
                            ' Valdevan columns, everything after FolderPath moves down by two.
                            If IsValdevan Then
                                dr(9) = strReportType
                                dr(10) = strAdjusterEmail
                                dr(11) = strReportFileName
                                dr(12) = strSelectedReportFileChecked
                                dr(13) = strCheckedAttachments
                                dr(14) = strReportDate
                            Else
                                dr(9) = strReportFileName
                                dr(10) = strSelectedReportFileChecked
                                dr(11) = strCheckedAttachments
                                dr(12) = strReportDate
                            End If
                            dt.Rows.Add(dr)
                        Next
                    Next
                    DGQueue.DataSource = dt
                    ' Each row header reads "Edit" as a cue for the double-click that opens the
                    ' entry in the add-in form.
                    DGQueue.RowHeadersWidth = 75
                    Dim j As Integer = 0
                    For j = 0 To DGQueue.Rows.Count - 1
                        DGQueue.Rows(j).HeaderCell.Value = "Edit"
                    Next
                    DGQueue.Columns("Select").Width = 35
                    DGQueue.Columns("Select").HeaderText = ""
                    DGQueue.Columns("ReportTitle").Width = 302
                    DGQueue.Columns("ReportTitle").HeaderText = "Report Title"
                    ' The hidden columns stay in the table because upload, delete and edit read
                    ' them by name.
                    DGQueue.Columns("StoreId").Visible = False
                    DGQueue.Columns("EntryId").Visible = False
                    DGQueue.Columns("UploadOption").Width = 120
                    DGQueue.Columns("UploadOption").HeaderText = "Upload Method"
                    DGQueue.Columns("EmailBodyOption").Width = 140
                    DGQueue.Columns("EmailBodyOption").HeaderText = "Upload Email Body as"
                    DGQueue.Columns("FolderPath").Width = 225
                    DGQueue.Columns("FolderPath").Visible = False
                    '' For displaying or hiding Email Adjuster column if it is or not in Valdevan service respectively. 
                    If IsValdevan Then
                        ' The narrowest width allowed (.NET raises 0 to it; Mono refuses 0).
                        DGQueue.Columns("ReportTypeID").Width = DGQueue.Columns("ReportTypeID").MinimumWidth
                        DGQueue.Columns("ReportTypeID").HeaderText = ""
                        DGQueue.Columns("ReportTypeID").Visible = False
                        DGQueue.Columns("AdjusterEmailFlag").Width = DGQueue.Columns("AdjusterEmailFlag").MinimumWidth
                        DGQueue.Columns("AdjusterEmailFlag").HeaderText = ""
                        DGQueue.Columns("AdjusterEmailFlag").Visible = False
                    End If
                    DGQueue.Columns("ReportFileName").Visible = False
                    DGQueue.Columns("SelectedReportFileChecked").Visible = False
                    DGQueue.Columns("CheckedAttachments").Visible = False
                    DGQueue.Columns("ReportDate").Visible = False
                    If DGQueue.Rows.Count <= 0 Then

                        UpdateControls(False)

                    Else
                        UpdateControls(True)
                    End If
                Else
                    ' A Root with no entries unbinds the grid and hides Select All. UpdateControls
                    ' then disables Upload and Delete, because the grid is empty.
                    DGQueue.DataSource = Nothing
                    If DGQueue.Rows.Count <= 0 Then
                        UpdateControls(False)
                    Else
                        UpdateControls(True)
                    End If
                    chkSelectAll.Visible = False

                End If

            Else
                MessageBox.Show("The queue file does not exists.", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
                DGQueue.DataSource = Nothing

            End If

        Catch ex As Exception
            CallUpdateStatus(ex.Message, Color.Red)
            WriteLog(vbCrLf & Now & vbCrLf & ex.Message & vbCrLf & ex.Source & vbCrLf & ex.StackTrace, "")
        End Try

    End Sub

    ''' <summary>
    ''' This methodcalled to delete the entries from the xml file of entryid of emails that are uploaded from the queue
    ''' </summary>
    ''' <param name="StoreIdValue"></param>
    ''' <param name="EntryIdValue"></param>
    ''' <remarks></remarks>
    Private Sub DeleteFromQueueFile(ByVal StoreIdValue As String, ByVal EntryIdValue As String)

        ' The entry's own folder (its FolderPath), where Add to Queue saved the mail.
        Dim strEntryValue As String
        Try
            Dim xmlDoc As New XmlDocument
            Dim strPath As String
            ' A missing queue file or an unknown entry leaves everything untouched and shows no
            ' message.
            If (System.IO.File.Exists(path)) Then
                xmlDoc.XmlResolver = Nothing
                xmlDoc.Load(path)
                strPath = "/Root/StoreId[@Value='" & StoreIdValue & "']/EntryId[@IdValue= '" & EntryIdValue & "']"

                Dim nodeEntry As XmlNode
                nodeEntry = xmlDoc.SelectSingleNode(strPath)
                If Not nodeEntry Is Nothing Then
                    strEntryValue = nodeEntry.ChildNodes(5).InnerText
                    Dim nodeStoreId As XmlNode
                    nodeStoreId = nodeEntry.ParentNode ' Gets the store Id node
                    ' When this is the store's only entry, the whole store node is removed, so no
                    ' empty StoreId node is left for LoadGrid to walk.
                    If nodeStoreId.ChildNodes.Count = 1 Then

                        nodeStoreId.ParentNode.RemoveChild(nodeStoreId) ' Removes the storeid node from the main document

                    Else
                        nodeEntry.ParentNode.RemoveChild(nodeEntry) ' Removes the entryid node from the storeid node
                    End If
                    ' The file is saved before any folder is deleted. If a folder delete then
                    ' fails, the catch reports it, but the entry is already gone from the queue.
                    xmlDoc.Save(path) ' saves the xml file

                    ' GetStroreLocationNew maps the store id to its folder under Dirpath. The
                    ' email folder is Dirpath, then that folder, then the entry's FolderPath, and
                    ' it is removed with all its files.
                    If Directory.Exists(Dirpath & "\" & GetStroreLocationNew(StoreIdValue) & "\" & strEntryValue) Then
                        Directory.Delete(Dirpath & "\" & GetStroreLocationNew(StoreIdValue) & "\" & strEntryValue, True)
                    End If
                    ' When the store folder is left with no files and no subfolders, it is removed
                    ' too. If it does not exist at all, GetDirectories throws and the catch
                    ' reports it, after the XML has been saved.
                    Dim dirInfo As New System.IO.DirectoryInfo(Dirpath & "\" & GetStroreLocationNew(StoreIdValue))
                    Dim dirCount As Integer = dirInfo.GetDirectories().Length
                    Dim FileCount As Integer = dirInfo.GetFiles().Length
                    If dirCount <= 0 And FileCount <= 0 Then

                        Directory.Delete(Dirpath & "\" & GetStroreLocationNew(StoreIdValue), True)
                    End If
                End If

            End If

        Catch ex As Exception
            CallUpdateStatus(ex.Message, Color.Black)

            WriteLog(vbCrLf & Now & vbCrLf & ex.Message & vbCrLf & ex.Source & vbCrLf & ex.StackTrace, "")
        End Try

    End Sub

    ' Mono raises no RowHeaderMouseDoubleClick: a double click on a row header is handed on from here.
    Private Sub DGQueue_MouseDoubleClick(ByVal sender As Object, ByVal e As MouseEventArgs) Handles DGQueue.MouseDoubleClick
        Dim args As DataGridViewCellMouseEventArgs = Helper.MonoRowHeaderDoubleClick(DGQueue, e)
        If args IsNot Nothing Then DGQueue_RowHeaderMouseDoubleClick(sender, args)
    End Sub

    ''' <summary>
    ''' This methodmakes the rowheader of the grid editable on double click that in turn opens the addin form
    ''' with the values of the selected row(the row that is to be edited)
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub DGQueue_RowHeaderMouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles DGQueue.RowHeaderMouseDoubleClick
        Try
            ToolStripStatusLabel1.Text = "Loading....."
            ' Both ids come from hidden columns of the clicked row and identify the entry for the
            ' add-in form.
            StoreID = Convert.ToString(DGQueue.Rows(e.RowIndex).Cells("StoreID").Value)
            EntryId = Convert.ToString(DGQueue.Rows(e.RowIndex).Cells("EntryID").Value)

            ' File# is preferred here, the opposite of btnUpload_Click, and the field values are
            ' "File" and "Claim" in mixed case. When both cells are empty, the two public fields
            ' keep whatever they held before.
            If Convert.ToString(DGQueue.Rows(e.RowIndex).Cells("File#").Value) Is Nothing = False AndAlso Convert.ToString(DGQueue.Rows(e.RowIndex).Cells("File#").Value) <> "" Then
                QueueFileClaimField = "File"
                QueueFileClaimValue = Convert.ToString(DGQueue.Rows(e.RowIndex).Cells("File#").Value)
            ElseIf Convert.ToString(DGQueue.Rows(e.RowIndex).Cells("Claim#").Value) Is Nothing = False AndAlso Convert.ToString(DGQueue.Rows(e.RowIndex).Cells("Claim#").Value) <> "" Then
                QueueFileClaimField = "Claim"
                QueueFileClaimValue = Convert.ToString(DGQueue.Rows(e.RowIndex).Cells("Claim#").Value)
            End If
            ' The shared ViewQueue flag switches on OutlookMenu, and a new add-in form is opened
            ' only when OutlookMenu ends up True.
            If ViewQueue = True Then
                OutlookMenu = True
            End If
            If IsAddInFormOpen = True Then
                ' Calls the dlg delegate with True when the add-in form is already open. A Nothing
                ' dlg throws here, and the catch shows the error before any form is opened.
                dlg.Invoke(True)
            End If
            If OutlookMenu = True Then
                Dim form As New frmAddIn192(OutlookMenu, StoreID, EntryId, QueueFileClaimField, QueueFileClaimValue)
                form.Show()
            End If
            ToolStripStatusLabel1.Text = ""
            ' The queue form closes after handing over, which runs FormClosing and releases the
            ' FTP client.
            Me.Close()

        Catch ex As Exception
            ToolStripStatusLabel1.ForeColor = Color.Red
            ToolStripStatusLabel1.Text = ex.Message & " (Please email the log file by clicking on 'Email Log' button)"
            WriteLog(vbCrLf & Now & vbCrLf & ex.Message & vbCrLf & ex.Source & vbCrLf & ex.StackTrace, "")

        End Try

    End Sub


#Region "Dedlegate functions and SFTP related functions"

#Region "Delegate functions"

    Private Delegate Sub dlgUpdate_UI(ByVal str As String, ByVal color As Color)
    Private Delegate Sub dlgUpdate_Buttons(ByVal enable As Boolean)
#End Region

#Region "FTP related functions using 3p control - SFTPLibDx"

    ''' <summary>
    ''' This method will log in to SFTP server and display the content of the current directory.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub objSFTP_ConnectedEvent(ByVal Sender As Object, ByVal Args As WeOnlyDo.Client.FtpConnectedArgs)

        ' The listing at the end is requested whether or not the connection failed; its DoneEvent
        ' is what returns control to Upload.
        If Not (Args.Error Is Nothing) Then
            WriteLog("Error in Connecting to FTP: " & Args.Error.Message & " " & Now, "")
            CallUpdateStatus("Error in Connecting to FTP.", Color.Red)
        Else
            WriteLog("Connection to FTP successful.", "")
            CallUpdateStatus("Connection to FTP successful.", Color.Black)
        End If

        'List directories after successful connection
        objFTP.ListDir(objFTP.RemotePath & "OutlookAddin")
    End Sub

    ''' <summary>
    ''' This method will handle the disconnect of the ftp connection
    ''' </summary>
    ''' <param name="Sender"></param>
    ''' <param name="Args"></param> 
    ''' <remarks></remarks>
    Private Sub ObjSFTP_DisconnectedEvent(ByVal Sender As Object, ByVal Args As WeOnlyDo.Client.FtpConnectedArgs)
        If Not (Args.Error Is Nothing) Then
            WriteLog("Error during FTP disconnection: " & Args.Error.Message & " " & Now, "")
            CallUpdateStatus("Error during FTP disconnection.", Color.Red)
        Else
            WriteLog("FTP disconnection successful.", "")
            CallUpdateStatus("FTP disconnection successful.", Color.Black)
        End If
    End Sub

    ''' <summary>
    ''' This method will be triggered when an FTP operation completes and continues the upload process
    ''' </summary>
    ''' <param name="Sender"></param>
    ''' <param name="Args"></param> 
    ''' <remarks></remarks>
    Private Sub objSFTP_DoneEvent(ByVal Sender As Object, ByVal Args As WeOnlyDo.Client.FtpDoneArgs)

        Try

            ' Error reporting is skipped while UpdateMsg is "FTPDirectoryExists". "Already exists"
            ' errors are always skipped, because folders are requested each round whether or not
            ' they exist.
            If UpdateMsg <> "FTPDirectoryExists" Then
                If Args.Error <> WeOnlyDo.Client.ErrorCodes.Ok Then
                    If Not Args.Description.Contains("Cannot create a file when that file already exists") Then ' Checks whether file already exists or not
                        WriteLog("Error during FTP operation " & UpdateMsg & " Error: " & Args.Description & " " & Now, "")
                        CallUpdateStatus("Error during FTP operation " & UpdateMsg, Color.Red)
                    End If
                End If
            End If

            ' Drives the whole upload. Any finished operation, failed or not, calls Upload for the
            ' next step, unless the client is in a connect, port, closing or list failure state or
            ' the chain has finished.
            If ((objFTP.State <> WeOnlyDo.Client.States.ConnectFailed) And (objFTP.State <> WeOnlyDo.Client.States.PortOpenFailed) And (objFTP.State <> WeOnlyDo.Client.States.Closing) _
            And (objFTP.State <> WeOnlyDo.Client.States.ListFailed)) AndAlso Uploaded = False Then
                Upload()
            End If
        Catch ex As Exception
            CallUpdateStatus(ex.Message, Color.Black)
            WriteLog(vbCrLf & Now & vbCrLf & ex.Message & vbCrLf & ex.Source & vbCrLf & ex.StackTrace, "")
        End Try
    End Sub

    Private Sub CallUpdateStatus(ByVal StatusMessage As String, ByVal fontcolor As Color)
        Try
            ' Called from FTP event handlers as well as from the UI. Off the UI thread the update
            ' is queued to the UI thread.
            If Me.InvokeRequired Then
                Dim dlg As New dlgUpdate_UI(AddressOf UpdateStatus)
                ' BeginInvoke returns at once, so the label may change after later code on the
                ' calling thread has already run.
                Me.BeginInvoke(dlg, StatusMessage, fontcolor)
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

    Private Sub UpdateControls(ByVal Enable As Boolean)
        ' Uses the same marshalling as CallUpdateStatus. Only Upload and Delete are toggled; Exit
        ' and Email Log are never touched.
        If Me.InvokeRequired Then
            Dim dlg As New dlgUpdate_Buttons(AddressOf Update_Controls)
            Me.BeginInvoke(dlg, Enable)
        Else
            Update_Controls(Enable)
        End If
    End Sub

    Private Sub Update_Controls(ByVal Enable As Boolean)

        btnUpload.Enabled = Enable
        btnDelete.Enabled = Enable
    End Sub

    Private Delegate Sub dlgLoad(ByVal dt As DataTable)

    Private Sub CallLoadGrid(ByVal dt As DataTable)
        If Me.InvokeRequired Then
            Dim dlg As New dlgLoad(AddressOf LoadGridEnd)
            Me.BeginInvoke(dlg, dt)

        Else
            LoadGridEnd(dt)
        End If
    End Sub

    Private Sub LoadGridEnd(ByVal dt As DataTable)
        DGQueue.DataSource = dt
        ' DoEvents lets the grid repaint before the caller continues.
        Application.DoEvents()
    End Sub

#End Region

#Region " SFTP Related "

    ''' <summary>
    ''' This method sets up the FTP object with the connection settings and connects to the FTP site.
    ''' </summary>
    ''' <remarks></remarks>
    Private Function SetDefaultSFTPSettings() As Boolean
        Try

            ' Any existing client is disconnected and disposed first, so each call leaves exactly
            ' one client with one set of handlers.
            If Not objFTP Is Nothing Then
                If Not objFTP.State = WeOnlyDo.Client.States.None Then
                    objFTP.Disconnect()
                End If
                objFTP.Dispose()
                objFTP = Nothing
            End If
            objFTP = New WeOnlyDo.Client.FtpDLX

            dsFTPSettings = New DataSet
            ' The web service is asked only when all four shared settings are empty. Its answer is
            ' copied into them, so later calls in the session reuse them without asking again.
            If FTPHost = "" AndAlso FTPUserId = "" AndAlso _
                       FTPPassword = "" AndAlso FTPLicenceKey = "" Then
                web = New Outlookservice.OutlookWebServices
                web.Url = GetConfigValueFromKey("WebServiceURL")
                web.Proxy = proxyObject
                dsFTPSettings = web.GetFTPConnectionSettings(Username, Password)
                ' When no row is returned, nothing is copied and the shared settings stay empty.
                ' The check below then fails with a message, and the next call asks again.
                If (Not dsFTPSettings Is Nothing AndAlso dsFTPSettings.Tables.Count > 0 AndAlso dsFTPSettings.Tables(0).Rows.Count > 0) Then
                    objFTP.LicenseKey = Convert.ToString(dsFTPSettings.Tables(0).Rows(0).Item("FTPLicenceKey"))
                    FTPLicenceKey = Convert.ToString(dsFTPSettings.Tables(0).Rows(0).Item("FTPLicenceKey"))
                    objFTP.Hostname = Convert.ToString(dsFTPSettings.Tables(0).Rows(0).Item("FTPHost"))
                    FTPHost = Convert.ToString(dsFTPSettings.Tables(0).Rows(0).Item("FTPHost"))
                    objFTP.Login = Convert.ToString(dsFTPSettings.Tables(0).Rows(0).Item("FTPUserId"))
                    FTPUserId = Convert.ToString(dsFTPSettings.Tables(0).Rows(0).Item("FTPUserId"))
                    objFTP.Password = Convert.ToString(dsFTPSettings.Tables(0).Rows(0).Item("FTPPassword"))
                    FTPPassword = Convert.ToString(dsFTPSettings.Tables(0).Rows(0).Item("FTPPassword"))
                End If

                web.Dispose()
                web = Nothing
            Else

                objFTP.LicenseKey = FTPLicenceKey
                objFTP.Hostname = FTPHost
                objFTP.Login = FTPUserId
                objFTP.Password = FTPPassword
            End If
            If objFTP.LicenseKey <> "" And objFTP.Hostname <> "" And objFTP.Login <> "" And objFTP.Password <> "" Then
                objFTP.Resume = False
                objFTP.Passive = True
                ' Non-blocking mode makes each call return at once and report through DoneEvent,
                ' which is why uploading is split into steps.
                objFTP.Blocking = False
                ' FTPTimeout comes from configuration and defaults to 240 when missing. TryParse
                ' sets its target to 0 when it fails, so "90" gives 90 but "abc" gives 0, not 240.
                If String.IsNullOrEmpty(GetConfigValueFromKey("FTPTimeout")) Then
                    objFTP.Timeout = 240
                Else
                    Dim TimeOut As Integer = 240
                    Integer.TryParse(GetConfigValueFromKey("FTPTimeout"), TimeOut)
                    objFTP.Timeout = TimeOut
                End If
                objFTP.Resume = True

                ' Handlers are attached to each new client; the previous client was disposed
                ' above.
                AddHandler objFTP.ConnectedEvent, New WeOnlyDo.Client.FtpDLX.ConnectedDelegate(AddressOf objSFTP_ConnectedEvent)

                AddHandler objFTP.DoneEvent, New WeOnlyDo.Client.FtpDLX.DoneDelegate(AddressOf objSFTP_DoneEvent)

                AddHandler objFTP.DisconnectedEvent, New WeOnlyDo.Client.FtpDLX.DisconnectedDelegate(AddressOf ObjSFTP_DisconnectedEvent)
                objFTP.LicenseKey = "YOUR-FTPDLX-LICENSE-KEY"
                ' A fresh client is normally in state None, so Connect is requested here and
                ' completes later through ConnectedEvent.
                If (objFTP.State = WeOnlyDo.Client.States.None) Then
                    objFTP.Connect()
                End If
                ' True here means a connection was requested, not that it succeeded.
                blConnect = True
                Return True
            Else
                WriteLog("No data for FTP connection settings is mentioned", "")
                CallUpdateStatus("No data for FTP connection settings is mentioned.", Color.Black)
                Return False
            End If

        Catch ex As Exception
            ' Assigning to the function name makes the exception path return False.
            SetDefaultSFTPSettings = False
            CallUpdateStatus(ex.Message, Color.Red)
            WriteLog(vbCrLf & Now & vbCrLf & ex.Message & vbCrLf & ex.Source & vbCrLf & ex.StackTrace, "")
        End Try

    End Function

    ''' <summary>
    ''' This method lists the current FTP directory
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ListDirectories()
        Try
            ' Lists the current remote path. Any exception is dropped, and the chain continues
            ' only through the listing's DoneEvent.
            objFTP.ListDir(objFTP.RemotePath)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' This method will check if the Client folder is created or not
    ''' </summary>
    ''' <remarks></remarks>
    Private Function IsClientFolderFound(ByVal Items As WeOnlyDo.Client.DirItemsCollection, ByVal ClientFolder As String) As Boolean
        ' Returns False when Items is Nothing or no directory entry matches exactly. Every
        ' directory name seen is also added to arrDirectories.
        Dim clntFolder As String
        Try
            If Not Items Is Nothing Then
                For i As Integer = 0 To Items.Count - 1
                    clntFolder = Items(i).Name
                    ' Only directories count, so a plain file with the client folder's name does
                    ' not. The name test is an exact, case-sensitive string comparison, so "42"
                    ' does not match "042".
                    If Items(i).Type = WeOnlyDo.Client.DirItemTypes.Directory Then
                        arrDirectories.Add(Items(i).Name)
                        If Items(i).Name = ClientFolder Then
                            IsClientFolderFound = True
                        End If
                    End If
                Next
            End If
        Catch ex As Exception
            CallUpdateStatus(ex.Message, Color.Black)

            WriteLog(vbCrLf & Now & vbCrLf & ex.Message & vbCrLf & ex.Source & vbCrLf & ex.StackTrace, "")

        End Try

    End Function

    ''' <summary>
    ''' This method create a directory in FTP
    ''' </summary>
    ''' <param name="ftpDirPath"></param>
    ''' <remarks></remarks>
    Private Sub MakeDirectory(ByVal ftpDirPath As String)
        Try

            ' UpdateMsg names this request, so a DoneEvent error is logged together with the path.
            UpdateMsg = "MakeDirectory(): " & ftpDirPath
            objFTP.RemotePath = ftpDirPath
            objFTP.MakeDir(ftpDirPath)
            ' Logged when the request is issued; in non-blocking mode the outcome arrives later in
            ' DoneEvent.
            WriteLog("Direactory created: " & ftpDirPath & " " & Now, "")
            CallUpdateStatus("Direactory created: " & ftpDirPath, Color.Black)
            ChangeDirectory(ftpDirPath)
        Catch ex As Exception
            ' An existing directory is expected on repeat rounds and is not reported.
            If Not ex.Message.Contains("Cannot create a file when that file already exists") Then
                WriteLog(vbCrLf & Now & vbCrLf & ex.Message & vbCrLf & ex.Source & vbCrLf & ex.StackTrace, "")
                CallUpdateStatus(ex.Message, Color.Red)
            End If

        End Try
    End Sub

    ''' <summary>
    ''' This method modifies the current directory
    ''' </summary>
    ''' <param name="ftpDirPath"></param>
    ''' <remarks></remarks>
    Private Sub ChangeDirectory(ByVal ftpDirPath As String)
        Try
            objFTP.RemotePath = ftpDirPath
        Catch ex As Exception
            CallUpdateStatus(ex.Message, Color.Red)

            WriteLog(vbCrLf & Now & vbCrLf & ex.Message & vbCrLf & ex.Source & vbCrLf & ex.StackTrace, "")

        End Try

    End Sub

    ''' <summary>
    ''' Runs the same Action steps as Upload, with these differences: paths are joined with
    ''' IO.Path.Combine and always use an Attachments subfolder, directories are created by Timer1
    ''' every 500 ms, the web service call goes through BeginInvoke on a delegate, and local
    ''' attachments are found through GetStroreLocation and are not sorted.
    ''' </summary>
    Private Function Upload_Old() As Boolean
        Try

            If Not blConnect Then
                SetDefaultSFTPSettings()
            End If

            ' An empty root is taken from the client's current remote path.
            If (strFTPRootPath.ToString() = "" Or strFTPRootPath Is Nothing) Then
                strFTPRootPath = objFTP.RemotePath
            End If

            If (strFTPRootPath.EndsWith("/")) Then
                objFTP.RemotePath = strFTPRootPath & strFTPMainPath
            Else
                objFTP.RemotePath = IO.Path.Combine(strFTPRootPath, strFTPMainPath)
            End If

            If (flag) Then 'Initial flag
                stStoreID = arrStore(itemCount).ToString() 'Store ID
                stEntryId = arrEntry(itemCount).ToString()
                FileClaimfield = arrFileClaimField(itemCount).ToString()
                FileClaimValue = arrFileClaimValue(itemCount).ToString()
                stUploadOption = arrUploadOption(itemCount).ToString()
                stReportTitle = arrReportTitle(itemCount).ToString()
                strPath = arrFolderPath(itemCount).ToString()
                strFTPClientDirPath = IO.Path.Combine(objFTP.RemotePath, ClientFolder)
                strFTPEntryIDPath = IO.Path.Combine(strFTPClientDirPath, Format(Now, "ddMMMyy_hhmmssms"))
                strFTPAttachmentPath = IO.Path.Combine(strFTPEntryIDPath, "Attachments")
                stEmailbodyOption = arrEmailBody(itemCount).ToString()
                Dim tempRow As DataRow
                tempRow = dtEntryId.NewRow
                tempRow(0) = strFTPEntryIDPath.Substring(strFTPEntryIDPath.IndexOf("\") + 1)
                dtEntryId.Rows.Add(tempRow)
                If (arrDirList.Count <= 0) Then
                    If ClientFolderFound = False Then
                        arrDirList.Add(strFTPClientDirPath)
                    End If
                    arrDirList.Add(strFTPEntryIDPath)
                    arrDirList.Add(strFTPAttachmentPath)
                End If

                If Directory.Exists(Dirpath & "\" & GetStroreLocation((stStoreID)) & "\" & strPath & "\Attachments") Then
                    strAttachments = Directory.GetFiles((Dirpath & "\" & GetStroreLocation((stStoreID)) & "\" & strPath & "\Attachments"))
                    If (strAttachments.Length > 0) Then
                        For i As Integer = 0 To strAttachments.Length - 1
                            arrAttachment.Add(strAttachments(i))
                        Next
                    End If
                End If
                flag = False
            End If

            Select Case Action
                Case "List Directory"
                    ListDirectories()
                    Action = "Create List"
                    ToolStripStatusLabel1.Text = "Listing directories"
                Case "Create List"

                    If (ClientFolderFound = False) Then
                        If IsClientFolderFound(objFTP.DirItems, ClientFolder) Then
                            arrDirList.RemoveAt(0)
                            ClientFolderFound = True 'Check weather the client folder is found in the list
                        End If
                    End If
                    Action = "Create Directory"
                    Upload()
                Case "Create Directory"
                    If (blProcessed = True) Then

                        DeleteFromQueueFile(strTempStoreId, strTempEntryId)
                        strTempStoreId = ""
                        strTempEntryId = ""
                        blProcessed = False
                    End If
                    Timer1.Interval = 500
                    Timer1.Enabled = True
                Case "Upload Attachment"
                    If (arrAttachment.Count > 0) Then
                        ToolStripStatusLabel1.Text = "Uploading Attachment:" & arrAttachment(0).ToString().Substring(arrAttachment(0).ToString().LastIndexOf("\") + 1)
                        objFTP.PutFile(arrAttachment(0).ToString(), strFTPAttachmentPath)
                        arrAttachment.Remove(arrAttachment(0).ToString())
                        blIsAttachmentUploaded = True
                    End If
                    If arrAttachment.Count = 0 And blIsAttachmentUploaded = True Then
                        Action = "Upload file"
                        blIsAttachmentUploaded = False
                        'Determines whether the function is to be called again or not
                    ElseIf arrAttachment.Count = 0 And blIsAttachmentUploaded = False Then  ' attachment ends
                        ToolStripStatusLabel1.Text = "Uploding Email Body"
                        System.Threading.Thread.Sleep(1000)
                        If IO.File.Exists(Dirpath & "\" & Helper.GetStroreLocation(stStoreID) & "\" & strPath & "\EmailBody.txt") Then
                            objFTP.PutFile(Dirpath & "\" & Helper.GetStroreLocation(stStoreID) & "\" & strPath & "\EmailBody.txt", strFTPEntryIDPath)
                            strEmailBodyFormat = "EmailBody.txt"
                        ElseIf IO.File.Exists(Dirpath & "\" & Helper.GetStroreLocation(stStoreID) & "\" & strPath & "\EmailBody.html") Then
                            objFTP.PutFile(Dirpath & "\" & Helper.GetStroreLocation(stStoreID) & "\" & strPath & "\EmailBody.html", strFTPEntryIDPath)
                            strEmailBodyFormat = "EmailBody.html"
                        End If

                        If arrStore.Count - 1 = itemCount Then

                            Action = "Disconnect"
                            IsActionDisconnect = True
                        Else
                            Action = "Call Webservice"
                        End If

                    End If


                Case "Upload file"
                    ToolStripStatusLabel1.Text = "Uploding Email Body"
                    System.Threading.Thread.Sleep(1000)
                    If IO.File.Exists(Dirpath & "\" & Helper.GetStroreLocation(stStoreID) & "\" & strPath & "\EmailBody.txt") Then
                        objFTP.PutFile(Dirpath & "\" & Helper.GetStroreLocation(stStoreID) & "\" & strPath & "\EmailBody.txt", strFTPEntryIDPath)
                        strEmailBodyFormat = "EmailBody.txt"
                    ElseIf IO.File.Exists(Dirpath & "\" & Helper.GetStroreLocation(stStoreID) & "\" & strPath & "\EmailBody.html") Then
                        objFTP.PutFile(Dirpath & "\" & Helper.GetStroreLocation(stStoreID) & "\" & strPath & "\EmailBody.html", strFTPEntryIDPath)
                        strEmailBodyFormat = "EmailBody.html"
                    End If
                    Action = "Create Directory"
                    If arrStore.Count - 1 = itemCount Then

                        Action = "Disconnect"
                        IsActionDisconnect = True
                    Else
                        Action = "Call Webservice"
                    End If

                Case "Call Webservice"
                    Dim d As New DlgUploadToWebService(AddressOf UploadToWebService)
                    ' BeginInvoke on a delegate runs UploadToWebService on a thread-pool thread
                    ' and returns at once, so the status lines below appear before that call ends.
                    d.BeginInvoke(Nothing, Nothing)
                    ToolStripStatusLabel1.Text = "Processing of mail completed."
                    StatusStrip1.Refresh()
                    ToolStripStatusLabel1.Text = "Connecting to the webservice for upload"
                Case "Complete WebService Call"

                    ds.Tables.Clear()
                    objFTP.Disconnect()
                    objFTP = Nothing
                    ds.Tables.Add(dtEntryId)
                    web = New Outlookservice.OutlookWebServices
                    web.Url = GetConfigValueFromKey("WebServiceURL")
                    web.Proxy = proxyObject
                    If web.DeleteSourceDirectories(ds) Then
                        WriteLog("Directory Deletion completed." & Now, "")
                        ToolStripStatusLabel1.Text = "Directory Deletion completed."
                    Else
                        WriteLog("Problem occured while deleting the directories. " & Now, "")
                        ToolStripStatusLabel1.Text = "Problem occured while deleting the directories."

                    End If
                    dtEntryId.Rows.Clear()
                    web.Dispose()
                    web = Nothing
                    blProcessed = True
                    strTempStoreId = stStoreID
                    strTempEntryId = stEntryId
                    itemCount = itemCount + 1
                    SetDefaultSFTPSettings()
                    If IsActionDisconnect = False Then
                        flag = True
                        Action = "Create Directory"


                    Else : Action = "Upload Complete"

                    End If
                    objFTP.ListDir(objFTP.RemotePath)

                Case "Disconnect"
                    IsActionDisconnect = True
                    WriteLog("Connecting to the webservice for upload. " & Now, "")
                    ToolStripStatusLabel1.Text = "Connecting to the webservice for upload"
                    Dim dlg As New DlgUploadToWebService(AddressOf UploadToWebService)
                    dlg.BeginInvoke(Nothing, Nothing)

                Case "Upload Complete"
                    Uploaded = True
                    flag = True

                    objFTP.Disconnect()
                    objFTP = Nothing
                    blConnect = False
                    IsActionDisconnect = False
                    DeleteFromQueueFile(stStoreID, stEntryId)
                    LoadGrid()
                    If (DGQueue.Rows.Count <= 0) Then
                        btnUpload.Enabled = False
                        btnDelete.Enabled = False
                    Else
                        btnUpload.Enabled = True
                        btnDelete.Enabled = True
                    End If
                    btnExit.Enabled = True
                    btnEmailLog.Enabled = True
                    ToolStripStatusLabel1.ForeColor = Color.Black
                    WriteLog("Upload completed.", "")
                    ToolStripStatusLabel1.Text = "Upload completed."
                    Cursor = Cursors.Default


            End Select


        Catch ex As Exception
            ToolStripStatusLabel1.ForeColor = Color.Red
            ToolStripStatusLabel1.Text = ex.Message & " (Please email the log file by clicking on 'Email Log' button)"
            WriteLog(vbCrLf & Now & vbCrLf & ex.Message & vbCrLf & ex.Source & vbCrLf & ex.StackTrace, "")


        End Try
    End Function

    ''' <summary>
    ''' This method connect the FTP site and sign in and call the method to traverse the directory structure 
    ''' created in ftp. This method runs for every file which is to be uploaded.
    ''' </summary>
    ''' <remarks></remarks>
    Private Function Upload() As Boolean

        Try

            ' A new client is built when none is connected, or after "Complete WebService Call"
            ' has set it to Nothing.
            If Not blConnect Or objFTP Is Nothing Then
                SetDefaultSFTPSettings()
            End If
            If Not objFTP Is Nothing Then
                If (strFTPRootPath.EndsWith("/")) Then
                    objFTP.RemotePath = strFTPRootPath & strFTPMainPath
                Else
                    ' With the empty root this gives "/OutlookAddin"; a root ending in a slash,
                    ' such as "/home/", gives "/home/OutlookAddin".
                    objFTP.RemotePath = strFTPRootPath & "/" & strFTPMainPath
                End If

                If (flag) Then 'Initial flag
                    stStoreID = arrStore(itemCount).ToString() 'Store ID
                    stEntryId = arrEntry(itemCount).ToString()
                    FileClaimfield = arrFileClaimField(itemCount).ToString()
                    FileClaimValue = arrFileClaimValue(itemCount).ToString()
                    stUploadOption = arrUploadOption(itemCount).ToString()
                    stReportTitle = arrReportTitle(itemCount).ToString()
                    strPath = arrFolderPath(itemCount).ToString()
                    ' The Valdevan values are in their lists only when IsValdevan is True, so
                    ' reading them otherwise would go past the end of the list.
                    If IsValdevan Then
                        strReportTypeID = arrReportTypeID(itemCount).ToString()
                        strAdjusterEmailFlag = arrAdjusterEmailFlag(itemCount).ToString()
                    End If

                    ' The FTP paths join with backslashes after a slash-style root. UploadToWebService and the
                    ' dtEntryId row depend on the first backslash coming right after
                    ' "/OutlookAddin", so changing the separator here changes what the web service
                    ' receives.
                    strFTPClientDirPath = objFTP.RemotePath & "\" & ClientFolder
                    WriteLog(Now & vbCrLf & "Uploading From Queue", "")
                    WriteLog("File No - " & arrFileClaimField(itemCount).ToString(), "")
                    WriteLog("Claim No - " & arrFileClaimValue(itemCount).ToString(), "")
                    WriteLog("Upload Option - " & arrUploadOption(itemCount).ToString(), "")
                    WriteLog("Email Body Option - " & arrEmailBody(itemCount).ToString(), "")
                    WriteLog("Report Title - " & arrReportTitle(itemCount).ToString(), "")
                    WriteLog("Report FileName - " & arrReportFileName(itemCount).ToString(), "")
                    WriteLog("Report Date - " & arrReportDate(itemCount).ToString(), "")
                    If IsValdevan Then
                        WriteLog("Email Adjuster - " & arrAdjusterEmailFlag(itemCount).ToString(), "")
                    End If
                    WriteLog("Folder Path - " & arrFolderPath(itemCount).ToString(), "")
                    WriteLog("Checked Attachments - " & arrCheckedAttachments(itemCount).ToString(), "")
                    WriteLog("Selected Report - " & arrSelectedReportFileChecked(itemCount).ToString(), "")
                    ' The stamp uses a 12-hour hour, and the trailing "ms" repeats minute and
                    ' second as m and s. At 15:07:09 the part after the underscore is "03070979".
                    strFTPEntryIDPath = strFTPClientDirPath & "\" & Format(Now, "ddMMMyy_hhmmssms")
                    ' With "Upload all attachments as their own Reports", attachments go straight
                    ' into the entry folder, so arrDirList receives that path twice. The second
                    ' creation fails as already existing and is ignored.
                    If stUploadOption = "Upload all attachments as their own Reports" Then
                        strFTPAttachmentPath = strFTPEntryIDPath
                    Else
                        strFTPAttachmentPath = strFTPEntryIDPath & "\Attachments"
                    End If
                    stEmailbodyOption = arrEmailBody(itemCount).ToString()
                    Dim tempRow As DataRow
                    tempRow = dtEntryId.NewRow
                    ' Keeps only the part after the first backslash. With an empty strFTPRootPath
                    ' and AcId 42, "/OutlookAddin\42\<stamp>" is stored as "42\<stamp>", the same
                    ' relative form that UploadToWebService sends to the web service.
                    tempRow(0) = strFTPEntryIDPath.Substring(strFTPEntryIDPath.IndexOf("\") + 1)
                    dtEntryId.Rows.Add(tempRow)
                    ' Directories are planned only when the list is empty. In a first round with
                    ' no client folder found, that is the client, entry and attachment folders;
                    ' later rounds plan only the entry and attachment folders.
                    If (arrDirList.Count <= 0) Then
                        If ClientFolderFound = False Then
                            arrDirList.Add(strFTPClientDirPath)
                        End If
                        arrDirList.Add(strFTPEntryIDPath)
                        arrDirList.Add(strFTPAttachmentPath)
                    End If

                    ' Local attachments live under Dirpath, then the store folder, then the
                    ' entry's FolderPath, then Attachments. A missing folder means no attachments.
                    If Directory.Exists(Dirpath & "\" & Helper.GetStroreLocationNew(stStoreID) & "\" & strPath & "\Attachments") Then
                        strAttachments = Directory.GetFiles((Dirpath & "\" & Helper.GetStroreLocationNew(stStoreID) & "\" & strPath & "\Attachments"))
                        Array.Sort(strAttachments) ' To upload the attchachments in a sorted order
                        If (strAttachments.Length > 0) Then
                            For i As Integer = 0 To strAttachments.Length - 1
                                arrAttachment.Add(strAttachments(i))
                            Next
                        End If
                    End If
                    ' Later calls in this round reuse the loaded values until the next email sets
                    ' flag again.
                    flag = False
                End If
            End If

            Select Case Action
                Case "List Directory"
                    ' Only the listing is requested here; its DoneEvent comes back with "Create
                    ' List".
                    ListDirectories()
                    Action = "Create List"
                    CallUpdateStatus("Listing directories", Color.Black)
                Case "Create List"

                    If (ClientFolderFound = False) Then
                        ' DirItems holds the last listing. If the client folder exists, index 0 of
                        ' arrDirList, which is the client path planned above, is dropped, and the
                        ' next step runs at once through recursion.
                        If IsClientFolderFound(objFTP.DirItems, ClientFolder) Then
                            arrDirList.RemoveAt(0)
                            ClientFolderFound = True 'Check weather the client folder is found in the list
                        End If
                    End If
                    Action = "Create Directory"
                    Upload()
                Case "Create Directory"
                    ' The previous email's queue entry is removed here, one round late, and only
                    ' when that email's upload succeeded.
                    If (blProcessed = True) Then

                        DeleteFromQueueFile(strTempStoreId, strTempEntryId)
                        strTempStoreId = ""
                        strTempEntryId = ""
                        blProcessed = False
                    End If
                    ' Requests one directory; its DoneEvent brings control back here until the
                    ' list is empty.
                    Timer1_Tick(Nothing, Nothing)

                Case "Upload Attachment"
                    ' One attachment is sent per call, and the PutFile DoneEvent returns here for
                    ' the next one.
                    If (arrAttachment.Count > 0) Then
                        CallUpdateStatus("Uploading Attachment:" & arrAttachment(0).ToString().Substring(arrAttachment(0).ToString().LastIndexOf("\") + 1), Color.Black)
                        UpdateMsg = "PutFile(): " & arrAttachment(0).ToString()
                        objFTP.PutFile(arrAttachment(0).ToString(), strFTPAttachmentPath)
                        arrAttachment.Remove(arrAttachment(0).ToString()) 'after putting file to ftp remove it
                        blIsAttachmentUploaded = True
                    End If
                    ' After the last attachment, the body is sent on the next call in "Upload
                    ' file". With no attachments at all, the else branch sends the body in this
                    ' same call.
                    If arrAttachment.Count = 0 And blIsAttachmentUploaded = True Then
                        Action = "Upload file"
                        blIsAttachmentUploaded = False
                        'Determines whether the function is to be called again or not
                    ElseIf arrAttachment.Count = 0 And blIsAttachmentUploaded = False Then ' attachment ends
                        CallUpdateStatus("Uploding Email Body", Color.Black)
                        System.Threading.Thread.Sleep(1000)
                        ' A named report file is sent instead of the email body.
                        If arrReportFileName(itemCount).ToString() <> "" Then
                            UpdateMsg = "PutFile(): " & Dirpath & "\" & Helper.GetStroreLocationNew(stStoreID) & "\" & strPath & "\" & arrReportFileName(itemCount).ToString()
                            objFTP.PutFile(Dirpath & "\" & Helper.GetStroreLocationNew(stStoreID) & "\" & strPath & "\" & arrReportFileName(itemCount).ToString(), strFTPEntryIDPath)
                        Else
                            If IO.File.Exists(Dirpath & "\" & Helper.GetStroreLocationNew(stStoreID) & "\" & strPath & "\EmailBody.txt") Then
                                UpdateMsg = "PutFile(): " & Dirpath & "\" & Helper.GetStroreLocationNew(stStoreID) & "\" & strPath & "\EmailBody.txt"
                                objFTP.PutFile(Dirpath & "\" & Helper.GetStroreLocationNew(stStoreID) & "\" & strPath & "\EmailBody.txt", strFTPEntryIDPath)
                                strEmailBodyFormat = "EmailBody.txt"
                            ElseIf IO.File.Exists(Dirpath & "\" & Helper.GetStroreLocationNew(stStoreID) & "\" & strPath & "\EmailBody.html") Then
                                UpdateMsg = "PutFile(): " & Dirpath & "\" & Helper.GetStroreLocationNew(stStoreID) & "\" & strPath & "\EmailBody.html"
                                objFTP.PutFile(Dirpath & "\" & Helper.GetStroreLocationNew(stStoreID) & "\" & strPath & "\EmailBody.html", strFTPEntryIDPath)
                                strEmailBodyFormat = "EmailBody.html"
                            Else
                                ' Nothing to send: the listing's DoneEvent moves the chain on.
                                objFTP.ListDir(objFTP.RemotePath)
                            End If
                        End If
                        ' The next DoneEvent goes to "Disconnect" for the last email, and to "Call
                        ' Webservice" otherwise.
                        If arrStore.Count - 1 = itemCount Then

                            Action = "Disconnect"
                            IsActionDisconnect = True
                        Else
                            Action = "Call Webservice"
                        End If

                    End If


                Case "Upload file"
                    CallUpdateStatus("Uploding Email Body", Color.Black)
                    System.Threading.Thread.Sleep(1000)
                    Dim IsFileUploaded As Boolean = False
                    If arrReportFileName(itemCount).ToString <> "" Then
                        UpdateMsg = "PutFile(): " & Dirpath & "\" & Helper.GetStroreLocationNew(stStoreID) & "\" & strPath & "\" & arrReportFileName(itemCount).ToString()
                        objFTP.PutFile(Dirpath & "\" & Helper.GetStroreLocationNew(stStoreID) & "\" & strPath & "\" & arrReportFileName(itemCount).ToString(), strFTPEntryIDPath)
                        IsFileUploaded = True
                    Else
                        ' The body is skipped only when the body option is "Do not include" and
                        ' each attachment is its own report.
                        If Not (arrEmailBody(itemCount).ToString = "Do not include" And arrUploadOption(itemCount).ToString = "Upload all attachments as their own Reports") Then
                            If IO.File.Exists(Dirpath & "\" & Helper.GetStroreLocationNew(stStoreID) & "\" & strPath & "\EmailBody.txt") Then
                                UpdateMsg = "PutFile(): " & Dirpath & "\" & Helper.GetStroreLocationNew(stStoreID) & "\" & strPath & "\EmailBody.txt"
                                objFTP.PutFile(Dirpath & "\" & Helper.GetStroreLocationNew(stStoreID) & "\" & strPath & "\EmailBody.txt", strFTPEntryIDPath)
                                strEmailBodyFormat = "EmailBody.txt"
                                IsFileUploaded = True
                            ElseIf IO.File.Exists(Dirpath & "\" & Helper.GetStroreLocationNew(stStoreID) & "\" & strPath & "\EmailBody.html") Then
                                UpdateMsg = "PutFile(): " & Dirpath & "\" & Helper.GetStroreLocationNew(stStoreID) & "\" & strPath & "\EmailBody.html"
                                objFTP.PutFile(Dirpath & "\" & Helper.GetStroreLocationNew(stStoreID) & "\" & strPath & "\EmailBody.html", strFTPEntryIDPath)
                                strEmailBodyFormat = "EmailBody.html"
                                IsFileUploaded = True
                            End If
                        End If
                    End If

                    Action = "Create Directory"
                    If arrStore.Count - 1 = itemCount Then

                        Action = "Disconnect"
                        IsActionDisconnect = True
                    Else
                        Action = "Call Webservice"
                    End If
                    ' When nothing was sent, a listing is requested so that a DoneEvent still
                    ' arrives to move the chain on.
                    If Not IsFileUploaded Then
                        objFTP.ListDir(objFTP.RemotePath)
                    End If

                ' UploadToWebService runs synchronously on this thread. The web service step then continues at
                ' once through the recursive Upload call, not through an FTP event.
                Case "Call Webservice"
                    CallUpdateStatus("Processing of mail completed.", Color.Black)
                    WriteLog("Connecting to the webservice for upload. " & Now, "")
                    CallUpdateStatus("Connecting to the webservice for upload", Color.Black)
                    UploadToWebService()
                    Action = "Complete WebService Call"
                    Upload()
                Case "Complete WebService Call"

                    ' A DataTable can belong to only one DataSet, so clearing ds first lets the
                    ' same dtEntryId be added again each round. The client is disconnected before
                    ' the web service call and rebuilt below.
                    ds.Tables.Clear()
                    objFTP.Disconnect()
                    objFTP = Nothing
                    ds.Tables.Add(dtEntryId)
                    web = New Outlookservice.OutlookWebServices
                    web.Url = GetConfigValueFromKey("WebServiceURL")
                    web.Proxy = proxyObject
                    If flagCurrentUploadSuccess = True Then
                        ' Remote folders are deleted through the web service only for an email
                        ' that was filed.
                        If web.DeleteSourceDirectories(ds) Then
                            WriteLog("Directory Deletion completed." & Now, "")
                            CallUpdateStatus("Directory Deletion completed.", Color.Black)
                        Else
                            WriteLog("Problem occured while deleting the directories. " & Now, "")
                            CallUpdateStatus("Problem occured while deleting the directories.", Color.Black)
                        End If
                    End If
                    ' Cleared after the call, so the next round sends only its own entry folder.
                    dtEntryId.Rows.Clear()
                    web.Dispose()
                    web = Nothing
                    ' Only an email that was filed is marked for removal from the queue. A failed
                    ' one keeps its entry and its local files, so it can be sent again.
                    blProcessed = flagCurrentUploadSuccess
                    strTempStoreId = stStoreID
                    strTempEntryId = stEntryId
                    ' Advancing here makes the next flag load pick the next checked row.
                    itemCount = itemCount + 1
                    ' The local copy of a filed email's files is deleted as soon as its round
                    ' finishes.
                    If flagCurrentUploadSuccess AndAlso Directory.Exists(Dirpath & "\" & Helper.GetStroreLocationNew(stStoreID) & "\" & strPath) Then
                        Directory.Delete(Dirpath & "\" & Helper.GetStroreLocationNew(stStoreID) & "\" & strPath, True)
                    End If
                    ' A fresh client is connected, either for the next round or for the final
                    ' step.
                    SetDefaultSFTPSettings()
                    If IsActionDisconnect = False Then
                        ' The next round starts at "Create Directory"; the remote listing is not
                        ' checked again, because ClientFolderFound is already settled.
                        flag = True
                        Action = "Create Directory"


                    Else : Action = "Upload Complete"

                    End If
                    ' This listing's DoneEvent is what runs the next step.
                    objFTP.ListDir(objFTP.RemotePath)
                Case "Disconnect"
                    ' The last email takes the same web service path as "Call Webservice", but the
                    ' flag set here sends "Complete WebService Call" on to "Upload Complete".
                    IsActionDisconnect = True
                    WriteLog("Connecting to the webservice for upload. " & Now, "")
                    CallUpdateStatus("Connecting to the webservice for upload", Color.Black)
                    UploadToWebService()
                    Action = "Complete WebService Call"
                    Upload()
                Case "Upload Complete"
                    ' Uploaded stops DoneEvent from calling Upload and lets Timer2 reload the
                    ' grid.
                    Uploaded = True
                    flag = True

                    If Not objFTP Is Nothing Then
                        objFTP.Disconnect()
                        objFTP = Nothing
                    End If
                    blConnect = False
                    IsActionDisconnect = False
                    ' Removes only the last email, if it was filed. Earlier ones were removed one
                    ' round late in "Create Directory". Only rows still checked in the grid are
                    ' matched.
                    If flagCurrentUploadSuccess Then DeleteUploadEntry(stEntryId)
                    CallUpdateStatus("Upload completed.", Color.Black)
                    WriteLog("Upload completed.", "")

                    ' Lists the titles of failed emails from every upload since the form was
                    ' opened.
                    WriteLog("Failed Uploads:" & strFailedUploads, "")
            End Select

        Catch ex As Exception
            CallUpdateStatus(ex.Message, Color.Red)
            WriteLog(vbCrLf & Now & vbCrLf & ex.Message & vbCrLf & ex.Source & vbCrLf & ex.StackTrace, "")
        End Try

    End Function

    Private Sub Timer2_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer2.Tick
        ' Polled while an upload runs. Once Uploaded is True, it reloads the grid from the queue
        ' file, stops itself, and restores the cursor and buttons.
        If (Uploaded = True) Then
            LoadGrid()
            Timer2.Stop()
            DGQueue.Refresh()
            If (DGQueue.Rows.Count <= 0) Then
                UpdateControls(False)
            Else
                UpdateControls(True)
            End If
            Cursor = Cursors.Default
            btnExit.Enabled = True
            btnEmailLog.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' This method will delete the entries from the queue when the emails are uploaded successfully
    ''' from the queue directory and the directory global.s
    ''' </summary>
    Private Sub DeleteUploadEntry(ByVal EntryID As String)
        Dim strStoreID As String = ""
        For i As Integer = 0 To DGQueue.Rows.Count - 1
            ' A row matches only while it is still checked and has this EntryId, and that row's
            ' own StoreID is used. If the same EntryId is checked under two stores, both entries
            ' are removed.
            If DGQueue.Rows(i).Cells("Select").Value = True And DGQueue.Rows(i).Cells("EntryId").Value.ToString() = EntryID Then
                strStoreID = Convert.ToString(DGQueue.Rows(i).Cells("StoreID").Value)
                DeleteFromQueueFile(strStoreID, EntryID)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Probes by creating and then removing the directory. Any exception from either call returns
    ''' True, and no exception returns False. UpdateMsg is set so that DoneEvent does not log the
    ''' probe's errors.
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

    Private Sub UploadToWebService()
        Try
            web = New Outlookservice.OutlookWebServices
            web.Url = GetConfigValueFromKey("WebServiceURL")
            web.Proxy = proxyObject
            CallUpdateStatus("Connection to the webservice successfull. ", Color.Black)
            ' Strips everything up to the first backslash, so
            ' "/OutlookAddin\42\<stamp>\Attachments" becomes "42\<stamp>\Attachments". EntryIDPath
            ' below is cut the same way.
            Dim AttachmentPath As String = strFTPAttachmentPath.Substring(strFTPAttachmentPath.IndexOf("\") + 1) ' Removes the root path from the FTP path
            Dim UploadStatus As Boolean
            Dim EntryIDPath As String = strFTPEntryIDPath.Substring(strFTPEntryIDPath.IndexOf("\") + 1) ' Removes the root path from the FTP path
            Dim EmailLogID As Integer
            Dim strIp As String
            UploadStatus = False
            ' An empty or unparsable ReportDate throws here. The catch then marks the email as
            ' failed.
            Dim dateReportDate As DateTime = Convert.ToDateTime(arrReportDate(itemCount).ToString())
            ' An empty value is stored back into the list as "False" before it is sent.
            If arrSelectedReportFileChecked(itemCount).ToString() = "" Then
                arrSelectedReportFileChecked(itemCount) = "False"
            End If
            If IsValdevan Then
                Dim blnIsValdevanUpload As Boolean
                blnIsValdevanUpload = False
                EmailLogID = 0
                ' The result of GetIPAddress is passed to Valdevan_InsertUpdate below.
                strIp = GetIPAddress()
                ' The body option is compared in upper case, so "Report (PDF)" and "REPORT (PDF)"
                ' both select the PDF mode string; every other option sends the text mode string.
                If stEmailbodyOption.ToUpper() = "REPORT (PDF)" Then
                    EmailLogID = web.UploadAttachmentValdevan(CompanyID, Username, Password, AttachmentPath, EntryIDPath, stUploadOption, AcId, FileClaimfield, FileClaimValue, stReportTitle, "UPLOAD EMAIL BODY AS PDF", arrReportFileName(itemCount).ToString(), arrSelectedReportFileChecked(itemCount).ToString(), arrCheckedAttachments(itemCount).ToString(), dateReportDate, strEmailBodyFormat)
                Else
                    EmailLogID = web.UploadAttachmentValdevan(CompanyID, Username, Password, AttachmentPath, EntryIDPath, stUploadOption, AcId, FileClaimfield, FileClaimValue, stReportTitle, "UPLOAD EMAIL BODY AS TEXT", arrReportFileName(itemCount).ToString(), arrSelectedReportFileChecked(itemCount).ToString(), arrCheckedAttachments(itemCount).ToString(), dateReportDate, strEmailBodyFormat)
                End If
                ' A positive id returned by the upload counts as success and is passed on to
                ' Valdevan_InsertUpdate. Zero or less counts as failure.
                If EmailLogID > 0 Then
                    ' The return value of Valdevan_InsertUpdate is not used for the success
                    ' decision, which rests on EmailLogID alone.
                    blnIsValdevanUpload = web.Valdevan_InsertUpdate(CompanyID, Username, Password, AcId, FileClaimfield, FileClaimValue, strReportTypeID, strAdjusterEmailFlag, EmailLogID, strIp)
                End If
                If EmailLogID > 0 Then
                    WriteLog("Upload attachment with option is completed. " & Now, "")
                    flagCurrentUploadSuccess = True
                Else
                    WriteLog("Problem occured while uploading the files. " & Now, "")
                    CallUpdateStatus("Problem occured while creating report.", Color.Red)
                    ' Failed titles are joined by commas: after "A" and then "B", the value is
                    ' "A,B".
                    If strFailedUploads = "" Then
                        strFailedUploads = stReportTitle
                    Else
                        strFailedUploads = strFailedUploads & "," & stReportTitle

                    End If
                    flagCurrentUploadSuccess = False
                End If
            Else
                If stEmailbodyOption.ToUpper() = "REPORT (PDF)" Then
                    UploadStatus = web.UploadAttachment(CompanyID, Username, Password, AttachmentPath, EntryIDPath, stUploadOption, AcId, FileClaimfield, FileClaimValue, stReportTitle, "UPLOAD EMAIL BODY AS PDF", arrReportFileName(itemCount).ToString(), arrSelectedReportFileChecked(itemCount).ToString(), arrCheckedAttachments(itemCount).ToString(), dateReportDate, strEmailBodyFormat)
                Else
                    UploadStatus = web.UploadAttachment(CompanyID, Username, Password, AttachmentPath, EntryIDPath, stUploadOption, AcId, FileClaimfield, FileClaimValue, stReportTitle, "UPLOAD EMAIL BODY AS TEXT", arrReportFileName(itemCount).ToString(), arrSelectedReportFileChecked(itemCount).ToString(), arrCheckedAttachments(itemCount).ToString(), dateReportDate, strEmailBodyFormat)
                End If
                If UploadStatus = True Then
                    WriteLog("Upload attachment with option is completed. " & Now, "")
                    flagCurrentUploadSuccess = True
                Else
                    WriteLog("Problem occured while uploading the files. " & Now, "")
                    CallUpdateStatus("Problem occured while creating report.", Color.Red)
                    If strFailedUploads = "" Then
                        strFailedUploads = stReportTitle
                    Else
                        strFailedUploads = strFailedUploads & "," & stReportTitle

                    End If
                    flagCurrentUploadSuccess = False
                End If
            End If
            web.Dispose()
            web = Nothing
        Catch ex As Exception
            ' Any exception, including a bad report date or a web service error, counts as a
            ' failed upload, so the queue entry is kept.
            flagCurrentUploadSuccess = False
            CallUpdateStatus(ex.Message, Color.Red)
            WriteLog(vbCrLf & Now & vbCrLf & ex.Message & vbCrLf & ex.Source & vbCrLf & ex.StackTrace, "")
            btnExit.Enabled = True
            btnEmailLog.Enabled = True
        End Try
    End Sub

    Private Delegate Sub DlgUploadToWebService()

    Private Sub UploadStub()
        Try
            ' Sets the step to "Complete WebService Call" and runs Upload on the UI thread; Invoke
            ' waits for it to finish.
            Action = "Complete WebService Call"
            If Me.InvokeRequired Then
                Dim d As New dlgUpload(AddressOf Upload)
                Me.Invoke(d)
            Else
                Upload()
            End If
        Catch ex As Exception
            WriteLog(vbCrLf & Now & vbCrLf & ex.Message & vbCrLf & ex.Source & vbCrLf & ex.StackTrace, "")

        End Try
    End Sub

    Private Delegate Function dlgUpload() As Boolean

#End Region

#End Region
#Region " Constructor "
    ''' <summary>
    ''' Delegate into the add-in form. The row-header double-click handler invokes it with True when
    ''' IsAddInFormOpen is set.
    ''' </summary>
    Public dlg As frmAddIn192.ViewQueueFromAddinForm ' Used to invoke the AddinForm
    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.

    End Sub

#End Region

#End Region


    Private Sub btnEmailLog_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEmailLog.Click
        ' Each click opens a new, non-modal log window; this local dlg hides the dlg field.
        Dim dlg As New frmEmailLog
        dlg.Show()
    End Sub
End Class
