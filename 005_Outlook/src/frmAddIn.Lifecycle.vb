#Region "Imports"
Imports System.Windows.Forms
Imports System.ComponentModel
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Outlook

Imports System.Xml
Imports System.Collections.Generic

#End Region

Partial Public Class frmAddIn
    Inherits System.Windows.Forms.Form

    Public WithEvents lblClaimantName As System.Windows.Forms.Label
    Public WithEvents lblInsuredName As System.Windows.Forms.Label

    Public ds As New DataSet '== Collection of all the attachment to be uploaded===
    Private path As String = "" ' Path to create temporary main folder in
    Public DirPath As String = "" 'Path of temp files folder
#Region "Properties"

    Private FromQueue As Boolean = False ' Wheter resource are available from queue
    Public objAttachments As Microsoft.Office.Interop.Outlook.Attachments
    Private Doc As New XmlDocument
    Private state As Integer = 1 'used to stop upload
    Public flag As Boolean = False ' for the case if file is closed for javascript
    Public ClientFolder As String = ""
    Public ClientFolderFound As Boolean = False ' Means no instance of FTP drive client folder is created
#End Region

#Region "#declerations#"
    '-----------------------
    Dim arrDirectories As New ArrayList
    Private blDirectoryCreated As Boolean = False
    Private intAttachmentcount As Integer = 0
    Dim strtempMainDir As String = "C:\testnew\OutlookAddIn\21"
    Private dtEntryId As New DataTable
    Private dcEntryId As New DataColumn
    Private headerToWrite As String = ""
    Private flagValdevan As Boolean = True
    ''' <summary>
    ''' The grid is bound to this table, which is named "Table".
    ''' </summary>
    Public dtAttachmentList As New DataTable("Table") ' Grid Datatable
    Private flagClickCalled As Boolean = False
    ''' <summary>
    ''' This points at the queue row just added, so that row can receive focus.
    ''' </summary>
    Public CurrentRowIndex As Integer = 0 ' Used to focus the record just inserted into the queue table 
    Public PrevRowIndex As Integer = 0
    Private SelectedReportFileName As String = ""
    Private CheckedAttachments As String = ""
    Private CheckedReports As String = ""
    Private UploadOrder As String = "UploadOrder"
    Private EmailBodyAsAttachmentDone As Boolean = False

    Private IsMailItem As Boolean = True
    Private prevEmailBodyOption As Integer = 0
    Public flagLoad As Boolean = False
    Private strReportType As String = ""
    Private strReportEnclosureTitle As String = ""
    Private strEmailBodyOption As String = ""
    Private fileCount As Integer = 0
    Private RptCount As Integer = 0
    Public CorrectEmailAddress As String = ""
    Public UploadCompleted As Boolean = False
    Private strEmailBodyFormat As String = String.Empty
    Private EmailImages As New Hashtable
    Public EmailImagesBK As New ArrayList
    Private FromAddinForm As Boolean = False
    Private FromQueueForm As Boolean = False
    Private OptionText As String = String.Empty

    ' Multithreading variables
    Private Position As Long = 0
    ''' <summary>
    ''' Position and Total are Long, so byte counts above 2 GB do not overflow.
    ''' </summary>
    Private Total As Long = 0


    '-----------------------
#End Region

#Region "Constructor()"
    ''' <summary>
    ''' This constructor leaves strEntryId and strStoreId as Nothing, leaves FromAddinForm False,
    ''' and does not touch Helper.FileClaim.
    ''' </summary>
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    ''' <summary>
    ''' The first argument sets both FromAddinForm and mOutlookMenu. pStore and pEntry identify the
    ''' message to load. pFileClaimField must not be Nothing, because ToUpper is called on it.
    ''' </summary>
    Public Sub New(ByVal pOutlookMenu As Boolean, ByVal pStore As String, ByVal pEntry As String, ByVal pFileClaimField As String, ByVal pFileClaimNoValue As String)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        FromAddinForm = pOutlookMenu
        ' Set wheter form is invoked on demand from outlook menu
        mOutlookMenu = pOutlookMenu
        ' Assign entry id of message
        strEntryId = pEntry
        ' Assign store id where the message resides
        strStoreId = pStore
        ' If Current form is referred from already available item in queue
        If pFileClaimField.ToUpper = "FILE" Then
            ' "FILE" in any letter case maps to 1.
            Helper.FileClaim = 1
        ElseIf pFileClaimField.ToUpper = "CLAIM" Then
            ' "CLAIM" in any letter case maps to 2. Any other text, including an empty string,
            ' leaves Helper.FileClaim at whatever value it already held.
            Helper.FileClaim = 2
        End If
        ' The number is kept as passed, with no trimming or case change.
        FileClaimValueFromQueue = pFileClaimNoValue
    End Sub
#End Region

    Private Sub frmAddIn_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' The flag is cleared before the Try, so it is reset even when closing the transfer
        ' session throws.
        Helper.IsAddInFormOpen = False
        Try
            If Not objFTP Is Nothing Then
                ' Disconnect is called only on a session that is not already disconnected. Dispose
                ' still runs in both cases.
                Try
                    If Not objFTP.State = WeOnlyDo.Client.States.Disconnected Then
                        objFTP.Disconnect()
                    End If
                Finally
                    objFTP.Dispose()
                    ' Clearing the reference makes the Nothing check above skip the disposed object
                    ' on any later close.
                    objFTP = Nothing
                End Try
            End If
            ' This turns the Outlook object-model and CDO security prompts back on once the window
            ' closes.
            Helper.SecurityManager1.DisableOOMWarnings = False
            Helper.SecurityManager1.DisableCDOWarnings = False
        Catch ex As System.Exception

        End Try

    End Sub

    Private Sub frmAddIn_ImeModeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ImeModeChanged

    End Sub

End Class
