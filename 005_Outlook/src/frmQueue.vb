' Lists the mails queued in a per-user XML file, lets the user delete or edit entries, and uploads
' the selected ones over FTP, followed by a web-service call that files each one. LoadGrid turns
' the XML into a table bound to DGQueue, and btnUpload_Click copies each checked row into parallel
' ArrayLists indexed by itemCount. Upload is a state machine keyed by the Action string: each step
' issues one non-blocking FTP request, and objSFTP_DoneEvent re-enters Upload when it finishes.
' UploadToWebService sets flagCurrentUploadSuccess, which decides what gets removed afterwards,
' and Timer2 reloads the grid once Uploaded turns True.
Imports System.Data
Imports System.IO
Imports System.Xml
Imports WeOnlyDo.Client

''' <summary>
''' The fields below are shared across event handlers and FTP callbacks. btnUpload_Click sets the
''' upload fields and Upload reads them again on later DoneEvent passes, so they must keep their
''' values between the steps of one upload run.
''' </summary>
Public Class frmQueue

    ''' <summary>
    ''' One-column table (EntryId) created in frmQueue_Load. Upload adds the current item's remote
    ''' entry folder, and Complete WebService Call passes it to DeleteSourceDirectories inside ds
    ''' and then clears its rows.
    ''' </summary>
    Private dtEntryId As DataTable
    Private dcEntryId As New DataColumn
    Private dt As New Data.DataTable
    ''' <summary>
    ''' Full path of the queue XML, set in frmQueue_Load as Dirpath\&lt;Username&gt;Queue.xml. Every
    ''' read and write of the queue goes through this path.
    ''' </summary>
    Private strQueueFilePath As String = ""
    Private Dirpath As String = ""
    ''' <summary>
    ''' LoadGrid, btnDelete_Click and Upload all write stStoreID and stEntryId, so they hold
    ''' whatever the last of those calls set.
    ''' </summary>
    Private stStoreID As String
    Private stEntryId As String
    Public StoreID As String
    Public EntryId As String
    Public QueueFileClaimField As String
    Public QueueFileClaimValue As String
    Private strFTPClientDirPath As String
    Private strFTPEntryIDPath As String
    Private strFTPAttachmentPath As String
    Private AttachmentFile As String
    Private strAttachmentPath As String
    Private strAttachmentName As String
    Private strFTPAttachmentName As String
    ''' <summary>
    ''' Remote folder under the FTP base that holds one subfolder per client, named by ClientFolder.
    ''' </summary>
    Private strFTPMainPath As String = "OutlookAddin"
    ''' <summary>
    ''' Upload leaves this empty, so its remote base becomes /OutlookAddin. Upload_Old fills it from
    ''' objFTP.RemotePath when it is empty.
    ''' </summary>
    Private strFTPRootPath As String = ""
    Private ClientFolder As String = ""
    Private stUploadOption As String
    Private QueueMainDir As String
    Private QueueSubDir As String
    ''' <summary>
    ''' Name of the next step Upload performs. btnUpload_Click starts it at List Directory. From
    ''' there it moves through Create List, Create Directory, Upload Attachment, Upload file, Call
    ''' Webservice or Disconnect, Complete WebService Call and finally Upload Complete.
    ''' </summary>
    Private Action As String
    Private stReportTitle As String
    Private strAttachments() As String
    Private stEmailbodyOption As String
    ''' <summary>
    ''' Ids of the item just sent. When blProcessed is True, the next item's first Create Directory
    ''' pass removes that item's queue entry.
    ''' </summary>
    Private strTempStoreId As String
    Private strTempEntryId As String
    Private blSelected As Boolean = False
    Private blDeleted As Boolean = False
    Private strUploadOption As String
    Private strEmailBodyOption As String
    Private FileClaimfield As String
    Private FileClaimValue As String
    ''' <summary>
    ''' When True, the next Upload call loads item itemCount from the parallel lists and plans its
    ''' remote folders. It is cleared right after that load and set again once each item's
    ''' web-service step is done.
    ''' </summary>
    Private flag As Boolean = False
    Private objFTP As FtpDLX
    Public OutlookMenu As Boolean
    Private blDirectoryCreated As Boolean = False
    ''' <summary>
    ''' Once True, later items do not queue the client folder again. Create List sets it when the
    ''' listing already has the folder, and Timer1_Tick sets it after its first MakeDirectory.
    ''' </summary>
    Private ClientFolderFound As Boolean = False
    ''' <summary>
    ''' Set from flagCurrentUploadSuccess after each item, so only a sent item has its queue entry
    ''' removed on the next Create Directory pass.
    ''' </summary>
    Private blProcessed As Boolean = False
    ''' <summary>
    ''' Acts as a stop signal for the DoneEvent chain and as the trigger Timer2_Tick polls. Only
    ''' Upload Complete sets it True, and btnUpload_Click resets it.
    ''' </summary>
    Private Uploaded As Boolean = False
    ''' <summary>
    ''' True once SetDefaultSFTPSettings has started a connection. Upload reconnects when this is
    ''' False or objFTP is Nothing.
    ''' </summary>
    Private blConnect As Boolean = False
    ''' <summary>
    ''' Tells Upload Attachment whether at least one attachment went up for this item. That decides
    ''' whether the body is sent in the same pass or in Upload file.
    ''' </summary>
    Private blIsAttachmentUploaded As Boolean = False
    Private blIsUploadCompleted As Boolean = False
    Private intAttachmentcount As Integer = 0
    ''' <summary>
    ''' Index into the parallel lists for the item being uploaded, advanced in Complete WebService
    ''' Call. Example: with three rows checked it runs 0, 1, 2, and item 2 takes the Disconnect
    ''' branch because arrStore.Count - 1 equals 2.
    ''' </summary>
    Private itemCount As Integer = 0
    ''' <summary>
    ''' Collects the name of every remote folder seen by IsClientFolderFound.
    ''' </summary>
    Private arrDirectories As New ArrayList
    ''' <summary>
    ''' Remote folders still to be created for the current item. Timer1_Tick takes them from the
    ''' front, one per FTP completion.
    ''' </summary>
    Private arrDirList As New ArrayList
    Private arrFileList As New ArrayList
    ''' <summary>
    ''' The lists from here down are filled side by side in btnUpload_Click, one element per checked
    ''' row, so index itemCount refers to the same row in each. arrReportTypeID and
    ''' arrAdjusterEmailFlag are filled only when IsValdevan is True.
    ''' </summary>
    Private arrStore As New ArrayList
    Private arrEntry As New ArrayList
    Private arrFileClaimField As New ArrayList
    Private arrFileClaimValue As New ArrayList
    ''' <summary>
    ''' Local attachment paths of the current item, sorted and sent one per Upload Attachment pass.
    ''' </summary>
    Private arrAttachment As New ArrayList
    Private arrUploadOption As New ArrayList
    Private arrReportTitle As New ArrayList
    Private arrEmailBody As New ArrayList
    Private arrFolderPath As New ArrayList
    Private arrReportTypeID As New ArrayList
    Private arrAdjusterEmailFlag As New ArrayList
    Private arrReportFileName As New ArrayList
    Private arrSelectedReportFileChecked As New ArrayList
    Private arrCheckedAttachments As New ArrayList
    Private arrReportDate As New ArrayList

    Private web As Outlook.Outlookservice.OutlookWebServices
    Private ds As New DataSet
    Private dsFTPSettings As DataSet
    ''' <summary>
    ''' Marks the current item as the last one, so Complete WebService Call moves to Upload Complete
    ''' instead of starting another item.
    ''' </summary>
    Private IsActionDisconnect As Boolean = False
    Private strPath As String
    Private strReportTypeID As String
    Private strAdjusterEmailFlag As String
    Public IsValdevan As Boolean
    ''' <summary>
    ''' Describes the FTP request in flight, so objSFTP_DoneEvent can name it when it logs an error.
    ''' The value FTPDirectoryExists turns that logging off.
    ''' </summary>
    Private UpdateMsg As String
    ''' <summary>
    ''' Report titles whose web-service call failed, joined by commas and logged at Upload Complete.
    ''' Example: failures on titles A and then B give A,B.
    ''' </summary>
    Private strFailedUploads As String = ""
    ''' <summary>
    ''' Set by UploadToWebService. Complete WebService Call deletes remote source folders only when it is True.
    ''' </summary>
    Private flagCurrentUploadSuccess As Boolean = True

    ''' <summary>
    ''' Name of the body file last sent (EmailBody.txt or EmailBody.html), passed to both upload web
    ''' methods.
    ''' </summary>
    Private strEmailBodyFormat As String = String.Empty
    Private arrEmailImages As ArrayList = New ArrayList
    Private strEmailImages As String = String.Empty

    ''' <summary>
    ''' Delegate invoked with True from the row-header double-click while Helper.IsAddInFormOpen is
    ''' set.
    ''' </summary>
    Public dlg As Outlook.frmAddIn.ViewQueueFromAddinForm

    ''' <summary>
    ''' Tears down the FTP client whatever its state. The inner Finally disposes it even if
    ''' Disconnect throws, and the outer Catch swallows errors so IsQueueFormOpen is still cleared.
    ''' </summary>
    Private Sub frmQueue_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ViewQueue = False
        Try
            If objFTP IsNot Nothing Then
                Try
                    If objFTP.State <> States.Disconnected Then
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
    ''' The order matters here. IsValdevan must be settled before LoadGrid builds its columns, and
    ''' dtEntryId, which Upload writes to, is only created when the queue file exists.
    ''' </summary>
    Private Sub frmQueue_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            SetProxyObject()

            Dirpath = GetPath()
            strQueueFilePath = Dirpath & "\" & Username & "Queue.xml"
            Me.IsValdevan = True
            web = New Outlook.Outlookservice.OutlookWebServices()
            ' The service address comes from the WebServiceURL config key, and calls go through
            ' the proxy prepared by SetProxyObject.
            web.Url = GetConfigValueFromKey("WebServiceURL")
            web.Proxy = proxyObject

            ' Fetched before the queue is loaded, because LoadGrid's columns depend on IsValdevan.
            Dim idsBranches As String = web.GetValdevanIDs

            ' An empty list or "0" leaves IsValdevan True. Otherwise the ids are sorted as
            ' strings, the ordering BinarySearch needs. For "12,7,30" the array becomes 12, 30, 7:
            ' an AcId of 7 is found at index 2, while an AcId of 5 gives a negative index and
            ' turns IsValdevan off.
            If idsBranches = "" Or idsBranches = "0" Then
            Else
                Dim arrBranches() As String = idsBranches.Split(","c)
                Array.Sort(arrBranches)
                Dim intIndex As Integer = Array.BinarySearch(arrBranches, AcId.ToString)

                If intIndex < 0 Then
                    Me.IsValdevan = False
                End If
            End If

            ' Without the queue file, the form shows a message and closes itself from inside its
            ' own Load handler.
            If File.Exists(strQueueFilePath) Then
                LoadGrid()
                dtEntryId = New DataTable
                dcEntryId = New DataColumn("EntryId", System.Type.GetType("System.String"))
                dtEntryId.Columns.Add(dcEntryId)
                dcEntryId = Nothing
            Else
                MessageBox.Show("The queue file does not exists.", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Me.Close()
            End If
        Catch ex As Exception
            Me.ToolStripStatusLabel1.ForeColor = Color.Red
            Me.ToolStripStatusLabel1.Text = ex.Message & " (Please email the log file by clicking on 'Email Log' button)"
            WriteLog(vbCrLf & Now & vbCrLf & ex.Message & vbCrLf & ex.Source & vbCrLf & ex.StackTrace)
        End Try
    End Sub

    ''' <summary>
    ''' Close runs frmQueue_FormClosing first, which already disconnects, disposes and clears
    ''' objFTP. Abort below therefore acts only if the client is still referenced after Close.
    ''' </summary>
    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        ViewQueue = False
        Me.Close()
        If objFTP IsNot Nothing Then
            objFTP.Abort()
        End If
    End Sub

    ''' <summary>
    ''' Removes each checked row's entry from the queue file, then rebuilds the grid once. With
    ''' nothing checked, it only warns and sets the buttons by whether any rows remain.
    ''' </summary>
    Private Sub btnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelete.Click
        Try
            Me.ToolStripStatusLabel1.ForeColor = Color.Black
            Me.ToolStripStatusLabel1.Text = "Deleting mails from queue"
            Dim i As Integer
            blDeleted = False
            For i = 0 To DGQueue.Rows.Count - 1
                ' Cells(0) is the Select check-box column, which LoadGrid adds first.
                If DGQueue.Rows(i).Cells(0).Value = True Then
                    stStoreID = Convert.ToString(DGQueue.Rows(i).Cells("StoreID").Value)
                    stEntryId = Convert.ToString(DGQueue.Rows(i).Cells("EntryID").Value)
                    DeleteFromQueueFile(stStoreID, stEntryId)
                    blDeleted = True
                End If
            Next
            If Not blDeleted Then
                MessageBox.Show("Please select an email to delete.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                If DGQueue.Rows.Count <= 0 Then
                    btnUpload.Enabled = False
                    btnDelete.Enabled = False
                Else
                    btnUpload.Enabled = True
                    btnDelete.Enabled = True
                End If
                Exit Sub
            End If
            ' The grid is rebuilt from the XML rather than by removing rows, so it shows what
            ' DeleteFromQueueFile actually saved.
            LoadGrid()
            Me.ToolStripStatusLabel1.Text = "Deletion of mails from queue completed successfully."
        Catch ex As Exception
            Me.ToolStripStatusLabel1.ForeColor = Color.Red
            Me.ToolStripStatusLabel1.Text = ex.Message & " (Please email the log file by clicking on 'Email Log' button)"
            WriteLog(vbCrLf & Now & vbCrLf & ex.Message & vbCrLf & ex.Source & vbCrLf & ex.StackTrace)
        End Try
    End Sub

    ''' <summary>
    ''' Snapshots the checked rows into the parallel lists and starts the Upload chain. Timer2
    ''' starts first so that it can notice Uploaded and reload the grid when the chain ends.
    ''' </summary>
    Private Sub btnUpload_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUpload.Click
        Try
            Me.Timer2.Start()
            Me.btnExit.Enabled = False
            Me.btnEmailLog.Enabled = False
            blSelected = False
            Me.Cursor = Cursors.WaitCursor
            btnDelete.Enabled = False
            btnUpload.Enabled = False
            Dim i As Integer
            ' All the lists are cleared together so that index itemCount lines up across them for
            ' this run.
            arrStore.Clear()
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

            For i = 0 To DGQueue.Rows.Count - 1
                If DGQueue.Rows(i).Cells(0).Value = True Then
                    arrStore.Add(Convert.ToString(DGQueue.Rows(i).Cells("StoreID").Value))
                    arrEntry.Add(Convert.ToString(DGQueue.Rows(i).Cells("EntryID").Value))
                    ' Claim# is used over File# when both are set. A row with neither adds empty
                    ' values, so the lists stay in step.
                    If Convert.ToString(DGQueue.Rows(i).Cells("Claim#").Value) <> "" Then
                        arrFileClaimField.Add("CLAIM")
                        arrFileClaimValue.Add(Convert.ToString(DGQueue.Rows(i).Cells("Claim#").Value))
                    ElseIf Convert.ToString(DGQueue.Rows(i).Cells("File#").Value) <> "" Then
                        arrFileClaimField.Add("FILE")
                        arrFileClaimValue.Add(Convert.ToString(DGQueue.Rows(i).Cells("File#").Value))
                    Else
                        arrFileClaimField.Add("")
                        arrFileClaimValue.Add("")
                    End If
                    ' Raw cell values are stored as they are. Upload and UploadToWebService convert them with
                    ' ToString.
                    arrUploadOption.Add(DGQueue.Rows(i).Cells("UploadOption").Value)
                    arrReportTitle.Add(Convert.ToString(DGQueue.Rows(i).Cells("ReportTitle").Value))
                    arrEmailBody.Add(DGQueue.Rows(i).Cells("EmailBodyOption").Value)
                    arrFolderPath.Add(DGQueue.Rows(i).Cells("FolderPath").Value)

                    ' The ReportTypeID and AdjusterEmailFlag columns exist only when IsValdevan is
                    ' True.
                    If Me.IsValdevan Then
                        arrReportTypeID.Add(DGQueue.Rows(i).Cells("ReportTypeID").Value)
                        arrAdjusterEmailFlag.Add(DGQueue.Rows(i).Cells("AdjusterEmailFlag").Value)
                    End If

                    ' These four columns are read for every row, whatever IsValdevan is, so these
                    ' lists stay the same length as arrStore.
                    arrReportFileName.Add(DGQueue.Rows(i).Cells("ReportFileName").Value)
                    arrSelectedReportFileChecked.Add(DGQueue.Rows(i).Cells("SelectedReportFileChecked").Value)
                    arrCheckedAttachments.Add(DGQueue.Rows(i).Cells("CheckedAttachments").Value)
                    arrReportDate.Add(DGQueue.Rows(i).Cells("ReportDate").Value)
                    blSelected = True
                End If
            Next

            ' Nothing was checked: the chain is not started, and the cursor and buttons are put
            ' back.
            If Not blSelected Then
                MessageBox.Show("Please select an email to upload.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Me.Cursor = Cursors.Default
                If DGQueue.Rows.Count <= 0 Then
                    btnUpload.Enabled = False
                    btnDelete.Enabled = False
                Else
                    btnUpload.Enabled = True
                    btnDelete.Enabled = True
                    btnExit.Enabled = True
                    btnEmailLog.Enabled = True
                End If
                Exit Sub
            End If

            Try
                ' flag makes the first Upload call load item 0. Action List Directory starts the
                ' chain with a remote listing, and ClientFolder names the per-client folder after
                ' AcId.
                flag = True
                Me.ClientFolder = AcId.ToString
                Action = "List Directory"
                Uploaded = False
                itemCount = 0
                Upload()
            Catch ex As Exception
                Me.ToolStripStatusLabel1.ForeColor = Color.Red
                Me.ToolStripStatusLabel1.Text = ex.Message & " (Please email the log file by clicking on 'Email Log' button)"
                btnExit.Enabled = True
                btnEmailLog.Enabled = True
                WriteLog(vbCrLf & Now & vbCrLf & ex.Message & vbCrLf & ex.Source & vbCrLf & ex.StackTrace)
            End Try
        Catch ex As Exception
            Me.ToolStripStatusLabel1.ForeColor = Color.Red
            Me.ToolStripStatusLabel1.Text = ex.Message & " (Please email the log file by clicking on 'Email Log' button)"
            WriteLog(vbCrLf & Now & vbCrLf & ex.Message & vbCrLf & ex.Source & vbCrLf & ex.StackTrace)
        End Try
    End Sub

    ''' <summary>
    ''' Sets the Select cell of every row to the box's new state. Tag records 1 when cleared and 0
    ''' when checked.
    ''' </summary>
    Private Sub chkSelectAll_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkSelectAll.CheckedChanged
        Try
            Dim i, j As Integer
            If Me.chkSelectAll.Checked = False Then
                For i = 0 To DGQueue.Rows.Count - 1
                    DGQueue.Rows(i).Cells(0).Value = False
                Next
                chkSelectAll.Tag = 1
            ElseIf chkSelectAll.Checked = True Then
                For j = 0 To DGQueue.Rows.Count - 1
                    DGQueue.Rows(j).Cells(0).Value = True
                Next
                chkSelectAll.Tag = 0
            End If
        Catch ex As Exception
            Me.ToolStripStatusLabel1.ForeColor = Color.Red
            Me.ToolStripStatusLabel1.Text = ex.Message & " (Please email the log file by clicking on 'Email Log' button)"
            WriteLog(vbCrLf & Now & vbCrLf & ex.Message & vbCrLf & ex.Source & vbCrLf & ex.StackTrace)
        End Try
    End Sub

    ''' <summary>
    ''' Creates the first folder left in arrDirList and drops it from the list. Upload calls this
    ''' directly, with Nothing arguments, on each Create Directory pass. Because MakeDir does not
    ''' wait, the next folder comes on the following DoneEvent. When the list runs empty, Action
    ''' becomes Upload Attachment, which the last MakeDir's DoneEvent then runs.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Try
            CallUpdateStatus("Creating directory:" & arrDirList(0).ToString, Color.Black)
            MakeDirectory(arrDirList(0).ToString)
            arrDirList.Remove(arrDirList(0).ToString)
            ' Once any folder has been requested, the client folder counts as present, so later
            ' items do not queue it again.
            ClientFolderFound = True
            If arrDirList.Count = 0 Then
                Action = "Upload Attachment"
            End If

        Catch ex As Exception
            CallUpdateStatus(ex.Message, Color.Black)
            WriteLog(vbCrLf & Now & vbCrLf & ex.Message & vbCrLf & ex.Source & vbCrLf & ex.StackTrace)
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds the table from the queue XML and binds it to DGQueue. The file is read as /Root,
    ''' then StoreId nodes, each holding EntryId nodes whose child elements are read by position.
    ''' The element order in the file must therefore match the layout chosen by IsValdevan.
    ''' </summary>
    Private Sub LoadGrid()
        Dim xmlDoc As XmlDocument
        Dim itemCount As Integer = 0

        xmlDoc = New XmlDocument
        ' With XmlResolver set to Nothing, loading the file resolves no external DTDs or entities.
        xmlDoc.XmlResolver = Nothing

        Try
            If File.Exists(strQueueFilePath) Then
                xmlDoc.Load(strQueueFilePath)
                Dim xMainNode As XmlNode = xmlDoc.SelectSingleNode("/Root")
                If xMainNode.HasChildNodes Then
                    ' The table is built anew on each call, so switching between the two
                    ' IsValdevan layouts takes effect on the next load.
                    dt = New Data.DataTable("Queue")
                    Dim dc As DataColumn = New DataColumn("Select", System.Type.GetType("System.Boolean"))
                    dt.Columns.Add(dc)
                    dc = Nothing
                    dc = New DataColumn("StoreId", System.Type.GetType("System.String"))
                    dt.Columns.Add(dc)
                    dc = Nothing
                    dc = New DataColumn("EntryId", System.Type.GetType("System.String"))
                    dt.Columns.Add(dc)
                    dc = Nothing
                    dc = New DataColumn("File#", System.Type.GetType("System.String"))
                    dt.Columns.Add(dc)
                    dc = Nothing
                    dc = New DataColumn("Claim#", System.Type.GetType("System.String"))
                    dt.Columns.Add(dc)
                    dc = Nothing
                    dc = New DataColumn("ReportTitle", System.Type.GetType("System.String"))
                    dt.Columns.Add(dc)
                    dc = Nothing
                    dc = New DataColumn("UploadOption", System.Type.GetType("System.String"))
                    dt.Columns.Add(dc)
                    dc = Nothing

                    dc = New DataColumn("EmailBodyOption", System.Type.GetType("System.String"))
                    dt.Columns.Add(dc)
                    dc = Nothing

                    dc = New DataColumn("FolderPath", System.Type.GetType("System.String"))
                    dt.Columns.Add(dc)
                    dc = Nothing

                    ' These two columns sit at positions 9 and 10 only when IsValdevan is True,
                    ' which shifts every later column by two.
                    If Me.IsValdevan Then
                        dc = New DataColumn("ReportTypeID", System.Type.GetType("System.String"))
                        dt.Columns.Add(dc)
                        dc = Nothing

                        dc = New DataColumn("AdjusterEmailFlag", System.Type.GetType("System.String"))
                        dt.Columns.Add(dc)
                        dc = Nothing
                    End If

                    dc = New DataColumn("ReportFileName", System.Type.GetType("System.String"))
                    dt.Columns.Add(dc)
                    dc = Nothing

                    dc = New DataColumn("SelectedReportFileChecked", System.Type.GetType("System.String"))
                    dt.Columns.Add(dc)
                    dc = Nothing

                    dc = New DataColumn("CheckedAttachments", System.Type.GetType("System.String"))
                    dt.Columns.Add(dc)
                    dc = Nothing

                    dc = New DataColumn("ReportDate", System.Type.GetType("System.String"))
                    dt.Columns.Add(dc)
                    dc = Nothing

                    Dim dr As DataRow
                    Dim xNode, xChildNode As XmlNode
                    Dim strXPath As String
                    Dim icount, jcount As Integer

                    For icount = 0 To xMainNode.ChildNodes.Count - 1
                        ' The store id is taken from the first attribute by position, so it must
                        ' come first on each StoreId node.
                        stStoreID = xMainNode.ChildNodes(icount).Attributes(0).Value

                        xChildNode = xmlDoc.SelectSingleNode("/Root/StoreId[@Value='" & stStoreID & "']")

                        For jcount = 0 To xChildNode.ChildNodes.Count - 1
                            stEntryId = xChildNode.ChildNodes(jcount).Attributes(0).Value

                            ' The entry is looked up by StoreId Value and EntryId IdValue, the
                            ' same path DeleteFromQueueFile uses, so both methods agree on which
                            ' node an id pair means.
                            strXPath = "/Root/StoreId[@Value='" & stStoreID & "']" & "/EntryId[@IdValue= '" & stEntryId & "']"
                            xNode = xmlDoc.SelectSingleNode(strXPath)
                            ' Positions map to columns as follows: 0 to File#, 1 to Claim#, 2 to
                            ' ReportTitle, 3 to UploadOption, 4 to EmailBodyOption, 5 to
                            ' FolderPath, then report file, selected flag, checked attachments and
                            ' report date: 8 to 11 when IsValdevan is True (6 and 7 hold the two
                            ' Valdevan values), else 6 to 9.
                            Dim strFileClaimNum As String = xNode.ChildNodes(0).InnerText
                            Dim strFileClaimValue As String = xNode.ChildNodes(1).InnerText
                            Dim strclaim As String = xNode.ChildNodes(2).InnerText
                            ' strUploadOption and strEmailBodyOption are form fields, so after the
                            ' loop they hold the last row's values.
                            strUploadOption = xNode.ChildNodes(3).InnerText
                            strEmailBodyOption = xNode.ChildNodes(4).InnerText
                            Dim strPath As String = xNode.ChildNodes(5).InnerText

                            Dim strReportType As String = Nothing
                            Dim strAdjusterEmail As String = Nothing

                            Dim strReportFileName As String = Nothing
                            Dim strSelectedReportFile As String = Nothing
                            Dim strCheckedAttachments As String = Nothing
                            Dim strReportDate As String = Nothing

                            If Me.IsValdevan Then
                                strReportType = xNode.ChildNodes(6).InnerText
                                strAdjusterEmail = xNode.ChildNodes(7).InnerText
                                strReportFileName = xNode.ChildNodes(8).InnerText
                                strSelectedReportFile = xNode.ChildNodes(9).InnerText
                                strCheckedAttachments = xNode.ChildNodes(10).InnerText
                                strReportDate = xNode.ChildNodes(11).InnerText
                            Else
                                strReportFileName = xNode.ChildNodes(6).InnerText
                                strSelectedReportFile = xNode.ChildNodes(7).InnerText
                                strCheckedAttachments = xNode.ChildNodes(8).InnerText
                                strReportDate = xNode.ChildNodes(9).InnerText
                            End If
                            ' dr is filled by index, which only works because the columns were
                            ' added in this same order. Select starts unchecked on every reload.
                            dr = dt.NewRow
                            dr(0) = False
                            dr(1) = stStoreID
                            dr(2) = stEntryId
                            dr(3) = strFileClaimNum
                            dr(4) = strFileClaimValue
                            dr(5) = strclaim
                            dr(6) = strUploadOption
                            dr(7) = strEmailBodyOption
                            dr(8) = strPath
                            If Me.IsValdevan Then
                                dr(9) = strReportType
                                dr(10) = strAdjusterEmail

                                dr(11) = strReportFileName
                                dr(12) = strSelectedReportFile
                                dr(13) = strCheckedAttachments
                                dr(14) = strReportDate
                            Else
                                dr(9) = strReportFileName
                                dr(10) = strSelectedReportFile
                                dr(11) = strCheckedAttachments
                                dr(12) = strReportDate
                            End If
                            dt.Rows.Add(dr)
                        Next
                    Next

                    ' Binding replaces the previous table, so ticks in the Select column are not
                    ' kept across a reload.
                    DGQueue.DataSource = dt

                    'Adjusting Row Headers with Width and Value
                    DGQueue.RowHeadersWidth = 75
                    Dim j As Integer
                    For j = 0 To DGQueue.Rows.Count - 1
                        ' The header text points to the double-click that
                        ' DGQueue_RowHeaderMouseDoubleClick handles.
                        DGQueue.Rows(j).HeaderCell.Value = "Edit"
                    Next

                    'Adjusting Col Headers with Width and Value
                    DGQueue.Columns("Select").Width = 35
                    DGQueue.Columns("Select").HeaderText = ""

                    DGQueue.Columns("ReportTitle").Width = 302
                    DGQueue.Columns("ReportTitle").HeaderText = "Report Title"
                    ' Hidden columns stay in the table because btnUpload_Click, btnDelete_Click
                    ' and DeleteUploadEntry read them from the grid cells by name.
                    DGQueue.Columns("StoreId").Visible = False

                    DGQueue.Columns("EntryId").Visible = False

                    DGQueue.Columns("UploadOption").Width = 120
                    DGQueue.Columns("UploadOption").HeaderText = "Upload Method"

                    DGQueue.Columns("EmailBodyOption").Width = 140
                    DGQueue.Columns("EmailBodyOption").HeaderText = "Upload Email Body as"

                    DGQueue.Columns("FolderPath").Width = 225
                    DGQueue.Columns("FolderPath").Visible = False

                    If Me.IsValdevan Then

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

                    ' Upload and Delete follow whether any row is bound.
                    If DGQueue.Rows.Count <= 0 Then
                        UpdateControls(False)
                    Else
                        UpdateControls(True)
                    End If


                Else
                    ' A root with no children unbinds the grid and hides the select-all box.
                    Me.DGQueue.DataSource = Nothing
                    If Me.DGQueue.Rows.Count <= 0 Then
                        UpdateControls(False)
                    Else
                        UpdateControls(True)
                    End If
                    chkSelectAll.Visible = False
                End If

            Else
                ' frmQueue_Load checks for the file too, so this branch handles a file that
                ' disappears after the form has loaded.
                MessageBox.Show("The queue file does not exists.", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Me.DGQueue.DataSource = Nothing
            End If
        Catch ex As Exception
            CallUpdateStatus(ex.Message, Color.Red)
            WriteLog(vbCrLf & Now & vbCrLf & ex.Message & vbCrLf & ex.Source & vbCrLf & ex.StackTrace)
        End Try
    End Sub

    ' Mono raises no RowHeaderMouseDoubleClick: a double click on a row header is handed on from here.
    Private Sub DGQueue_MouseDoubleClick(ByVal sender As Object, ByVal e As MouseEventArgs) Handles DGQueue.MouseDoubleClick
        ' A Nothing result means the click was not on a row header, and nothing is forwarded.
        Dim args As DataGridViewCellMouseEventArgs = Helper.MonoRowHeaderDoubleClick(DGQueue, e)
        If args IsNot Nothing Then DGQueue_RowHeaderMouseDoubleClick(sender, args)
    End Sub

    ''' <summary>
    ''' Removes one entry from the queue XML and its local folder, then the store's local folder if
    ''' that is left empty. The XML is saved before any folder is touched, so the entry stays out of
    ''' the queue even if a folder delete fails; the catch only reports that failure. An id pair
    ''' with no matching node changes nothing.
    ''' </summary>
    Private Sub DeleteFromQueueFile(ByVal StoreIdValue As String, ByVal EntryIdValue As String)
        Dim strPathNode As String
        Dim xmlDoc As XmlDocument
        Dim nodeEntry, nodeStoreId As XmlNode
        ' The entry's own folder (its FolderPath), where Add to Queue saved the mail.
        Dim strEntryValue As String
        Try
            xmlDoc = New XmlDocument
            xmlDoc.XmlResolver = Nothing

            If File.Exists(strQueueFilePath) Then
                xmlDoc.Load(strQueueFilePath)
                strPathNode = "/Root/StoreId[@Value='" & StoreIdValue & "']" & "/EntryId[@IdValue= '" & EntryIdValue & "']"
                nodeEntry = xmlDoc.SelectSingleNode(strPathNode)
                If Not nodeEntry Is Nothing Then
                    ' Position 5 is the FolderPath element, the same slot LoadGrid reads into the
                    ' FolderPath column.
                    strEntryValue = nodeEntry.ChildNodes(5).InnerText
                    nodeStoreId = nodeEntry.ParentNode
                    ' When this entry is the store's only child, the whole StoreId node is
                    ' removed, so the file keeps no empty store nodes.
                    If nodeStoreId.ChildNodes.Count = 1 Then
                        nodeStoreId.ParentNode.RemoveChild(nodeStoreId)
                    Else
                        nodeEntry.ParentNode.RemoveChild(nodeEntry)
                    End If
                    xmlDoc.Save(strQueueFilePath)
                    'Delete the directory
                    If Directory.Exists(Dirpath & "\" & Helper.GetStroreLocationNew(StoreIdValue) & "\" & strEntryValue) Then
                        Directory.Delete(Dirpath & "\" & Helper.GetStroreLocationNew(StoreIdValue) & "\" & strEntryValue, True)
                    End If

                    ' If the store folder itself is gone, GetFiles throws and the catch reports
                    ' it. The queue file has already been saved by then.
                    Dim dir As DirectoryInfo = New DirectoryInfo(Dirpath & "\" & Helper.GetStroreLocationNew(StoreIdValue))
                    Dim intSubFile As Integer = dir.GetFiles.Length
                    Dim intSubDir As Integer = dir.GetDirectories.Length

                    ' Only a folder with no files and no subfolders is removed here.
                    If intSubFile <= 0 AndAlso intSubDir <= 0 Then
                        Directory.Delete(Dirpath & "\" & Helper.GetStroreLocationNew(StoreIdValue), True)
                    End If
                End If
            End If

        Catch ex As Exception
            CallUpdateStatus(ex.Message, Color.Black)
            WriteLog(vbCrLf & Now & vbCrLf & ex.Message & vbCrLf & ex.Source & vbCrLf & ex.StackTrace)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the clicked entry in frmAddIn for editing and closes this form. File# is preferred
    ''' over Claim# here, the reverse of btnUpload_Click. With neither set, QueueFileClaimField and
    ''' QueueFileClaimValue keep whatever they held before.
    ''' </summary>
    Private Sub DGQueue_RowHeaderMouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles DGQueue.RowHeaderMouseDoubleClick
        Try
            ToolStripStatusLabel1.Text = "Loading....."
            StoreID = Convert.ToString(DGQueue.Rows(e.RowIndex).Cells("StoreID").Value)
            EntryId = Convert.ToString(DGQueue.Rows(e.RowIndex).Cells("EntryID").Value)

            If Convert.ToString(DGQueue.Rows(e.RowIndex).Cells("File#").Value) IsNot Nothing AndAlso Convert.ToString(DGQueue.Rows(e.RowIndex).Cells("File#").Value) <> "" Then
                QueueFileClaimField = "File"
                QueueFileClaimValue = Convert.ToString(DGQueue.Rows(e.RowIndex).Cells("File#").Value)
            ElseIf Convert.ToString(DGQueue.Rows(e.RowIndex).Cells("Claim#").Value) IsNot Nothing AndAlso Convert.ToString(DGQueue.Rows(e.RowIndex).Cells("Claim#").Value) <> "" Then
                QueueFileClaimField = "Claim"
                QueueFileClaimValue = Convert.ToString(DGQueue.Rows(e.RowIndex).Cells("Claim#").Value)
            End If

            ' OutlookMenu is public and may already be True. This line only raises it and never
            ' clears it.
            If Helper.ViewQueue = True Then
                OutlookMenu = True
            End If

            ' An open add-in form is told through dlg before the new edit form is created.
            If Helper.IsAddInFormOpen Then
                dlg.Invoke(True)
            End If

            If OutlookMenu Then
                Dim frmEdit As New frmAddIn(OutlookMenu, StoreID, EntryId, QueueFileClaimField, QueueFileClaimValue)
                frmEdit.Show()
            End If
            ToolStripStatusLabel1.Text = ""
            ' Close runs even when no edit form opened, that is, when OutlookMenu stays False.
            Me.Close()

        Catch ex As Exception
            Me.ToolStripStatusLabel1.ForeColor = Color.Red
            Me.ToolStripStatusLabel1.Text = ex.Message & " (Please email the log file by clicking on 'Email Log' button)"
            WriteLog(vbCrLf & Now & vbCrLf & ex.Message & vbCrLf & ex.Source & vbCrLf & ex.StackTrace)
        End Try
    End Sub

    ''' <summary>
    ''' Runs when the non-blocking Connect finishes. The listing is requested whether or not the
    ''' connection failed, and its DoneEvent is what moves the Upload chain on after a connect.
    ''' </summary>
    Private Sub objSFTP_ConnectedEvent(ByVal Sender As System.Object, ByVal Args As WeOnlyDo.Client.FtpConnectedArgs)
        If Not Args.Error Is Nothing Then
            WriteLog("Error in Connecting to FTP: " & Args.Error.Message & " " & Now)
            CallUpdateStatus("Error in Connecting to FTP.", Color.Red)
        Else
            WriteLog("Connection to FTP successful.")
            CallUpdateStatus("Connection to FTP successful.", Color.Black)
        End If

        objFTP.ListDir(objFTP.RemotePath & "OutlookAddin")
    End Sub

    ''' <summary>
    ''' Only logs the outcome; it does not advance Upload.
    ''' </summary>
    Private Sub ObjSFTP_DisconnectedEvent(ByVal Sender As System.Object, ByVal Args As WeOnlyDo.Client.FtpConnectedArgs)
        If Not Args.Error Is Nothing Then
            WriteLog("Error during FTP disconnection: " & Args.Error.Message & " " & Now)
            CallUpdateStatus("Error during FTP disconnection.", Color.Red)
        Else
            WriteLog("FTP disconnection successful.")
            CallUpdateStatus("FTP disconnection successful.", Color.Black)
        End If
    End Sub

    ''' <summary>
    ''' Every finished FTP request lands here. Errors are logged and shown except during the
    ''' FTPDirectoryExists probe, or when the server reports a folder that already exists, which the
    ''' Create Directory steps expect. While Uploaded is False it calls Upload again, which runs
    ''' whatever step Action now names. After Upload Complete, later completions start nothing.
    ''' </summary>
    Private Sub objSFTP_DoneEvent(ByVal Sender As System.Object, ByVal Args As FtpDoneArgs)
        Try
            If UpdateMsg <> "FTPDirectoryExists" Then
                If Args.Error <> ErrorCodes.Ok AndAlso Not Args.Description.Contains("Cannot create a file when that file already exists") Then
                    WriteLog("Error during FTP operation " & UpdateMsg & " Error: " & Args.Description & " " & Now())
                    CallUpdateStatus("Error during FTP operation " & UpdateMsg, Color.Red)
                End If
            End If

            If Not objFTP.State = States.ListingDir Or Not objFTP.State = States.Disconnecting Or Not objFTP.State = States.Connected Or Not objFTP.State = States.DeletingFile Then
                If Not Uploaded Then
                    Upload()
                End If
            End If
        Catch ex As Exception
            CallUpdateStatus(ex.Message, Color.Black)
            WriteLog(vbCrLf & Now & vbCrLf & ex.Message & vbCrLf & ex.Source & vbCrLf & ex.StackTrace)
        End Try
    End Sub

#Region "Update UI"
    ''' <summary>
    ''' Updates the status label from any thread. Off the UI thread, BeginInvoke posts the update
    ''' and returns before the label changes, so the caller may already have moved on when the text
    ''' appears.
    ''' </summary>
    Private Sub CallUpdateStatus(ByVal StatusMessage As String, ByVal fontcolor As Color)
        Try
            If InvokeRequired Then
                Dim D As New dlgUpdate_UI(AddressOf UpdateStatus)
                Me.BeginInvoke(D, StatusMessage, fontcolor)
            Else
                UpdateStatus(StatusMessage, fontcolor)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Private Sub UpdateStatus(ByVal strMessage As String, ByVal statusColor As Color)
        ToolStripStatusLabel1.ForeColor = statusColor
        ToolStripStatusLabel1.Text = strMessage
    End Sub

    Private Delegate Sub dlgUpdate_UI(ByVal strMessage As String, ByVal statusColor As Color) ' For updating the status message

    ''' <summary>
    ''' Enables or disables Upload and Delete together, posting to the UI thread when needed in the
    ''' same way as CallUpdateStatus.
    ''' </summary>
    Private Sub UpdateControls(ByVal Enable As Boolean)
        If InvokeRequired Then
            Dim D As New dlgUpdate_Buttons(AddressOf Update_Controls)
            Me.BeginInvoke(D, Enable)
        Else
            Update_Controls(Enable)
        End If
    End Sub

    Private Sub Update_Controls(ByVal Enable As Boolean)
        btnUpload.Enabled = Enable
        btnDelete.Enabled = Enable
    End Sub

    Private Delegate Sub dlgUpdate_Buttons(ByVal enable As Boolean)

    ''' <summary>
    ''' Binds a table on the UI thread. LoadGridEnd then pumps pending messages with DoEvents so the
    ''' grid can repaint before control returns.
    ''' </summary>
    Private Sub CallLoadGrid(ByVal dt As DataTable)
        If InvokeRequired Then
            Dim D As New dlgLoad(AddressOf LoadGridEnd)
            Me.BeginInvoke(D, dt)
        Else
            LoadGridEnd(dt)
        End If
    End Sub
    Private Sub LoadGridEnd(ByVal dt As DataTable)
        DGQueue.DataSource = dt
        Windows.Forms.Application.DoEvents()
    End Sub


    Private Delegate Sub dlgLoad(ByVal dt As DataTable)
