' Runs the name-search path of the add-in form. When the user presses Enter in the file box, it
' either calls GetInsuredName for an already chosen file or, given at least three characters, asks
' the web service for claim files whose insured or claimant last name matches. Matches go into a
' separate list form, which hands the chosen file back through CallbackFn. CallbackFn fills and
' locks the file box and sets the search button's text to "Confirm Insured/Claimant", which
' txtFile_KeyUp then reads as a mode flag. CheckForEncoding prepends a UTF-8 meta tag to a saved
' file when the mail item uses code page 65001.
Imports System.IO
Imports FileOperations
Imports SecurityManager.SecurityManager
Imports OutlookApp = Microsoft.Office.Interop.Outlook.Application
Imports System.Collections.Generic

Partial Public Class frmAddIn192
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Holds an integer ID together with a string value; both can be changed after construction
    ''' through the properties.
    ''' </summary>
    Private Class SortOrderValues
        Private myID As Integer
        Private myValue As String

        Sub New(ByVal ID As Integer, ByVal Value As String)
            Me.myID = ID
            Me.myValue = Value
        End Sub

        Property ID() As Integer
            Get
                Return Me.myID
            End Get
            Set(ByVal value As Integer)
                Me.myID = value
            End Set
        End Property

        Property Value() As String
            Get
                Return Me.myValue
            End Get
            Set(ByVal value As String)
                Me.myValue = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Builds a fresh web service client from the configured URL and the shared proxy, then maps
    ''' the combo box text to the service's search type.
    ''' </summary>
    Private Sub GetMatches()
        Try
            ToolStripStatusLabel1.Text = ""
            ToolStripStatusLabel1.Text = "Loading....."
            Dim ds As New DataSet
            web = New Outlookservice.OutlookWebServices
            web.Url = GetConfigValueFromKey("WebServiceURL")
            web.Proxy = Helper.proxyObject
            ' The combo text must match one of these two strings exactly; for any other text ds
            ' stays an empty DataSet with no tables, so the Else branch runs, neither message
            ' matches, and the status keeps "Loading.....".
            If cmbOptions.Text = "Primary Insured's Last Name" Then
                ds = web.GetMatchesForName(Helper.CompanyID, Helper.Username, Helper.Password, Helper.AcId, txtFile.Text.Trim, "Insured Last Name")
            ElseIf cmbOptions.Text = "Claimant Last Name" Then
                ds = web.GetMatchesForName(Helper.CompanyID, Helper.Username, Helper.Password, Helper.AcId, txtFile.Text.Trim, "Claimant Last Name")
            End If
            ' Null results, results with no table and results with an empty first table all count
            ' as no match.
            If Not ds Is Nothing AndAlso ds.Tables.Count > 0 AndAlso ds.Tables(0).Rows.Count > 0 Then
                Dim objForm As New frmNameList192
                For iCounter As Integer = 0 To ds.Tables(0).Rows.Count - 1
                    ' Each row gets a blank first cell, then claim file ID, company file ID,
                    ' policy number, insured, claimant and company name. A person column shows
                    ' first plus last name, such as "Ann" and "Lee" giving "Ann Lee"; when both
                    ' are blank, " " trims to "" and the company field is used instead.
                    objForm.dgNameList.Rows.Add(String.Empty, ds.Tables(0).Rows(iCounter)("claimFileID").ToString(), ds.Tables(0).Rows(iCounter)("companyFileID").ToString(), ds.Tables(0).Rows(iCounter)("insuredPolicyNum").ToString(), IIf((ds.Tables(0).Rows(iCounter)("insuredFName").ToString + " " + ds.Tables(0).Rows(iCounter)("insuredLName").ToString).Trim <> "", ds.Tables(0).Rows(iCounter)("insuredFName").ToString + " " + ds.Tables(0).Rows(iCounter)("insuredLName").ToString, ds.Tables(0).Rows(iCounter)("insuredcompany").ToString()), IIf((ds.Tables(0).Rows(iCounter)("claimantFName").ToString + " " + ds.Tables(0).Rows(iCounter)("claimantLName").ToString).Trim <> "", ds.Tables(0).Rows(iCounter)("claimantFName").ToString + " " + ds.Tables(0).Rows(iCounter)("claimantLName").ToString, ds.Tables(0).Rows(iCounter)("claimantCompany").ToString()), ds.Tables(0).Rows(iCounter)("companyName").ToString())
                Next
                ' The callback must be set before Show, because Show is modeless and returns at
                ' once, and the list form reports the user's pick through it.
                objForm.Callback = AddressOf CallbackFn
                ToolStripStatusLabel1.Text = ""
                objForm.Show()
            Else
                If cmbOptions.Text = "Primary Insured's Last Name" Then
                    WriteLog(vbCrLf & Now & vbCrLf & "Could not find matching Insured name list.Please try again.", "")
                    ' The colour is reset to black here because an earlier error may have left the
                    ' label red.
                    ToolStripStatusLabel1.ForeColor = Color.Black
                    ToolStripStatusLabel1.Text = "Could not find matching Insured name list.Please try again."
                ElseIf cmbOptions.Text = "Claimant Last Name" Then
                    WriteLog(vbCrLf & Now & vbCrLf & "Could not find matching Claimant name list.Please try again.", "")
                    ToolStripStatusLabel1.ForeColor = Color.Black
                    ToolStripStatusLabel1.Text = "Could not find matching Claimant name list.Please try again."
                End If
            End If
        Catch ex As Exception
            ToolStripStatusLabel1.ForeColor = Color.Red
            ToolStripStatusLabel1.Text = ex.Message() & " (Please email the log file by clicking on 'Email Log' button)"
            WriteLog(vbCrLf & Now & vbCrLf & ex.Message & vbCrLf & ex.Source & vbCrLf & ex.StackTrace, "")
        End Try
    End Sub

    ''' <summary>
    ''' Matches CallbackFn, so the list form can return the chosen file number with the insured and
    ''' claimant names.
    ''' </summary>
    Delegate Sub GetDataFromNameListForm(ByVal fileNo As String, ByVal insuredName As String, ByVal claimantName As String)
    Private Sub CallbackFn(ByVal fileNo As String, ByVal insuredName As String, ByVal claimantName As String)
        ' Changing the button text switches txtFile_KeyUp into confirm mode, so the next Enter
        ' calls GetInsuredName instead of searching again.
        cmbOptions.SelectedIndex = 0
        BtnGetEnsuredName.Text = "Confirm Insured/Claimant"
        txtFile.Text = fileNo
        lblInsuredName.Text = insuredName
        lblClaimantName.Text = claimantName
        ' The chosen file number is locked and the search disabled, while queueing and submitting
        ' become available.
        txtFile.ReadOnly = True
        BtnGetEnsuredName.Enabled = False
        btnAddToQueue.Enabled = True
        btnSubmit.Enabled = True

        'Show group boxes  
        setGrpBoxVisibility(True)
        ToolStripStatusLabel1.Text = ""
    End Sub

    Private Sub txtFile_KeyUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtFile.KeyUp
        Try
            ' Only Enter acts, and text that is blank after trimming is ignored.
            If e.KeyCode = Keys.Enter Then
                If txtFile.Text.Trim <> "" Then
                    If BtnGetEnsuredName.Text = "Confirm Insured/Claimant" Then
                        GetInsuredName()
                    Else
                        ' At least three trimmed characters are needed, so "ab" only shows the
                        ' message box.
                        If txtFile.Text.Trim.Length >= 3 Then
                            ToolStripStatusLabel1.Text = "Loading....."
                            GetMatches()
                        Else
                            MessageBox.Show("Please enter 3 characters or more to get matching result.", "FileTrac Outlook Email Tool", MessageBoxButtons.OK, MessageBoxIcon.Information)
                        End If
                    End If
                End If
            End If
            ' Runs on every key release, not only Enter, so OptionText always follows the current
            ' combo selection.
            OptionText = cmbOptions.Text
        Catch ex As Exception
            ToolStripStatusLabel1.ForeColor = Color.Red
            ToolStripStatusLabel1.Text = ex.Message() & " (Please email the log file by clicking on 'Email Log' button)"
            WriteLog(vbCrLf & Now & vbCrLf & ex.Message & vbCrLf & ex.Source & vbCrLf & ex.StackTrace, "")
        End Try
    End Sub

    Delegate Sub ViewQueueFromAddinForm(ByVal flag As Boolean)
    ''' <summary>
    ''' Closes the form only when the caller passes True; False leaves it open.
    ''' </summary>
    Private Sub formClose(ByVal flag As Boolean)
        If flag Then
            Me.Close()
        End If
    End Sub

    Private Delegate Sub dlgUpdate_UI(ByVal str As String, ByVal color As System.Drawing.Color)

    Private Delegate Sub DlgUploadToWebService()

    Private Delegate Sub dlgUpload(ByVal OutputDirPath As String)

    ''' <summary>
    ''' Acts only when the mail item's code page is 65001 (UTF-8); otherwise the file is left
    ''' unchanged.
    ''' </summary>
    Private Sub CheckForEncoding(ByVal flpath As String)
        Dim strBodystr As String = "<meta http-equiv=""Content-Type""content=""text/html;charset=utf-8""/>"
        If Mailitem.InternetCodepage = 65001 Then
            ' The whole file is read and the reader released before the writer opens the same
            ' path, so the file is not held open twice.
            Dim sr As StreamReader = New StreamReader(flpath)
            strBodystr = strBodystr + vbCrLf + sr.ReadToEnd()
            sr.Dispose()
            sr.Close()
            ' Passing False overwrites the file, leaving the meta tag line followed by the
            ' original content.
            Dim sw As StreamWriter = New StreamWriter(flpath, False)
            sw.Write(strBodystr)
            sw.Flush()
            sw.Close()
        End If

    End Sub

End Class
