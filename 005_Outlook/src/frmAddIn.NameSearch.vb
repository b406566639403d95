' Looks up claim files by the insured's or claimant's last name through the Outlook web service
' and lets the user pick one. Pressing Enter in the file box starts the flow: with at least three
' characters, GetMatches fills a frmNameList grid and hands that form CallbackFn. The picked row
' comes back through CallbackFn, which puts the form into confirm mode. The caption of
' BtnGetEnsuredName is the shared state that tells txtFile_KeyUp which step it is in. A helper
' also adds a UTF-8 meta tag to an HTML file saved from the mail item.
Imports System.IO
Imports Office = Microsoft.Office.Core
Imports WeOnlyDo.Client.FTP
Imports System.ComponentModel
Imports System.Security.Permissions
Imports System.Security.Cryptography

Partial Public Class frmAddIn
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Holds an integer ID together with a string value, both readable and writable after
    ''' construction.
    ''' </summary>
    Private Class SortOrderValues
        Private myID As Integer
        Private myValue As String
        Public Sub New(ByVal ID As Integer, ByVal Value As String)
            myID = ID
            myValue = Value
        End Sub
        Public Property ID As Integer
            Get
                Return myID
            End Get
            Set(ByVal Value As Integer)
                myID = Value
            End Set
        End Property
        Public Property Value As String
            Get
                Return myValue
            End Get
            Set(ByVal Value As String)
                myValue = Value
            End Set
        End Property
    End Class
    Private Delegate Sub DlgUploadToWebService()
    ''' <summary>
    ''' CallbackFn matches this signature, so frmNameList can return the selected file number and
    ''' names through it.
    ''' </summary>
    Public Delegate Sub GetDataFromNameListForm(ByVal fileNo As String, ByVal insuredName As String, ByVal claimantName As String)
    Private Delegate Sub dlgUpdate_UI(ByVal str As String, ByVal color As Color)
    ''' <summary>
    ''' formClose has this Boolean signature and closes the form only when the flag is True.
    ''' </summary>
    Public Delegate Sub ViewQueueFromAddinForm(ByVal flag As Boolean)
    ''' <summary>
    ''' Sends the trimmed search text and the chosen search field to the service, then shows a
    ''' selection list or a status message.
    ''' </summary>
    Private Sub GetMatches()
        Try
            ToolStripStatusLabel1.Text = ""
            ToolStripStatusLabel1.Text = "Loading....."
            ' If the combo text matches neither option, ds stays an empty DataSet with no tables,
            ' so execution takes the else branch, which also matches neither option and shows
            ' nothing.
            Dim ds As New DataSet()
            web = New Outlookservice.OutlookWebServices()
            web.Url = GetConfigValueFromKey("WebServiceURL")
            web.Proxy = proxyObject
            If cmbOptions.Text = "Primary Insured's Last Name" Then
                ds = web.GetMatchesForName(CompanyID, Username, Password, AcId, txtFile.Text.Trim(), "Insured Last Name")
            ElseIf cmbOptions.Text = "Claimant Last Name" Then
                ds = web.GetMatchesForName(CompanyID, Username, Password, AcId, txtFile.Text.Trim(), "Claimant Last Name")
            End If

            ' Opens the list only when the first table has at least one row; a Nothing result or
            ' no tables counts as no match.
            If ds IsNot Nothing AndAlso ds.Tables.Count > 0 AndAlso ds.Tables(0).Rows.Count > 0 Then
                Dim objNameList As New frmNameList()
                For i As Integer = 0 To ds.Tables(0).Rows.Count - 1
                    ' The first cell is left blank. For each party, first and last name are joined
                    ' with a space. If that trims to empty, for example "" + " " + "" giving " ",
                    ' the company column is used instead.
                    objNameList.dgNameList.Rows.Add("", ds.Tables(0).Rows(i)("claimFileID").ToString(), ds.Tables(0).Rows(i)("companyFileID").ToString(), ds.Tables(0).Rows(i)("insuredPolicyNum").ToString(), IIf((ds.Tables(0).Rows(i)("insuredFName").ToString() + " " + ds.Tables(0).Rows(i)("insuredLName").ToString()).Trim() <> "", ds.Tables(0).Rows(i)("insuredFName").ToString() + " " + ds.Tables(0).Rows(i)("insuredLName").ToString(), ds.Tables(0).Rows(i)("insuredcompany").ToString()), IIf((ds.Tables(0).Rows(i)("claimantFName").ToString() + " " + ds.Tables(0).Rows(i)("claimantLName").ToString()).Trim() <> "", ds.Tables(0).Rows(i)("claimantFName").ToString() + " " + ds.Tables(0).Rows(i)("claimantLName").ToString(), ds.Tables(0).Rows(i)("claimantCompany").ToString()), ds.Tables(0).Rows(i)("companyName").ToString())
                Next
                ' The callback is attached before Show, so choosing a row calls CallbackFn on this
                ' form.
                objNameList.Callback = New GetDataFromNameListForm(AddressOf CallbackFn)
                ToolStripStatusLabel1.Text = ""
                objNameList.Show()
            Else
                If cmbOptions.Text = "Primary Insured's Last Name" Then
                    WriteLog(vbCrLf & Now & vbCrLf & "Could not find matching Insured name list.Please try again.", "")
                    ToolStripStatusLabel1.ForeColor = Color.Black
                    ToolStripStatusLabel1.Text = "Could not find matching Insured name list.Please try again."
                ElseIf cmbOptions.Text = "Claimant Last Name" Then
                    WriteLog(vbCrLf & Now & vbCrLf & "Could not find matching Claimant name list.Please try again.", "")
                    ToolStripStatusLabel1.ForeColor = Color.Black
                    ToolStripStatusLabel1.Text = "Could not find matching Claimant name list.Please try again."
                End If
            End If
        Catch ex As Exception
            ' Any service or data error is shown in red and written to the log with its source and
            ' stack trace.
            ToolStripStatusLabel1.ForeColor = Color.Red
            ToolStripStatusLabel1.Text = ex.Message + " (Please email the log file by clicking on 'Email Log' button)"
            WriteLog(vbCrLf & Now & vbCrLf & ex.Message & vbCrLf & ex.Source & vbCrLf & ex.StackTrace, "")
        End Try

    End Sub


    ''' <summary>
    ''' Receives the selected row and switches the form to confirm mode. The new button caption is
    ''' what txtFile_KeyUp checks to call GetInsuredName instead of searching again.
    ''' </summary>
    Private Sub CallbackFn(ByVal fileNo As String, ByVal insuredName As String, ByVal claimantName As String)

        ' Resets the search option to the first entry in the combo.
        cmbOptions.SelectedIndex = 0
        BtnGetEnsuredName.Text = "Confirm Insured/Claimant"
        txtFile.Text = fileNo
        lblInsuredName.Text = insuredName
        lblClaimantName.Text = claimantName
        ' Locks the file number and enables queueing and submitting once a file has been chosen.
        txtFile.ReadOnly = True
        BtnGetEnsuredName.Enabled = False
        btnAddToQueue.Enabled = True
        btnSubmit.Enabled = True
        Call setGrpBoxVisibility(True)
        ToolStripStatusLabel1.Text = ""
    End Sub
    ''' <summary>
    ''' Acts only on Enter with non-blank text. The button caption decides between confirming the
    ''' file and running a name search.
    ''' </summary>
    Private Sub txtFile_KeyUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtFile.KeyUp
        Try
            If e.KeyCode = Keys.Enter Then

                If txtFile.Text.Trim() <> "" Then
                    If BtnGetEnsuredName.Text = "Confirm Insured/Claimant" Then
                        GetInsuredName()
                    Else
                        ' Searches shorter than three trimmed characters are refused with a
                        ' message and never reach the service.
                        If (txtFile.Text.Trim().Length >= 3) Then
                            ToolStripStatusLabel1.Text = "Loading....."
                            GetMatches()
                        Else
                            MessageBox.Show("Please enter 3 characters or more to get matching result.", "FileTrac Outlook Email Tool", MessageBoxButtons.OK, MessageBoxIcon.Information)
                        End If
                    End If
                End If
            End If

            ' Runs after every key release, not only Enter, so OptionText always holds the current
            ' combo text.
            OptionText = cmbOptions.Text
        Catch ex As Exception
            ToolStripStatusLabel1.ForeColor = Color.Red
            ToolStripStatusLabel1.Text = ex.Message + " (Please email the log file by clicking on 'Email Log' button)"
            WriteLog(vbCrLf & Now & vbCrLf & ex.Message & vbCrLf & ex.Source & vbCrLf & ex.StackTrace, "")
        End Try
    End Sub
    Private Sub formClose(ByVal flag As Boolean)
        If flag Then
            Me.Close()
        End If
    End Sub
    ''' <summary>
    ''' Runs only when the mail's code page is 65001 (UTF-8). It prepends the meta tag and a line
    ''' break to the file's contents and overwrites the file. The reader is closed before the writer
    ''' opens the same path.
    ''' </summary>
    Private Sub CheckForEncoding(ByVal flpath As String)
        Dim tempRaw As String = "<meta http-equiv=" + ControlChars.Quote + "Content-Type" + ControlChars.Quote + "content=" + ControlChars.Quote + "text/html;charset=utf-8" + ControlChars.Quote + "/>"
        If Mailitem.InternetCodepage = 65001 Then
            Dim Reader As New StreamReader(flpath)
            tempRaw = tempRaw + ControlChars.CrLf + Reader.ReadToEnd()
            Reader.Dispose()
            Reader.Close()
            Dim Writer As New StreamWriter(flpath, False)
            Writer.Write(tempRaw)
            Writer.Flush()
            Writer.Close()
        End If
    End Sub
End Class