#End Region

#Region "FTP"
    ''' <summary>
    ''' Replaces objFTP with a fresh non-blocking client and starts connecting. Credentials come
    ''' from the shared FTPHost, FTPUserId, FTPPassword and FTPLicenceKey values. Only when all four
    ''' are empty are they fetched from the web service and stored there, so later calls reuse them.
    ''' True means Connect was started, not that it succeeded; ConnectedEvent reports that.
    ''' </summary>
    Private Function SetDefaultSFTPSettings() As Boolean
        Dim blSuccess As Boolean
        Try
            ' Any previous client is disconnected and disposed first, so each call leaves one live
            ' client carrying one set of handlers.
            If objFTP IsNot Nothing Then
                If Not objFTP.State = States.Disconnected Then
                    objFTP.Disconnect()
                End If
                objFTP.Dispose()
                objFTP = Nothing
            End If

            objFTP = New WeOnlyDo.Client.FtpDLX
            dsFTPSettings = New DataSet

            ' If even one of the four values is already set, the web service is skipped and the
            ' stored values are used as they are.
            If FTPHost = "" AndAlso FTPUserId = "" AndAlso FTPPassword = "" AndAlso FTPLicenceKey = "" Then
                web = New Outlookservice.OutlookWebServices
                web.Url = GetConfigValueFromKey("WebServiceURL")
                web.Proxy = proxyObject
                dsFTPSettings = web.GetFTPConnectionSettings(Username, Password)

                ' Only the first row of the first table is read. An empty result leaves the client
                ' without settings, which the check below then rejects.
                If Not dsFTPSettings Is Nothing AndAlso dsFTPSettings.Tables.Count > 0 Then
                    If dsFTPSettings.Tables(0).Rows.Count > 0 Then
                        objFTP.LicenseKey = Convert.ToString(dsFTPSettings.Tables(0).Rows(0)("FTPLicenceKey"))
                        FTPLicenceKey = Convert.ToString(dsFTPSettings.Tables(0).Rows(0)("FTPLicenceKey"))
                        objFTP.Hostname = Convert.ToString(dsFTPSettings.Tables(0).Rows(0)("FTPHost"))
                        FTPHost = Convert.ToString(dsFTPSettings.Tables(0).Rows(0)("FTPHost"))
                        objFTP.Login = Convert.ToString(dsFTPSettings.Tables(0).Rows(0)("FTPUserId"))
                        FTPUserId = Convert.ToString(dsFTPSettings.Tables(0).Rows(0)("FTPUserId"))
                        objFTP.Password = Convert.ToString(dsFTPSettings.Tables(0).Rows(0)("FTPPassword"))
                        FTPPassword = Convert.ToString(dsFTPSettings.Tables(0).Rows(0)("FTPPassword"))
                    End If
                End If
                web.Dispose()
                web = Nothing
            Else
                objFTP.LicenseKey = FTPLicenceKey
                objFTP.Hostname = FTPHost
                objFTP.Login = FTPUserId
                objFTP.Password = FTPPassword
            End If

            ' All four settings must be non-empty. Otherwise nothing connects, a message is shown,
            ' and False is returned.
            If Not objFTP.LicenseKey = "" And Not objFTP.Hostname = "" And Not objFTP.Login = "" And Not objFTP.Password = "" Then
                objFTP.Resume = False
                objFTP.Passive = True
                ' With Blocking False, each FTP method returns at once and reports its end through
                ' DoneEvent. That is what lets Upload run as a chain of callbacks.
                objFTP.Blocking = False
                ' The timeout is 240 when FTPTimeout is missing. When the key is present but not a
                ' whole number, TryParse writes 0 into tmpTimeOut, so the 240 preset only applies
                ' to a missing key.
                If String.IsNullOrEmpty(GetConfigValueFromKey("FTPTimeout")) Then
                    objFTP.Timeout = 240
                Else
                    Dim tmpTimeOut As Integer = 240
                    Integer.TryParse(GetConfigValueFromKey("FTPTimeout"), tmpTimeOut)
                    objFTP.Timeout = tmpTimeOut
                End If

                ' The handlers are attached to the new instance each time one is created.
                AddHandler objFTP.ConnectedEvent, AddressOf objSFTP_ConnectedEvent
                AddHandler objFTP.DoneEvent, AddressOf objSFTP_DoneEvent
                AddHandler objFTP.DisconnectedEvent, AddressOf ObjSFTP_DisconnectedEvent

                objFTP.LicenseKey = "YOUR-FTPDLX-LICENSE-KEY"

                If objFTP.State = States.Disconnected Then
                    ' Connect is only started here. Upload continues from ConnectedEvent and the
                    ' DoneEvents that follow it.
                    objFTP.Connect()
                End If
                blConnect = True
                Return True
            Else
                WriteLog("No data for FTP connection settings is mentioned")
                CallUpdateStatus("No data for FTP connection settings is mentioned.", Color.Black)
                Return False
            End If
        Catch ex As Exception
            blSuccess = False
            CallUpdateStatus(ex.Message, Color.Red)
            WriteLog(vbCrLf & Now & vbCrLf & ex.Message & vbCrLf & ex.Source & vbCrLf & ex.StackTrace)
        End Try
        Return blSuccess
    End Function

    ''' <summary>
    ''' Requests a listing of the current RemotePath. Any exception is dropped, and Upload moves
    ''' Action on whether or not the request was accepted.
    ''' </summary>
    Private Sub ListDirectories()
        Try
            objFTP.ListDir(objFTP.RemotePath)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Scans a directory listing for a folder whose name equals ClientFolder, adding every folder
    ''' name it sees to arrDirectories. The result stays False for a Nothing listing or when no
    ''' match is seen.
    ''' </summary>
    Private Function IsClientFolderFound(ByVal Items As DirItemsCollection, ByVal ClientFolder As String) As Boolean
        Try
            If Not Items Is Nothing Then
                Dim i As Integer
                Dim strName As String
                For i = 0 To Items.Count - 1
                    strName = Items(i).Name
                    If Items(i).Type = DirItemTypes.Dir Then
                        arrDirectories.Add(Items(i).Name)
                        If Items(i).Name = ClientFolder Then
                            IsClientFolderFound = True
                        End If
                    End If
                Next
            End If
        Catch ex As Exception
            CallUpdateStatus(ex.Message, Color.Black)
            WriteLog(vbCrLf & Now & vbCrLf & ex.Message & vbCrLf & ex.Source & vbCrLf & ex.StackTrace)
        End Try
    End Function

    ''' <summary>
    ''' Requests a remote folder and makes it the current RemotePath. UpdateMsg names the request so
    ''' DoneEvent can log a failure against it. The log line is written as soon as MakeDir returns,
    ''' before DoneEvent reports the outcome. An exception saying the folder already exists is not
    ''' reported, because Upload can queue the same folder twice.
    ''' </summary>
    Private Sub MakeDirectory(ByVal ftpDirPath As String)
        Try
            UpdateMsg = "MakeDirectory(): " & ftpDirPath
            objFTP.RemotePath = ftpDirPath
            objFTP.MakeDir(ftpDirPath)
            WriteLog("Direactory created: " & ftpDirPath & " " & Now)
            CallUpdateStatus("Direactory created: " & ftpDirPath, Color.Black)
            ChangeDirectory(ftpDirPath)
        Catch ex As Exception
            If Not ex.Message.Contains("Cannot create a file when that file already exists") Then
                WriteLog(vbCrLf & Now & vbCrLf & ex.Message & vbCrLf & ex.Source & vbCrLf & ex.StackTrace)
                CallUpdateStatus(ex.Message, Color.Red)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Only sets RemotePath; a failure is shown and logged.
    ''' </summary>
    Private Sub ChangeDirectory(ByVal ftpDirPath As String)
        Try
            objFTP.RemotePath = ftpDirPath
        Catch ex As Exception
            CallUpdateStatus(ex.Message, Color.Red)
            WriteLog(vbCrLf & Now & vbCrLf & ex.Message & vbCrLf & ex.Source & vbCrLf & ex.StackTrace)
        End Try
    End Sub

    ''' <summary>
    ''' Runs the same Action-driven sequence as Upload, with these differences: paths are joined
    ''' with Path.Combine, local folders come from Helper.GetStroreLocation, and Create Directory is
    ''' handed to Timer1. Call Webservice and Disconnect start UploadToWebService on a thread-pool
    ''' thread through BeginInvoke instead of calling it and moving straight to Complete WebService
    ''' Call.
    ''' </summary>
    Private Function Upload_Old() As Boolean
        Try
            If Not blConnect Then
                SetDefaultSFTPSettings()
            End If

            If strFTPRootPath.ToString = "" Or strFTPRootPath Is Nothing Then
                strFTPRootPath = objFTP.RemotePath
            End If

            If strFTPRootPath.EndsWith("/") Then
                objFTP.RemotePath = strFTPRootPath & strFTPMainPath
            Else
                objFTP.RemotePath = Path.Combine(strFTPRootPath, strFTPMainPath)
            End If

            Dim dr As DataRow
            If flag Then
                stStoreID = arrStore(itemCount).ToString
                stEntryId = arrEntry(itemCount).ToString
                FileClaimfield = arrFileClaimField(itemCount).ToString
                FileClaimValue = arrFileClaimValue(itemCount).ToString
                stUploadOption = arrUploadOption(itemCount).ToString
                stReportTitle = arrReportTitle(itemCount).ToString
                strPath = arrFolderPath(itemCount).ToString
                ' Path.Combine joins with a backslash. For example, /OutlookAddin and a
                ' ClientFolder of 42 give /OutlookAddin\42.
                strFTPClientDirPath = Path.Combine(objFTP.RemotePath, ClientFolder)
                strFTPEntryIDPath = Path.Combine(strFTPClientDirPath, Format(Now(), "ddMMMyy_hhmmssms"))
                strFTPAttachmentPath = Path.Combine(strFTPEntryIDPath, "Attachments")
                stEmailbodyOption = arrEmailBody(itemCount).ToString
                dr = dtEntryId.NewRow
                dr(0) = strFTPEntryIDPath.Substring(strFTPEntryIDPath.IndexOf("\") + 1)
                dtEntryId.Rows.Add(dr)
                If arrDirList.Count <= 0 Then
                    If Not ClientFolderFound Then
                        arrDirList.Add(strFTPClientDirPath)
                    End If
                    arrDirList.Add(strFTPEntryIDPath)
                    arrDirList.Add(strFTPAttachmentPath)
                End If
                If Directory.Exists(Dirpath & "\" & Helper.GetStroreLocation(stStoreID) & "\" & strPath & "\" & "Attachments") Then
                    strAttachments = Directory.GetFiles(Dirpath & "\" & Helper.GetStroreLocation(stStoreID) & "\" & strPath & "\" & "Attachments")
                    If strAttachments.Length > 0 Then
                        Dim k As Integer
                        For k = 0 To strAttachments.Length - 1
                            arrAttachment.Add(strAttachments(k))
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
                    If Not ClientFolderFound Then
                        If IsClientFolderFound(objFTP.DirItems, ClientFolder) Then
                            arrDirList.RemoveAt(0)
                            ClientFolderFound = True
                        End If
                    End If
                    Action = "Create Directory"
                    Upload()
                Case "Create Directory"
                    If blProcessed Then
                        DeleteFromQueueFile(strTempStoreId, strTempEntryId)
                        strTempStoreId = ""
                        strTempEntryId = ""
                        blProcessed = False
                    End If
                    ' Folder creation is handed to Timer1, which takes one folder from arrDirList
                    ' on each 500 ms tick.
                    Timer1.Interval = 500
                    Timer1.Enabled = True
                Case "Upload Attachment"
                    If arrAttachment.Count > 0 Then
                        ToolStripStatusLabel1.Text = "Uploading Attachment:" & arrAttachment(0).ToString.Substring(arrAttachment(0).ToString.LastIndexOf("\") + 1)
                        objFTP.PutFile(arrAttachment(0).ToString, strFTPAttachmentPath)
                        arrAttachment.Remove(arrAttachment(0).ToString)
                        blIsAttachmentUploaded = True
                    End If
                    '*********** UPLOAD EMAIL BODY ***********
                    If arrAttachment.Count = 0 And blIsAttachmentUploaded = True Then
                        Action = "Upload file"
                        blIsAttachmentUploaded = False
                        Exit Select
                    ElseIf arrAttachment.Count = 0 And blIsAttachmentUploaded = False Then
                        ToolStripStatusLabel1.Text = "Uploding Email Body"
                        System.Threading.Thread.Sleep(1000)
                        If File.Exists(Dirpath & "\" & Helper.GetStroreLocation(stStoreID) & "\" & strPath & "\" & "EmailBody.txt") Then
                            objFTP.PutFile(Dirpath & "\" & Helper.GetStroreLocation(stStoreID) & "\" & strPath & "\" & "EmailBody.txt", strFTPEntryIDPath)
                            strEmailBodyFormat = "EmailBody.txt"

                        ElseIf File.Exists(Dirpath & "\" & Helper.GetStroreLocation(stStoreID) & "\" & strPath & "\" & "EmailBody.html") Then
                            objFTP.PutFile(Dirpath & "\" & Helper.GetStroreLocation(stStoreID) & "\" & strPath & "\" & "EmailBody.html", strFTPEntryIDPath)
                            strEmailBodyFormat = "EmailBody.html"
                        End If

                        If arrStore.Count - 1 = itemCount Then
                            Action = "Disconnect"
                            IsActionDisconnect = True
                        Else
                            Action = "Call Webservice"
                        End If

                        Exit Select
                    End If

                Case "Upload file"
                    ToolStripStatusLabel1.Text = "Uploding Email Body"
                    System.Threading.Thread.Sleep(1000)
                    If File.Exists(Dirpath & "\" & Helper.GetStroreLocation(stStoreID) & "\" & strPath & "\" & "EmailBody.txt") Then
                        objFTP.PutFile(Dirpath & "\" & Helper.GetStroreLocation(stStoreID) & "\" & strPath & "\" & "EmailBody.txt", strFTPEntryIDPath)
                        strEmailBodyFormat = "EmailBody.txt"
                    ElseIf File.Exists(Dirpath & "\" & Helper.GetStroreLocation(stStoreID) & "\" & strPath & "\" & "EmailBody.html") Then
                        objFTP.PutFile(Dirpath & "\" & Helper.GetStroreLocation(stStoreID) & "\" & strPath & "\" & "EmailBody.html", strFTPEntryIDPath)
                        strEmailBodyFormat = "EmailBody.html"
                    End If

                    Action = "Create Directory"
                    If arrStore.Count - 1 = itemCount Then
                        Action = "Disconnect"
                        IsActionDisconnect = True
                    Else
                        Action = "Call Webservice"
                    End If
                    Exit Select
                Case "Call Webservice"
                    ' The web-service call runs on a thread-pool thread, and this method returns
                    ' without waiting for it.
                    Dim dlgCall As New DlgUploadToWebService(AddressOf UploadToWebService)
                    dlgCall.BeginInvoke(Nothing, Nothing)
                    ToolStripStatusLabel1.Text = "Processing of mail completed."
                    Me.StatusStrip1.Refresh()
                    ToolStripStatusLabel1.Text = "Connecting to the webservice for upload"
                Case "Complete WebService Call"
                    ds.Tables.Clear()
                    objFTP.Disconnect()
                    objFTP = Nothing
                    ds.Tables.Add(dtEntryId)
                    web = New Outlook.Outlookservice.OutlookWebServices()
                    web.Url = GetConfigValueFromKey("WebServiceURL")
                    web.Proxy = proxyObject
                    If (web.DeleteSourceDirectories(ds)) Then
                        WriteLog("Directory Deletion completed." & Now)
                        ToolStripStatusLabel1.Text = "Directory Deletion completed."
                    Else
                        WriteLog("Problem occured while deleting the directories. " & Now)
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
                    Else
                        Action = "Upload Complete"
                    End If
                    objFTP.ListDir(objFTP.RemotePath)
                Case "Disconnect"
                    IsActionDisconnect = True
                    WriteLog("Connecting to the webservice for upload. " & Now)
                    ToolStripStatusLabel1.Text = "Connecting to the webservice for upload"
                    Dim dlgCall As New DlgUploadToWebService(AddressOf UploadToWebService)
                    dlgCall.BeginInvoke(Nothing, Nothing)
                Case "Upload Complete"
                    Uploaded = True
                    flag = True
                    objFTP.Disconnect()
                    objFTP = Nothing
                    blConnect = False
                    IsActionDisconnect = False
                    DeleteFromQueueFile(stStoreID, stEntryId)
                    LoadGrid()
                    If DGQueue.Rows.Count <= 0 Then
                        btnUpload.Enabled = False
                        btnDelete.Enabled = False
                    Else
                        btnUpload.Enabled = True
                        btnDelete.Enabled = True
                    End If
                    btnExit.Enabled = True
                    btnEmailLog.Enabled = True
                    Me.ToolStripStatusLabel1.ForeColor = Color.Black
                    WriteLog("Upload completed.")
                    Me.ToolStripStatusLabel1.Text = "Upload completed."
                    Me.Cursor = Cursors.Default
            End Select
        Catch ex As Exception
            Me.ToolStripStatusLabel1.ForeColor = Color.Red
            Me.ToolStripStatusLabel1.Text = ex.Message & " (Please email the log file by clicking on 'Email Log' button)"
            WriteLog(vbCrLf & Now & vbCrLf & ex.Message & vbCrLf & ex.Source & vbCrLf & ex.StackTrace)
        End Try
    End Function

    ''' <summary>
    ''' Runs the step of the upload state machine named by Action and sets the next step. Most steps
    ''' issue one non-blocking FTP request and return, and its DoneEvent calls Upload again. Create
    ''' List, Call Webservice and Disconnect call Upload directly instead. Items go strictly one
    ''' after another: folders, attachments one per pass, the report or body file, the web-service
    ''' call, a new connection, then the next item.
    ''' </summary>
    Private Function Upload() As Boolean
        Try
            ' Connects at the start of a run and whenever objFTP has been cleared.
            If Not blConnect Or objFTP Is Nothing Then
                SetDefaultSFTPSettings()
            End If

            If objFTP IsNot Nothing Then

                ' With strFTPRootPath left empty, this yields /OutlookAddin. A root that already
                ' ends in a slash does not get a second one.
                If strFTPRootPath.EndsWith("/") Then
                    objFTP.RemotePath = strFTPRootPath & strFTPMainPath
                Else
                    objFTP.RemotePath = strFTPRootPath & "/" & strFTPMainPath

                End If

                Dim dr As DataRow

                ' The item is loaded once: this branch runs only while flag is True and clears
                ' flag at its end, so later DoneEvent passes for the same item keep these values.
                If flag Then
                    stStoreID = arrStore(itemCount).ToString
                    stEntryId = arrEntry(itemCount).ToString
                    FileClaimfield = arrFileClaimField(itemCount).ToString
                    FileClaimValue = arrFileClaimValue(itemCount).ToString
                    stUploadOption = arrUploadOption(itemCount).ToString
                    stReportTitle = arrReportTitle(itemCount).ToString
                    strPath = arrFolderPath(itemCount).ToString

                    If IsValdevan Then
                        strReportTypeID = arrReportTypeID(itemCount).ToString
                        strAdjusterEmailFlag = arrAdjusterEmailFlag(itemCount).ToString
                    End If
                    ' Remote paths mix the forward-slash base with backslashes. Example: a
                    ' ClientFolder of 42 gives /OutlookAddin\42, and the entry folder becomes
                    ' /OutlookAddin\42\ followed by a name built from the current time.
                    strFTPClientDirPath = objFTP.RemotePath & "\" & ClientFolder

                    WriteLog(Now() & vbCrLf & "Uploading From Queue")
                    WriteLog("File No - " & arrFileClaimField(itemCount).ToString())
                    WriteLog("Claim No - " & arrFileClaimValue(itemCount).ToString())

                    WriteLog("Upload Option - " & arrUploadOption(itemCount).ToString())
                    WriteLog("Email Body Option - " & arrEmailBody(itemCount).ToString())

                    WriteLog("Report Title - " & arrReportTitle(itemCount).ToString())
                    WriteLog("Report FileName - " & arrReportFileName(itemCount).ToString())
                    WriteLog("Report Date - " & arrReportDate(itemCount).ToString())
                    If IsValdevan Then
                        WriteLog("Email Adjuster - " & arrAdjusterEmailFlag(itemCount).ToString())
                    End If
                    WriteLog("Folder Path - " & arrFolderPath(itemCount).ToString())
                    WriteLog("Checked Attachments - " & arrCheckedAttachments(itemCount).ToString())
                    WriteLog("Selected Report - " & arrSelectedReportFileChecked(itemCount).ToString())

                    strFTPEntryIDPath = strFTPClientDirPath & "\" & Format(Now(), "ddMMMyy_hhmmssms")
                    ' With "Upload all attachments as their own Reports", attachments go straight
                    ' into the entry folder. arrDirList then holds the entry path twice, and the
                    ' second MakeDir hits an existing folder, whose error both MakeDirectory and
                    ' objSFTP_DoneEvent pass over.
                    If stUploadOption = "Upload all attachments as their own Reports" Then
                        strFTPAttachmentPath = strFTPEntryIDPath
                    Else
                        strFTPAttachmentPath = strFTPEntryIDPath & "\" & "Attachments"
                    End If

                    stEmailbodyOption = arrEmailBody(itemCount).ToString
                    dr = dtEntryId.NewRow
                    ' Everything up to the first backslash is dropped. For /OutlookAddin\42\X this
                    ' keeps 42\X, the form that DeleteSourceDirectories receives.
                    dr(0) = strFTPEntryIDPath.Substring(strFTPEntryIDPath.IndexOf("\") + 1)
                    dtEntryId.Rows.Add(dr)
                    ' Folders are only planned once the previous item's list has been used up. The
                    ' client folder goes first, and only while ClientFolderFound is False.
                    If arrDirList.Count <= 0 Then
                        If Not ClientFolderFound Then
                            arrDirList.Add(strFTPClientDirPath)
                        End If
                        arrDirList.Add(strFTPEntryIDPath)
                        arrDirList.Add(strFTPAttachmentPath)
                    End If

                    ' Local files sit under Dirpath, the store folder from
                    ' Helper.GetStroreLocationNew, and the entry's FolderPath. Sorting the paths
                    ' makes the attachments go up in a fixed order.
                    If Directory.Exists(Dirpath & "\" & Helper.GetStroreLocationNew(stStoreID) & "\" & strPath & "\" & "Attachments") Then
                        strAttachments = Directory.GetFiles(Dirpath & "\" & Helper.GetStroreLocationNew(stStoreID) & "\" & strPath & "\" & "Attachments")
                        Array.Sort(strAttachments)
                        If strAttachments.Length > 0 Then
                            Dim k As Integer
                            For k = 0 To strAttachments.Length - 1
                                arrAttachment.Add(strAttachments(k))
                            Next
                        End If
                    End If
                    flag = False
                End If
            End If

            Select Case Action
                ' Starting step. The next completion, normally the listing that ConnectedEvent
                ' requests, runs Create List.
                Case "List Directory"
                    ListDirectories()
                    Action = "Create List"
                    CallUpdateStatus("Listing directories", Color.Black)
                Case "Create List"
                    If Not ClientFolderFound Then
                        ' When the client folder already exists remotely, its entry is taken off
                        ' the front of arrDirList, where the first item's planning put it.
                        If IsClientFolderFound(objFTP.DirItems, ClientFolder) Then
                            arrDirList.RemoveAt(0)
                            ClientFolderFound = True
                        End If
                    End If
                    Action = "Create Directory"
                    Upload()
                Case "Create Directory"
                    ' The previous item's queue entry is removed only now, and only if it was
                    ' sent. blProcessed is reset at once, so the later Create Directory passes for
                    ' this item skip the removal.
                    If blProcessed Then
                        DeleteFromQueueFile(strTempStoreId, strTempEntryId)
                        strTempStoreId = ""
                        strTempEntryId = ""
                        blProcessed = False
                    End If
                    ' Each pass creates one folder through Timer1_Tick, and that MakeDir's
                    ' DoneEvent brings the next pass.
                    Timer1_Tick(Nothing, Nothing)

                Case "Upload Attachment"
                    ' One attachment per pass: the DoneEvent of this PutFile brings the pass that
                    ' sends the next one.
                    If arrAttachment.Count > 0 Then
                        CallUpdateStatus("Uploading Attachment:" & arrAttachment(0).ToString.Substring(arrAttachment(0).ToString.LastIndexOf("\") + 1), Color.Black)
                        UpdateMsg = "PutFile(): " & arrAttachment(0).ToString
                        objFTP.PutFile(arrAttachment(0).ToString, strFTPAttachmentPath)
                        arrAttachment.Remove(arrAttachment(0).ToString)
                        blIsAttachmentUploaded = True
                    End If
                    '*********** UPLOAD EMAIL BODY ***********
                    If arrAttachment.Count = 0 And blIsAttachmentUploaded = True Then
                        Action = "Upload file"
                        blIsAttachmentUploaded = False
                        Exit Select
                    ElseIf arrAttachment.Count = 0 And blIsAttachmentUploaded = False Then
                        CallUpdateStatus("Uploding Email Body", Color.Black)
                        System.Threading.Thread.Sleep(1000)

                        If arrReportFileName(itemCount).ToString <> "" Then
                            UpdateMsg = "PutFile(): " & Dirpath & "\" & Helper.GetStroreLocationNew(stStoreID) & "\" & strPath & "\" & arrReportFileName(itemCount).ToString
                            objFTP.PutFile(Dirpath & "\" & Helper.GetStroreLocationNew(stStoreID) & "\" & strPath & "\" & arrReportFileName(itemCount).ToString, strFTPEntryIDPath)
                        ElseIf File.Exists(Dirpath & "\" & Helper.GetStroreLocationNew(stStoreID) & "\" & strPath & "\" & "EmailBody.txt") Then
                            UpdateMsg = "PutFile(): " & Dirpath & "\" & Helper.GetStroreLocationNew(stStoreID) & "\" & strPath & "\" & "EmailBody.txt"
                            objFTP.PutFile(Dirpath & "\" & Helper.GetStroreLocationNew(stStoreID) & "\" & strPath & "\" & "EmailBody.txt", strFTPEntryIDPath)
                            strEmailBodyFormat = "EmailBody.txt"

                        ElseIf File.Exists(Dirpath & "\" & Helper.GetStroreLocationNew(stStoreID) & "\" & strPath & "\" & "EmailBody.html") Then
                            UpdateMsg = "PutFile(): " & Dirpath & "\" & Helper.GetStroreLocationNew(stStoreID) & "\" & strPath & "\" & "EmailBody.html"
                            objFTP.PutFile(Dirpath & "\" & Helper.GetStroreLocationNew(stStoreID) & "\" & strPath & "\" & "EmailBody.html", strFTPEntryIDPath)
                            strEmailBodyFormat = "EmailBody.html"
                        Else
                            ' Nothing to send: the listing's DoneEvent moves the chain on.
                            objFTP.ListDir(objFTP.RemotePath)
                        End If

                        ' The last item, at index arrStore.Count - 1, goes to Disconnect and any
                        ' other to Call Webservice. Both make the web-service call, and
                        ' IsActionDisconnect ends the run after it.
                        If arrStore.Count - 1 = itemCount Then
                            Action = "Disconnect"
                            IsActionDisconnect = True
                        Else
                            Action = "Call Webservice"
                        End If

                        Exit Select
                    End If

                ' Sends the report file or body after the attachments. When the body option is "Do
                ' not include" and the upload option is "Upload all attachments as their own
                ' Reports", nothing is sent here unless a report file is named.
                Case "Upload file"
                    CallUpdateStatus("Uploding Email Body", Color.Black)
                    System.Threading.Thread.Sleep(1000)

                    Dim IsFileUploaded As Boolean = False

                    If arrReportFileName(itemCount).ToString <> "" Then
                        UpdateMsg = "PutFile(): " & Dirpath & "\" & Helper.GetStroreLocationNew(stStoreID) & "\" & strPath & "\" & arrReportFileName(itemCount).ToString
                        objFTP.PutFile(Dirpath & "\" & Helper.GetStroreLocationNew(stStoreID) & "\" & strPath & "\" & arrReportFileName(itemCount).ToString, strFTPEntryIDPath)
                        IsFileUploaded = True
                    ElseIf arrEmailBody(itemCount).ToString = "Do not include" And arrUploadOption(itemCount).ToString = "Upload all attachments as their own Reports" Then
                        'DO NOT UPLOAD EMAIL BODY
                    ElseIf File.Exists(Dirpath & "\" & Helper.GetStroreLocationNew(stStoreID) & "\" & strPath & "\" & "EmailBody.txt") Then
                        UpdateMsg = "PutFile(): " & Dirpath & "\" & Helper.GetStroreLocationNew(stStoreID) & "\" & strPath & "\" & "EmailBody.txt"
                        objFTP.PutFile(Dirpath & "\" & Helper.GetStroreLocationNew(stStoreID) & "\" & strPath & "\" & "EmailBody.txt", strFTPEntryIDPath)
                        strEmailBodyFormat = "EmailBody.txt"
                        IsFileUploaded = True

                    ElseIf File.Exists(Dirpath & "\" & Helper.GetStroreLocationNew(stStoreID) & "\" & strPath & "\" & "EmailBody.html") Then
                        UpdateMsg = "PutFile(): " & Dirpath & "\" & Helper.GetStroreLocationNew(stStoreID) & "\" & strPath & "\" & "EmailBody.html"
                        objFTP.PutFile(Dirpath & "\" & Helper.GetStroreLocationNew(stStoreID) & "\" & strPath & "\" & "EmailBody.html", strFTPEntryIDPath)
                        strEmailBodyFormat = "EmailBody.html"
                        IsFileUploaded = True
                    End If

                    Action = "Create Directory"
                    If arrStore.Count - 1 = itemCount Then
                        Action = "Disconnect"
                        IsActionDisconnect = True
                    Else
                        Action = "Call Webservice"
                    End If

                    ' When nothing was sent there is no DoneEvent, so the listing supplies one and
                    ' the chain reaches the web-service step.
                    If Not IsFileUploaded Then
                        objFTP.ListDir(objFTP.RemotePath)
                    End If


                ' The call is synchronous: UploadToWebService sets flagCurrentUploadSuccess before
                ' the direct Upload call below reads it in Complete WebService Call.
                Case "Call Webservice"
                    CallUpdateStatus("Processing of mail completed.", Color.Black)
                    WriteLog("Connecting to the webservice for upload. " & Now)
                    CallUpdateStatus("Connecting to the webservice for upload", Color.Black)

                    UploadToWebService()
                    Action = "Complete WebService Call"
                    Upload()
                Case "Complete WebService Call"
                    ' The same dtEntryId is added for every item. Tables.Clear must come first,
                    ' because a DataTable can belong to only one DataSet at a time and Add would
                    ' throw otherwise.
                    ds.Tables.Clear()
                    ' Each item ends its FTP session here. A new session is opened below for the
                    ' next item or for the final step.
                    objFTP.Disconnect()
                    objFTP = Nothing
                    ds.Tables.Add(dtEntryId)
                    web = New Outlook.Outlookservice.OutlookWebServices()
                    web.Url = GetConfigValueFromKey("WebServiceURL")
                    web.Proxy = proxyObject

                    ' Remote source folders are removed only after a successful call, so a failed
                    ' item's uploaded files stay in place.
                    If flagCurrentUploadSuccess Then
                        If (web.DeleteSourceDirectories(ds)) Then
                            WriteLog("Directory Deletion completed." & Now)
                            CallUpdateStatus("Directory Deletion completed.", Color.Black)
                        Else
                            WriteLog("Problem occured while deleting the directories. " & Now)
                            CallUpdateStatus("Problem occured while deleting the directories.", Color.Black)
                        End If
                    End If

                    ' Cleared whatever the outcome, so the next item's folder is the only row sent
                    ' next time.
                    dtEntryId.Rows.Clear()
                    web.Dispose()
                    web = Nothing
                    ' A failed item keeps its queue entry and its local copy, so it can be sent again.
                    blProcessed = flagCurrentUploadSuccess
                    ' Kept so that the next item's Create Directory pass can remove this item's
                    ' queue entry when blProcessed is True.
                    strTempStoreId = stStoreID
                    strTempEntryId = stEntryId
                    ' itemCount moves on whether or not this item succeeded, so a failed item is
                    ' not retried in this run.
                    itemCount = itemCount + 1
                    ' The local copy of a sent mail is deleted here. DeleteFromQueueFile later
                    ' finds that folder already gone and skips it.
                    If flagCurrentUploadSuccess AndAlso Directory.Exists(Dirpath & "\" & Helper.GetStroreLocationNew(stStoreID) & "\" & strPath) Then
                        Directory.Delete(Dirpath & "\" & Helper.GetStroreLocationNew(stStoreID) & "\" & strPath, True)
                    End If

                    ' The listing's DoneEvent resumes the chain at the Action set here. Because
                    ' flag is True, that pass loads the next item first.
                    SetDefaultSFTPSettings()
                    If IsActionDisconnect = False Then
                        flag = True
                        Action = "Create Directory"

                    Else
                        Action = "Upload Complete"
                    End If
                    objFTP.ListDir(objFTP.RemotePath)
                ' Makes the web-service call for the last item, then finishes through Complete
                ' WebService Call, which moves on to Upload Complete because IsActionDisconnect is
                ' True.
                Case "Disconnect"
                    IsActionDisconnect = True
                    WriteLog("Connecting to the webservice for upload. " & Now)
                    CallUpdateStatus("Connecting to the webservice for upload", Color.Black)
                    UploadToWebService()
                    Action = "Complete WebService Call"
                    Upload()
                ' Ends the run. Uploaded stops further DoneEvents from re-entering Upload and lets
                ' Timer2_Tick reload the grid and re-enable the buttons.
                Case "Upload Complete"
                    Uploaded = True
                    flag = True
                    If Not objFTP Is Nothing Then
                        objFTP.Disconnect()
                        objFTP = Nothing
                    End If
                    blConnect = False
                    IsActionDisconnect = False
                    ' Only the final item's queue entry is removed here, if it was sent. Earlier
                    ' items were removed at their following Create Directory pass.
                    If flagCurrentUploadSuccess Then DeleteUploadEntry(stEntryId)
                    CallUpdateStatus("Upload completed.", Color.Black)
                    WriteLog("Upload completed.")
                    WriteLog("Failed Uploads:" & strFailedUploads)
            End Select
        Catch ex As Exception
            CallUpdateStatus(ex.Message, Color.Red)
            WriteLog(vbCrLf & Now & vbCrLf & ex.Message & vbCrLf & ex.Source & vbCrLf & ex.StackTrace)
        End Try
    End Function

    ''' <summary>
    ''' Polls Uploaded while a run is in progress. On the first tick after it turns True, the grid
    ''' is rebuilt from the queue file, the timer stops, and the buttons and cursor are restored.
    ''' </summary>
    Private Sub Timer2_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer2.Tick
        If Uploaded Then
            LoadGrid()
            Me.Timer2.Stop()
            Me.DGQueue.Refresh()
            If Me.DGQueue.Rows.Count <= 0 Then
                UpdateControls(False)
            Else
                UpdateControls(True)
            End If
            Me.Cursor = Cursors.Default
            Me.btnExit.Enabled = True
            Me.btnEmailLog.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Removes the queue entry for an entry id through each checked grid row that carries it, using
    ''' that row's own store id. Only checked rows match, and LoadGrid clears every check, so this
    ''' relies on the grid not having been reloaded since btnUpload_Click.
    ''' </summary>
    Private Sub DeleteUploadEntry(ByVal UploadEntryID As String)
        Dim StoreID As String = ""
        Dim i As Integer = 0
        For i = 0 To DGQueue.Rows.Count - 1
            If DGQueue.Rows(i).Cells("Select").Value = True And DGQueue.Rows(i).Cells("EntryId").Value.ToString = UploadEntryID Then
                StoreID = Convert.ToString(DGQueue.Rows(i).Cells("StoreID").Value)
                DeleteFromQueueFile(StoreID, UploadEntryID)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Tests for a remote folder by creating and then removing it: False when both calls return
    ''' normally, True when either throws. UpdateMsg is set so objSFTP_DoneEvent logs no error for
    ''' these requests.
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
    ''' Asks the web service to file the current item from the FTP folders just filled. The outcome
    ''' goes into flagCurrentUploadSuccess and, on failure, into strFailedUploads. The Valdevan
    ''' method returns an id, where a positive value counts as success; the other method returns a
    ''' Boolean. Any exception counts as failure.
    ''' </summary>
    Private Sub UploadToWebService()
        Try
            web = New Outlook.Outlookservice.OutlookWebServices()
            web.Url = GetConfigValueFromKey("WebServiceURL")
            web.Proxy = proxyObject
            CallUpdateStatus("Connection to the webservice successfull. ", Color.Black)
            ' Paths are sent relative to the FTP base by dropping everything up to the first
            ' backslash. Example: /OutlookAddin\42\X\Attachments becomes 42\X\Attachments.
            Dim stAttachmentFTPPath As String = strFTPAttachmentPath.Substring(strFTPAttachmentPath.IndexOf("\") + 1)
            Dim stFTPEntryId As String = strFTPEntryIDPath.Substring(strFTPEntryIDPath.IndexOf("\") + 1)

            Dim blUploaded As Boolean = Nothing
            blUploaded = False

            ' Convert.ToDateTime parses using the current culture. Text it cannot read throws, and
            ' the catch then marks the item as failed.
            Dim dteReportDate As Date = Convert.ToDateTime(arrReportDate(itemCount).ToString)

            ' An empty flag is written back into the list as "False", so both upload calls receive
            ' that value.
            If arrSelectedReportFileChecked(itemCount).ToString = "" Then
                arrSelectedReportFileChecked(itemCount) = "False"
            End If

            If Me.IsValdevan Then

                Dim strIPAddress As String
                Dim blsucc As Boolean = False
                Dim EmailLogID As Integer = 0

                strIPAddress = Helper.GetIPAddress

                ' A body option of REPORT (PDF), matched without regard to case, sends UPLOAD
                ' EMAIL BODY AS PDF. Every other option sends UPLOAD EMAIL BODY AS TEXT.
                If stEmailbodyOption.ToUpper() = "REPORT (PDF)" Then

                    EmailLogID = web.UploadAttachmentValdevan(CompanyID, Username, Password, stAttachmentFTPPath, stFTPEntryId, stUploadOption, AcId, FileClaimfield, FileClaimValue, stReportTitle, "UPLOAD EMAIL BODY AS PDF", arrReportFileName(itemCount).ToString, arrSelectedReportFileChecked(itemCount).ToString, arrCheckedAttachments(itemCount).ToString, dteReportDate, strEmailBodyFormat)

                Else

                    EmailLogID = web.UploadAttachmentValdevan(CompanyID, Username, Password, stAttachmentFTPPath, stFTPEntryId, stUploadOption, AcId, FileClaimfield, FileClaimValue, stReportTitle, "UPLOAD EMAIL BODY AS TEXT", arrReportFileName(itemCount).ToString, arrSelectedReportFileChecked(itemCount).ToString, arrCheckedAttachments(itemCount).ToString, dteReportDate, strEmailBodyFormat)

                End If

                ' A positive id from the upload call triggers Valdevan_InsertUpdate and also
                ' counts as success.
                If (EmailLogID > 0) Then
                    blsucc = web.Valdevan_InsertUpdate(CompanyID, Username, Password, AcId, FileClaimfield, FileClaimValue, strReportTypeID, strAdjusterEmailFlag, EmailLogID, strIPAddress)

                End If

                If EmailLogID > 0 Then
                    WriteLog("Upload attachment with option is completed. " & Now)
                    flagCurrentUploadSuccess = True
                Else
                    WriteLog("Problem occured while uploading the files. " & Now)
                    CallUpdateStatus("Problem occured while creating report.", Color.Red)
                    If strFailedUploads = "" Then
                        strFailedUploads = stReportTitle
                    Else
                        strFailedUploads = strFailedUploads & "," & stReportTitle
                    End If
                    flagCurrentUploadSuccess = False
                End If
            Else

                If stEmailbodyOption.ToUpper() = "REPORT (PDF)" Then
                    blUploaded = web.UploadAttachment(CompanyID, Username, Password, stAttachmentFTPPath, stFTPEntryId, stUploadOption, AcId, FileClaimfield, FileClaimValue, stReportTitle, "UPLOAD EMAIL BODY AS PDF", arrReportFileName(itemCount).ToString, arrSelectedReportFileChecked(itemCount).ToString, arrCheckedAttachments(itemCount).ToString, dteReportDate, strEmailBodyFormat)
                Else
                    blUploaded = web.UploadAttachment(CompanyID, Username, Password, stAttachmentFTPPath, stFTPEntryId, stUploadOption, AcId, FileClaimfield, FileClaimValue, stReportTitle, "UPLOAD EMAIL BODY AS TEXT", arrReportFileName(itemCount).ToString, arrSelectedReportFileChecked(itemCount).ToString, arrCheckedAttachments(itemCount).ToString, dteReportDate, strEmailBodyFormat)
                End If


                If blUploaded = True Then
                    WriteLog("Upload attachment with option is completed. " & Now)
                    flagCurrentUploadSuccess = True
                Else
                    WriteLog("Problem occured while uploading the files. " & Now)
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
            ' The buttons are re-enabled here so the user can leave or email the log after a
            ' failed service call.
            flagCurrentUploadSuccess = False
            CallUpdateStatus(ex.Message, Color.Red)
            WriteLog(vbCrLf & Now & vbCrLf & ex.Message & vbCrLf & ex.Source & vbCrLf & ex.StackTrace)
            btnExit.Enabled = True
            btnEmailLog.Enabled = True
        End Try
    End Sub
    ''' <summary>
    ''' Signature used to start UploadToWebService asynchronously with BeginInvoke.
    ''' </summary>
    Private Delegate Sub DlgUploadToWebService()

    ''' <summary>
    ''' Sets Action to Complete WebService Call and runs Upload on the UI thread, through Invoke
    ''' when called from another thread. Invoke waits until Upload returns.
    ''' </summary>
    Private Sub UploadStub()
        Try
            Action = "Complete WebService Call"
            If Me.InvokeRequired Then
                Dim dlgCall As New dlgUpload(AddressOf Upload)
                Invoke(dlgCall)
            Else
                Upload()
            End If
        Catch ex As Exception
            WriteLog(vbCrLf & Now & vbCrLf & ex.Message & vbCrLf & ex.Source & vbCrLf & ex.StackTrace)
        End Try
    End Sub
    Private Delegate Function dlgUpload() As Boolean
#End Region


    ''' <summary>
    ''' Opens a new, modeless log form on each click.
    ''' </summary>
    Private Sub btnEmailLog_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEmailLog.Click
        Dim ReadLog As frmEmailLog = New frmEmailLog()
        ReadLog.Show()
    End Sub
End Class
