' Shows an Outlook add-in update prompt built from an update URL and a deadline date string. On
' load, once the deadline has arrived, it hides the cancel and "do not show" options and the
' window's close box, leaving Next as the visible choice. Next copies the update details into
' shared Connect fields, registers an application-exit handler and halts while Outlook is running.
' Any close clears the update flag and opens an add-in form chosen by the DPI that Helper reports,
' while the checkbox rewrites an XML file holding the user's choice.
Imports System.Windows.Forms
Imports System.Xml
Imports System.IO
Imports System.Data.SqlClient
Imports System.IO.File
Imports System.Globalization
Imports System.Threading
Imports System.Runtime.InteropServices
Imports System.Drawing
Public Class frmUpdate192

    Dim strURL As String
    Dim strAppPath As String
    Dim strUpdateDate As String

    Public Sub New(ByVal pURL As String, ByVal pUpdateDate As String)
        InitializeComponent()
        strURL = pURL
        strUpdateDate = pUpdateDate
    End Sub


    Private Sub frmUpdate_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        lblUpdateDate.Text = strUpdateDate
        chkDoNotShow.Text = "Do not show this message till " & strUpdateDate
        ' The culture is switched before Convert.ToDateTime, so the deadline string is parsed in
        ' US month/day order whatever the machine's locale is.
        Thread.CurrentThread.CurrentCulture = New CultureInfo("en-us")

        ' The deadline counts as reached on the day itself as well as after it.
        If Convert.ToDateTime(strUpdateDate) <= Date.Today Then
            btnNext.Location = New Point(340, 129)
            btnCancel.Visible = False
            Me.ControlBox = False
            lblOR.Visible = False
            lblCancelUpdate.Visible = False
            lblUpdateDate.Visible = False
            chkDoNotShow.Visible = False
        End If

    End Sub


    Private Sub btnNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNext.Click
        Try
            ' These are shared fields, set before the handler is attached, so c.AppExit finds them
            ' already filled in when the application exits.
            Connect.IsUpdate = True
            Connect.UpdateURL = strURL
            Connect.UpdateDate = strUpdateDate
            Dim c As New Connect
            AddHandler Application.ApplicationExit, AddressOf c.AppExit
            Helper.WriteLog(vbCrLf & Now & vbCrLf & "btnNext_Click : strURL->" & strURL & "strUpdateDate->" & strUpdateDate, "")

            ' The flags and handler stay in place when Outlook is found; the user is only warned,
            ' and the form stays open.
            If GetOutlook() = True Then
                MessageBox.Show("Please close outlook in order to proceed with the update.", "Update", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If

        Catch ex As Exception
            Helper.WriteLog("Error occured in btnNext_Click()-->" & ex.ToString, "")
        End Try
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Helper.WriteLog(vbCrLf & Now & vbCrLf & "btnCancel_Click", "")
        Connect.IsUpdate = False
        Me.Close()
    End Sub

    ''' <summary>
    ''' Matches by process name and main module name, ignoring case. An exception while reading any
    ''' process, such as MainModule being refused, ends the whole scan and returns False.
    ''' </summary>
    Private Function GetOutlook() As Boolean

        GetOutlook = False
        Dim runingProcess() As Process
        Dim p As Process
        Try
            runingProcess = Process.GetProcesses
            For Each p In runingProcess
                If p.ProcessName.ToUpper = "OUTLOOK" AndAlso p.MainModule.ModuleName.ToUpper = "OUTLOOK.EXE" Then
                    GetOutlook = True
                    Exit Function
                End If
            Next

        Catch ex As Exception
            GetOutlook = False
        End Try

    End Function

    ''' <summary>
    ''' Runs for every close, including the one from btnCancel_Click, so IsUpdate is reset and an
    ''' add-in form is shown here in all cases.
    ''' </summary>
    Private Sub frmUpdate_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        Helper.WriteLog(vbCrLf & Now & vbCrLf & "frmUpdate_FormClosing", "")
        Connect.IsUpdate = False
        If Helper.GetDPI() = "192" Then
            Dim Frm As New frmAddIn192
            Frm.Show()
        Else
            Dim Frm As New frmAddIn
            Frm.Show()
        End If

    End Sub




    ''' <summary>
    ''' A checked box stores 1 and a cleared one stores 0, so each toggle rewrites the file.
    ''' </summary>
    Private Sub chkDoNotShow_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkDoNotShow.CheckedChanged
        Try
            If chkDoNotShow.Checked Then
                UpdateUpdaterXMLFile(1)
            Else
                UpdateUpdaterXMLFile(0)
            End If
        Catch ex As Exception
            MessageBox.Show("Error Occured: " & ex.Message, "Outlook Addin Updater", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub


    ''' <summary>
    ''' Writes an empty "ver" and the given flag under "check". Errors are swallowed, and Finally
    ''' always closes the writer so the file handle is released.
    ''' </summary>
    Public Sub UpdateUpdaterXMLFile(ByVal mDoNotShowThisMsg As Integer)
        Dim mVersion As String

        mVersion = ""
        Dim objXmlWriter As XmlTextWriter = Nothing
        Try

            Dim FilePath As String = Helper.PublicDocumentFolder & "\DraroLor Upload Tool\OutlookAddinUpdater.xml"
            ' The old file is removed first, so the writer always starts a fresh file rather than
            ' editing the existing one.
            If System.IO.File.Exists(FilePath) Then
                System.IO.File.Delete(FilePath)
            End If

            If Not System.IO.File.Exists(FilePath) Then
                objXmlWriter = New XmlTextWriter(FilePath, System.Text.Encoding.Default)
                objXmlWriter.WriteStartDocument()
                objXmlWriter.WriteComment("UpdaterVersion")

                objXmlWriter.WriteStartElement("UpdaterVersion")

                objXmlWriter.WriteStartElement("Version")
                objXmlWriter.WriteElementString("ver", mVersion)
                objXmlWriter.WriteElementString("check", CStr(mDoNotShowThisMsg))
                objXmlWriter.WriteEndElement()

                objXmlWriter.Flush()
            End If

        Catch ex As Exception
        Finally
            If Not objXmlWriter Is Nothing Then
                objXmlWriter.Close()
            End If
            objXmlWriter = Nothing
        End Try


    End Sub

End Class
