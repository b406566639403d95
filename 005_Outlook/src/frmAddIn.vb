' Declares the designer-managed part of the frmAddIn form: the Windows Forms controls it shows, a
' Dispose override, and the instance state for an Outlook add-in. The fields hold Outlook interop
' objects (application, namespace, mail item, report item, destination folder, body format), an
' FtpDLX client with its path and reply fields, an XmlTextWriter with node and element references,
' queue directory names, and attachment and report selections. Every field belongs to the
' instance, so any method of the class reads and writes the same values for as long as the form
' lives. Option Explicit On requires each variable to be declared before use.
Option Explicit On
Imports System.Xml
Imports System.Web.HttpUtility
Imports System.ComponentModel
Imports System.ComponentModel.Design
Imports System.IO
Imports WeOnlyDo.Client
Imports Outlook.Outlookservice
Imports System.Net.Mail
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmAddIn
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally makes the base Form disposal run even if disposing the components container
        ' throws.
        Try
            ' When disposing is False the call comes from finalization, so managed components are
            ' left alone; components stays Nothing if the designer never created a container.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Runs on both the disposing and finalizer paths so the base Form always releases its
            ' own resources.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets methods bind to these controls' events through Handles clauses, and
    ''' assigning a new control to a field moves those handlers to it. Friend makes the controls
    ''' reachable from anywhere in the assembly.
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
    Friend WithEvents RTB1 As System.Windows.Forms.WebBrowser
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents cmbOptions As System.Windows.Forms.ComboBox
    Friend WithEvents txtFile As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents lbClaimantName As System.Windows.Forms.Label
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
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents btnViewQueue As System.Windows.Forms.Button

#Region "Variables"

    ''' <summary>
    ''' Dim at class level declares private fields, with the same access as the Private fields that
    ''' follow.
    ''' </summary>
    Dim app As Microsoft.Office.Interop.Outlook.Application
    Dim Mailitem As Microsoft.Office.Interop.Outlook.MailItem
    Dim ReportItem As Microsoft.Office.Interop.Outlook.ReportItem
    Dim objNs As Microsoft.Office.Interop.Outlook.NameSpace
    Dim DestFolder As Microsoft.Office.Interop.Outlook.MAPIFolder
    Dim BodyFormat As Microsoft.Office.Interop.Outlook.OlBodyFormat

    Private writer As XmlTextWriter
    Private strStoreId As String
    Private strEntryId As String
    Private QueueMainDir As String
    Private QueueSubDir As String

    Private node As XmlNode
    Private Element As XmlElement
    Private web As Outlook.Outlookservice.OutlookWebServices
    ''' <summary>
    ''' Starts as False until a method sets it.
    ''' </summary>
    Private mOutlookMenu As Boolean
    Private objFTP As FtpDLX
    Private strFTPClientDirPath As String
    Private strFTPEntryIDPath As String
    Private strFTPAttachmentPath As String
    Private AttachmentFile As String
    Private strAttachmentPath As String
    Private strAttachmentName As String
    Private strFTPAttachmentName As String
    Private OptionSelected As String
    Private EmailBody As String


    Private strtempSubDir As String
    Private strtempAttachment As String
    Private strtempAttachmentName As String
    Private FileClaimField As String
    Private FileClaimValue As String

    ''' <summary>
    ''' Starts as False, so nothing counts as a reconnect until it is set.
    ''' </summary>
    Private reconnect As Boolean

    ''' <summary>
    ''' Nothing until a DataSet is assigned, so reading its tables before then throws a
    ''' NullReferenceException.
    ''' </summary>
    Private dsFTPSettings As System.Data.DataSet

    Private FileClaimValueFromQueue As String

    ''' <summary>
    ''' Both arrays are Nothing until assigned, so taking Length or looping over them before
    ''' assignment throws a NullReferenceException.
    ''' </summary>
    Private arrBundlable As String()
    Private arrDisAllow As String()
    Private strFolderName As String
    Private currentAttachmentDir As String

    Private strReportTypeID As String
    Private strAdjusterEmailFlag As String

    Private SelectedReportFileChecked As String
    Private UpdateMsg As String
    ''' <summary>
    ''' The only Public field in the class; every other field here is private, and the controls are
    ''' Friend.
    ''' </summary>
    Public Version As String

    ''' <summary>
    ''' An Integer field starts at 0.
    ''' </summary>
    Private CheckedAttachmentsCnt As Integer

#End Region

    ''' <summary>
    ''' Starts at 0, which is also the index of a first list item, so 0 alone does not show whether
    ''' a selection has been made.
    ''' </summary>
    Private SelectedReportFileNameIndex As Integer

    ' for ftp

    Private strCommand As String
    Private strReplyText As String
    ''' <summary>
    ''' Starts at 0 until a reply code is stored.
    ''' </summary>
    Private replyCode As Integer

End Class
