Imports System.Xml
Imports WeOnlyDo.Client
Partial Public Class frmAddIn192
    Inherits System.Windows.Forms.Form

    Private WithEvents dgAttachments As System.Windows.Forms.DataGrid

    Dim ds As New DataSet
    Private path As String = ""
    Private DirPath As String = ""
    Dim FromQueue As Boolean = False
    Dim Doc As New XmlDocument
    Dim state As Integer = 1        '1-->error
    Dim flag As Boolean = False
    Dim ClientFolder As String = ""
    Dim ClientFolderFound As Boolean = False
    Dim arrDirectories As New ArrayList

    Dim blDirectoryCreated As Boolean = False
    Dim intAttachmentcount As Integer = 0
    Dim strtempMainDir As String = "C:\testnew\OutlookAddIn\21"

    Dim dtEntryId As New DataTable
    Dim dcEntryId As New DataColumn


    Dim headerToWrite As String = ""


    Dim flagValdevan As Boolean = True
    Private dtAttachmentList As New DataTable("Table")


    Dim flagClickCalled As Boolean = False

    Dim CurrentRowIndex As Integer = 0
    Dim PrevRowIndex As Integer = 0
    Public SelectedReportFileName As String = ""


    Public CheckedAttachments As String = ""
    Public CheckedReports As String = ""

    Private UploadOrder As String = "UploadOrder"
    Private EmailBodyAsAttachmentDone As Boolean = False
    Private IsMailItem As Boolean = True
    Private prevEmailBodyOption As Integer = 0

    Dim flagLoad As Boolean = False
    Public strReportType As String = ""
    Public strReportEnclosureTitle As String = ""
    Public strEmailBodyOption As String = ""
    Public fileCount As Integer = 0
    Public RptCount As Integer = 0
    Public CorrectEmailAddress As String = ""
    Public UploadCompleted As Boolean = False

    Public strEmailBodyFormat As String = String.Empty

    Public EmailImages As New Hashtable
    Public EmailImagesBK As New ArrayList


    ''' <summary>
    ''' This constructor sets no entry id, store id or file/claim choice, so those keep their field
    ''' defaults and Helper.FileClaim is left unchanged.
    ''' </summary>
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' This constructor is used when we are opening Add-In from main outlook screen.
    ''' </summary>
    ''' <param name="pOutlookMenu">It set to true to indicate the main outlook screen being called this form.</param>
    ''' <param name="pEntry">This is the entry id of the current email item.</param>
    ''' <remarks></remarks>
    Public Sub New(ByVal pOutlookMenu As Boolean, _
                   ByVal pStore As String, _
                   ByVal pEntry As String, _
                   ByVal pFileClaimField As String, _
                   ByVal pFileClaimNoValue As String)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' The same flag goes to both FromAddinForm and mOutlookMenu, so the two always agree after
        ' this constructor.
        FromAddinForm = pOutlookMenu


        mOutlookMenu = pOutlookMenu
        strEntryId = pEntry
        strStoreId = pStore

        ' ToUpper makes the match case-insensitive, so "claim" and "Claim" both give 2. Any other
        ' value, including an empty string, leaves Helper.FileClaim at whatever it held before.
        If pFileClaimField.ToUpper = "FILE" Then
            Helper.FileClaim = 1
        ElseIf pFileClaimField.ToUpper = "CLAIM" Then
            Helper.FileClaim = 2
        End If
        ' Kept for later use; nothing in this constructor checks it, so an empty value is stored
        ' as given.
        FileClaimValueFromQueue = pFileClaimNoValue
    End Sub

    ''' <summary>
    ''' Declared after the constructors but set at object creation, before either constructor body
    ''' runs.
    ''' </summary>
    Private FromAddinForm As Boolean = False
    Private FromQueueForm As Boolean = False

    Dim OptionText As String = String.Empty

    Dim Position As Long = 0
    Dim Total As Long = 0

    ''' <summary>
    ''' Clears the open flag before the Try block, so it is reset even if the teardown below throws.
    ''' Prompts are restored before the file-transfer connection is dropped, so a failing disconnect
    ''' cannot leave them suppressed. Any exception is swallowed, so the window always closes.
    ''' </summary>
    Private Sub frmAddIn192_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Helper.IsAddInFormOpen = False
        Try
            Helper.SecurityManager1.DisableOOMWarnings = False 'set this off before closing
            ' Both prompt kinds must be reset here; resetting only the first would leave the
            ' second disabled after the window closes.
            Helper.SecurityManager1.DisableCDOWarnings = False
            If objFTP IsNot Nothing Then 'FTP Part
                'Only attempt to kill FTP if there's an FTP object
                Try
                    If objFTP.State <> States.Disconnected Then
                        ' Disconnect is only called when a connection is open, but Dispose runs
                        ' whether or not it was connected.
                        objFTP.Disconnect()
                    End If
                Finally
                    objFTP.Dispose()
                    ' Clearing the field makes a repeated closing event skip the teardown instead of
                    ' disposing the same client twice.
                    objFTP = Nothing
                End Try
            End If

        Catch ex As Exception

        End Try
    End Sub

End Class
