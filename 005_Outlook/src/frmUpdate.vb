''' <summary>
''' A dialog that offers an add-in update found at a given URL and due on a given date. Loading the
''' form compares that date with today; once it is due, every way to skip the update is hidden. Next
''' saves the URL and date in shared fields on Connect and hooks a Connect instance's AppExit to
''' application exit, but only warns if Outlook is running. The opt-out checkbox rewrites an XML
''' settings file. Any close clears Connect.IsUpdate and opens the add-in form chosen by screen DPI.
''' </summary>
Public Class frmUpdate
    Dim strURL As String
    Dim strAppPath As String
    Dim strUpdateDate As String
    Public Sub New(ByVal pURL As String, ByVal pUpdateDate As String)
        InitializeComponent()
        strURL = pURL
        strUpdateDate = pUpdateDate
    End Sub

    Private Sub frmUpdate_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        lblUpdateDate.Text = strUpdateDate
        chkDoNotShow.Text = "Do not show this message till " & strUpdateDate
        ' The culture is set to en-US before parsing, so a date such as "03/04/2024" is read month
        ' first.
        System.Threading.Thread.CurrentThread.CurrentCulture = New System.Globalization.CultureInfo("en-us")
        ' A due or past date makes the update mandatory: the cancel and opt-out controls and the
        ' close box are hidden, and Next moves into the freed space.
        If Convert.ToDateTime(strUpdateDate) <= Date.Today Then
            btnNext.Location = New System.Drawing.Point(340, 129)
            btnCancel.Visible = False : ControlBox = False : lblOR.Visible = False
            lblCancelUpdate.Visible = False : lblUpdateDate.Visible = False
            chkDoNotShow.Visible = False
        End If
    End Sub
    Private Sub btnNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNext.Click
        Try
            Connect.IsUpdate = True
            Connect.UpdateURL = strURL
            Connect.UpdateDate = strUpdateDate
            Dim connectInstance As New Connect
            ' AppExit is registered even when the Outlook check below stops the click, so clicking
            ' again registers another handler.
            AddHandler Application.ApplicationExit, AddressOf connectInstance.AppExit
            Helper.WriteLog(vbNewLine & Now & vbNewLine & "btnNext_Click : strURL->" & strURL & "strUpdateDate->" & strUpdateDate, "")
            If GetOutlook() = True Then
                MessageBox.Show("Please close outlook in order to proceed with the update.", "Update", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If

        Catch ex As Exception
            Helper.WriteLog("Error occured in btnNext_Click()-->" & ex.ToString, "")
        End Try
    End Sub
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Helper.WriteLog(vbNewLine & Now & vbNewLine & "btnCancel_Click", "")
        Connect.IsUpdate = False
        Me.Close()
    End Sub
    Private Function GetOutlook() As Boolean
        Dim isRunning As Boolean = False
        Try
            Dim p() As System.Diagnostics.Process = System.Diagnostics.Process.GetProcesses
            For Each pr As System.Diagnostics.Process In p
                ' Reading MainModule of another process can throw. The catch then ends the whole
                ' scan and returns False, even if Outlook appears later in the list.
                If pr.ProcessName.ToUpper() = "OUTLOOK" AndAlso pr.MainModule.ModuleName.ToUpper() = "OUTLOOK.EXE" Then
                    isRunning = True
                    Return isRunning
                End If
            Next
        Catch ex As Exception
            isRunning = False
        End Try
        Return isRunning
    End Function

    Private Sub frmUpdate_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Helper.WriteLog(vbNewLine & Now & vbNewLine & "frmUpdate_FormClosing", "")
        ' This handler runs on every close, including Cancel's, so IsUpdate ends up False
        ' whichever way the form closes.
        Connect.IsUpdate = False
        ' GetDPI returns text, so it is compared with "192" as a string.
        If Helper.GetDPI() = "192" Then
            Dim addInForm As New frmAddIn192
            addInForm.Show()
        Else
            Dim addInForm As New frmAddIn
            addInForm.Show()
        End If
    End Sub

    Private Sub chkDoNotShow_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkDoNotShow.CheckedChanged
        Try
            If chkDoNotShow.Checked = True Then
                UpdateUpdaterXMLFile(1)
            Else
                UpdateUpdaterXMLFile(0)
            End If
        Catch ex As Exception
            MessageBox.Show("Error Occured: " & ex.Message, "Outlook Addin Updater", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
    Public Sub UpdateUpdaterXMLFile(ByVal mDoNotShowThisMsg As Integer)
        Dim mVersion As String = ""
        Dim mWriter As Xml.XmlTextWriter = Nothing
        Try
            ' Any existing file is deleted first, so each call rewrites it in full.
            Dim strUpdater As String = Helper.PublicDocumentFolder & "\DraroLor Upload Tool\OutlookAddinUpdater.xml"
            If System.IO.File.Exists(strUpdater) Then
                System.IO.File.Delete(strUpdater)
            End If
            If System.IO.File.Exists(strUpdater) = False Then
                mWriter = New System.Xml.XmlTextWriter(strUpdater, System.Text.Encoding.Default)
                mWriter.WriteStartDocument()
                mWriter.WriteComment("UpdaterVersion")
                mWriter.WriteStartElement("UpdaterVersion")
                mWriter.WriteStartElement("Version")
                ' mVersion is never assigned, so "ver" is always written empty; "check" holds 1 or
                ' 0.
                mWriter.WriteElementString("ver", mVersion)
                mWriter.WriteElementString("check", mDoNotShowThisMsg)
                ' This ends only "Version". Close in the Finally block closes the still-open root
                ' element.
                mWriter.WriteEndElement()
                mWriter.Flush()
            End If
        Catch ex As Exception

        Finally
            If Not mWriter Is Nothing Then mWriter.Close()
            mWriter = Nothing
        End Try

    End Sub
End Class
