' Declares the designer-generated part of a Windows Forms dialog: the controls it lays out, the
' component container it disposes, and a block of private fields. These fields hold Outlook
' interop objects, XML writer and node references, an FTP client, queue and attachment paths,
' file-or-claim values and FTP command and reply values. Because the class is Partial, these
' Private fields are visible to every other declaration part of frmAddIn192 and can carry state
' between its event handlers.
Imports System.Data.OleDb
Imports Microsoft.Office.Interop
Imports Microsoft.Office
Imports Microsoft.Office.Core
Imports System.Xml
Imports System.Security
Imports System.Security.Cryptography
Imports System.IO
Imports WeOnlyDo.Client
Imports System.Data.SqlClient
Imports System.Data.OleDb.OleDbConnection
Imports System.Threading
Imports System.ComponentModel
Imports System.Web

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmAddIn192
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Try/Finally makes the base Dispose run even when disposing the component container
        ' throws, so the form's own handle and child controls are still released.
        Try
            ' The disposing flag is False when called from finalization, where managed objects
            ' must not be touched, and components stays Nothing if no component was ever added to
            ' it.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Passing disposing through lets the Form base class choose between full cleanup and
            ' finalizer-only cleanup.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Controls are declared WithEvents so handlers can bind with Handles clauses, and assigning a
    ''' new control to one of these fields moves those handlers from the old instance to the new
    ''' one.
    ''' </summary>
    Friend WithEvents lblMessage As System.Windows.Forms.Label
    Friend WithEvents rdbFile As System.Windows.Forms.RadioButton
    Friend WithEvents rdbClaim As System.Windows.Forms.RadioButton
    Friend WithEvents btnRefreshList As System.Windows.Forms.Button
    Friend WithEvents BtnGetEnsuredName As System.Windows.Forms.Button
    Friend WithEvents StatusStrip As System.Windows.Forms.StatusStrip
    Friend WithEvents ToolStripStatusLabel1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents pnlOriginalOutlook As System.Windows.Forms.Panel
    Friend WithEvents pnAttachment As System.Windows.Forms.Panel
    Friend WithEvents gbActivitis As System.Windows.Forms.GroupBox
    Friend WithEvents rdbBundleAll As System.Windows.Forms.RadioButton
    Friend WithEvents rdbZipAttachment As System.Windows.Forms.RadioButton
    Friend WithEvents btnViewQueue As System.Windows.Forms.Button
    Friend WithEvents btnAddToQueue As System.Windows.Forms.Button
    Friend WithEvents btnSubmit As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents rdbBodyAsPDF As System.Windows.Forms.RadioButton
    Friend WithEvents rdbBodyAsText As System.Windows.Forms.RadioButton
    Friend WithEvents chkIncludeHeader As System.Windows.Forms.CheckBox
    Friend WithEvents lblEmailBody As System.Windows.Forms.Label
    Friend WithEvents chkIncludeEmailBodyAsReport As System.Windows.Forms.CheckBox
    Friend WithEvents rdbUploadAsAttachment As System.Windows.Forms.RadioButton
    Friend WithEvents chkIncludeEmailBodyAsAttachment As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' RTB1 holds a WebBrowser control, so whatever it shows is rendered as HTML.
    ''' </summary>
    Friend WithEvents RTB1 As System.Windows.Forms.WebBrowser
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents cmbOptions As System.Windows.Forms.ComboBox
    Friend WithEvents txtFile As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents lblClaimantName As System.Windows.Forms.Label
    Friend WithEvents lbClaimantName As System.Windows.Forms.Label
    Friend WithEvents lblInsuredName As System.Windows.Forms.Label
    Friend WithEvents lbInsuredname As System.Windows.Forms.Label
    Friend WithEvents cmbUploadMethods As System.Windows.Forms.ComboBox
    Friend WithEvents cmbEmailBodyOptions As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents grpReportDetails As System.Windows.Forms.GroupBox
    Friend WithEvents chkAdjusterEmail As System.Windows.Forms.CheckBox
    Friend WithEvents txtReportEnclosureTitle As System.Windows.Forms.TextBox
    Friend WithEvents lblREportEnclosureTitle As System.Windows.Forms.Label
    Friend WithEvents lblReportDate As System.Windows.Forms.Label
    Friend WithEvents dtpReportDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents lblReportType As System.Windows.Forms.Label
    Friend WithEvents cmbReportType As System.Windows.Forms.ComboBox
    Friend WithEvents grpAttachments As System.Windows.Forms.GroupBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents ChkAttachment As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents txtEmailBody As System.Windows.Forms.TextBox
    Friend WithEvents BtnEmailLog As System.Windows.Forms.Button

    ''' <summary>
    ''' These fields hold COM objects from the Outlook object model, and each property or method
    ''' call on them crosses COM interop.
    ''' </summary>
    Private app As Microsoft.Office.Interop.Outlook.Application
    Private Mailitem As Microsoft.Office.Interop.Outlook.MailItem
    Private ReportItem As Microsoft.Office.Interop.Outlook.ReportItem
    Private objNs As Microsoft.Office.Interop.Outlook.NameSpace
    Private DestFolder As Microsoft.Office.Interop.Outlook.MAPIFolder
    ''' <summary>
    ''' BodyFormat stores an OlBodyFormat enumeration value, not an object reference, so it starts
    ''' at that enumeration's zero value rather than Nothing.
    ''' </summary>
    Private BodyFormat As Microsoft.Office.Interop.Outlook.OlBodyFormat
    Private writer As XmlTextWriter
    Private strStoreId As String
    Private strEntryId As String
    Private QueueMainDir As String
    Private QueueSubDir As String
    Private node As XmlNode
    Private Element As XmlElement
    Private web As Outlookservice.OutlookWebServices
    Private mOutlookMenu As Boolean
    ''' <summary>
    ''' objFTP is typed as the FTP client class from the imported WeOnlyDo.Client namespace and
    ''' stays Nothing until an instance is assigned.
    ''' </summary>
    Private objFTP As FtpDLX
    Private strFTPClientDirPath As String ' path of folder on ftp created under the home folder Accoriding to Type of File/Claim
    Private strFTPEntryIDPath As String ' path of folder on ftp created with the Entry ID under the strFTPClientDirPath
    Private strFTPAttachmentPath As String
    Private AttachmentFile As String 'To storehow many files are present in the Folder/SubFolder passed in the Function
    Private strAttachmentPath As String
    Private strAttachmentName As String
    Private strFTPAttachmentName As String
    Private OptionSelected As String 'File or Claim
    Private EmailBody As String
    Private strtempSubDir As String
    Private strtempAttachment As String
    Private strtempAttachmentName As String
    Private FileClaimField As String
    Private FileClaimValue As String
    ''' <summary>
    ''' reconnect starts as False until some code sets it.
    ''' </summary>
    Private reconnect As Boolean

    ''' <summary>
    ''' dsFTPSettings is Nothing until a DataSet is assigned, so reading its tables before then
    ''' throws a NullReferenceException.
    ''' </summary>
    Private dsFTPSettings As DataSet
    Private FileClaimValueFromQueue As String
    ''' <summary>
    ''' arrBundlable and arrDisAllow are declared without a size, so both are Nothing rather than
    ''' empty until assigned or ReDim'd, and reading Length before that throws.
    ''' </summary>
    Private arrBundlable() As String
    Private arrDisAllow() As String
    Private strFolderName As String
    Private currentAttachmentDir As String
    Private strReportTypeID As String
    Private strAdjusterEmailFlag As String
    Private SelectedReportFileChecked As String
    Private UpdateMsg As String
    ''' <summary>
    ''' Version is the only Public field in this block, so code outside the form can read or set it,
    ''' while the controls above are limited to the same assembly by Friend.
    ''' </summary>
    Public Version As String
    ''' <summary>
    ''' CheckedAttachmentsCnt and SelectedReportFileNameIndex are Integers and start at 0, so index
    ''' 0 cannot be told apart from never set.
    ''' </summary>
    Private CheckedAttachmentsCnt As Integer

    Private SelectedReportFileNameIndex As Integer
    Private strCommand As String
    Private strReplyText As String
    ''' <summary>
    ''' replyCode starts at 0, and strCommand and strReplyText start as Nothing.
    ''' </summary>
    Private replyCode As Integer
End Class
