' Runs a sign-in form. The submit handler checks that company ID, username and password are filled
' in, then VaildateUser calls the web service. The service returns an XML string, and
' GetValueFromStringToXML parses it into this form's AcId, RoleID, UserID, IsOldVersion and strURL
' fields and into shared Helper properties. A positive AcId counts as a valid login. The form then
' writes or deletes the remember-me file and opens the queue form, the update form or the add-in
' form; ShowUpdaterDialog reads IsOldVersion, so it must run after validation. On load, the form
' refills its fields from the remember-me file, which may be in the ProtectLine or SimpleCrypt
' format, and shows the version read from the add-in config file.
Imports Outlook.Outlookservice
Imports System.IO
Imports Extensibility
Imports System.Xml
Imports System.Security.Cryptography
Imports System.Text

Public Class frmLogin192
    ''' <summary>
    ''' VaildateUser creates this client for each validation, and SetWebservceUrl replaces it and
    ''' then sets it to Nothing.
    ''' </summary>
    Private web As OutlookWebServices
    ''' <summary>
    ''' Set only after a successful validation, so FormClosing leaves Helper.ViewQueue alone when
    ''' the form closes because of a submit.
    ''' </summary>
    Dim submitClick As Boolean = False
    ''' <summary>
    ''' GetValueFromStringToXML fills these from the service reply, and VaildateUser copies them to
    ''' Helper only when AcId is above zero. They keep their values between clicks, so an empty
    ''' reply leaves the previous attempt's numbers in place.
    ''' </summary>
    Dim AcId, RoleID, UserID As Integer
    ''' <summary>
    ''' True when the reply's IsOldVersion text equals "TRUE" in any letter case; ShowUpdaterDialog
    ''' reads it.
    ''' </summary>
    Dim IsOldVersion As Boolean = False
    ''' <summary>
    ''' Holds the reply's URL text, read only when IsOldVersion is true, and is passed to
    ''' frmUpdate192.
    ''' </summary>
    Dim strURL As String = String.Empty
    ''' <summary>
    ''' Sent with the validation request and written to the log.
    ''' </summary>
    Dim Version As String
    Private Sub btnSubmit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSubmit.Click
        Try
            ' Called before VaildateUser, which assigns Helper.proxyObject to the service client.
            Helper.SetProxyObject()
            Dim folderPath As String
            Dim fullFilePath As String
            folderPath = ""
            fullFilePath = ""

            ' The checks trim, so a field of only spaces counts as empty. Each branch exits, so
            ' one click flags only the first missing field, in the order company ID, username,
            ' password.
            If txtCompanyID.Text.Trim = "" Then
                errProvider.SetError(txtCompanyID, "Please enter the company id")
                Exit Sub
            ElseIf txtUsername.Text.Trim = "" Then
                errProvider.SetError(txtUsername, "Please enter the username")
                Exit Sub
            ElseIf txtPassword.Text.Trim = "" Then
                errProvider.SetError(txtPassword, "Please enter the password")
                Exit Sub
            End If

            If VaildateUser() = True Then
                ' Helper gets the trimmed password, while the remember-me file below stores
                ' txtPassword.Text untrimmed.
                Helper.CompanyID = txtCompanyID.Text.Trim
                Helper.Username = txtUsername.Text.Trim
                Helper.Password = txtPassword.Text.Trim
                ' The ToUpper comparison means "gbr" also switches the date format; other company
                ' IDs keep Helper.DateFormat as it was.
                If Helper.CompanyID.ToUpper = "GBR" Then
                    Helper.DateFormat = "dd/MM/yyyy"
                End If
                Helper.RemoveLogFiles()
                submitClick = True
                folderPath = Helper.GetPath()
                fullFilePath = folderPath & "\" & Helper.Username & "Queue.xml"

                ' The file is deleted and recreated, so no earlier content survives. It gets four
                ' lines in a fixed order (flag, username, password, company ID), and
                ' frmLogin192_Load reads them back in that same order.
                If chkRememberMe.Checked = True Then
                    Dim fullPath As String
                    Dim objStream As StreamWriter
                    Dim strFilename As String
                    strFilename = String.Empty
                    fullPath = String.Empty
                    fullPath = Helper.PublicDocumentFolder & "\local.txt"
                    If File.Exists(fullPath) Then
                        File.Delete(fullPath)
                    End If
                    objStream = File.CreateText(fullPath)
                    ' Each line is protected on its own, so Load can unprotect line by line; the
                    ' first line's plain value "True" is the marker that Load tests.
                    objStream.WriteLine(ProtectLine("True"))
                    objStream.WriteLine(ProtectLine(txtUsername.Text.Trim))
                    objStream.WriteLine(ProtectLine(txtPassword.Text))
                    objStream.WriteLine(ProtectLine(txtCompanyID.Text.Trim))
                    objStream.Close()
                    ' Closing the form does not end this handler: the code below still runs and
                    ' opens the next form.
                    Me.Close()

                Else
                    Dim path1, fullfilePath1 As String
                    path1 = ""
                    fullfilePath1 = ""
                    fullfilePath1 = Helper.PublicDocumentFolder & "\local.txt"
                    If File.Exists(fullfilePath1) Then
                        File.Delete(fullfilePath1)
                    End If
                    Me.Close()
                End If

                Me.Close()

                ' A queue request opens only the queue form and skips the update check. If the
                ' queue file is missing, the flag is cleared instead.
                If Helper.ViewQueue = True Then
                    If File.Exists(fullFilePath) Then
                        Dim frmQueue As frmQueue192 = New Outlook.frmQueue192()
                        frmQueue.Show()
                    Else
                        MessageBox.Show("The queue file does not exists.", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
                        Helper.ViewQueue = False
                    End If
                    Exit Sub
                Else
                    ' Update.exe and the zip library are copied from the application folder into
                    ' the public documents folder. Earlier copies are deleted first because
                    ' File.Copy without overwrite throws when the target exists.
                    Dim shwUpdateForm As Boolean = ShowUpdaterDialog()
                    If shwUpdateForm Then
                        Dim stgPath As String
                        stgPath = Helper.PublicDocumentFolder
                        If File.Exists(Path.Combine(stgPath, "Update.exe")) Then
                            File.Delete(Path.Combine(stgPath, "Update.exe"))
                        End If
                        If File.Exists(Path.Combine(stgPath, "ICSharpCode.SharpZipLib.dll")) Then
                            File.Delete(Path.Combine(stgPath, "ICSharpCode.SharpZipLib.dll"))
                        End If
                        File.Copy(Path.Combine(My.Application.Info.DirectoryPath, "Update.exe"), Path.Combine(stgPath, "Update.exe"))
                        File.Copy(Path.Combine(My.Application.Info.DirectoryPath, "ICSharpCode.SharpZipLib.dll"), Path.Combine(stgPath, "ICSharpCode.SharpZipLib.dll"))
                        ' strURL is set only when the reply marked the version as old, which is
                        ' also the only case in which ShowUpdaterDialog returns True without an
                        ' error.
                        Dim frm As New frmUpdate192(strURL, Helper.ServiceURLDate.ToString)
                        frm.Show()
                        Me.Close()
                        Exit Sub
                    Else
                        Dim frmAdd As frmAddIn192 = New frmAddIn192
                        ' The add-in form gets the config version followed by "/32 bit"; an empty
                        ' config value gives just "/32 bit".
                        frmAdd.Version = GetCurrentVersionValue() + "/32 bit"
                        frmAdd.Show()
                        Exit Sub
                    End If
                End If
            Else
                ' Reached when AcId is not positive or when VaildateUser caught an exception and
                ' returned False. All three fields are cleared and focus goes back to company ID.
                MessageBox.Show("Invalid Login Credentials!", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                txtCompanyID.Text = ""
                txtUsername.Text = ""
                txtPassword.Text = ""
                txtCompanyID.Focus()

            End If


        Catch ex As Exception
            ' Catches errors from the file copies, the version lookup or the next form; each is
            ' shown with its stack trace and logged.
            MessageBox.Show(ex.Message + vbCrLf + ex.StackTrace, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Helper.WriteLog(vbCrLf + Now + vbCrLf _
                     + ex.Message + vbCrLf + ex.Source + vbCrLf + ex.StackTrace, "")

        Finally

        End Try

    End Sub
    Private Sub CreateTemporaryFile()
        Dim path As String
        path = Helper.PublicDocumentFolder & "\DraroLor Upload Tool\tempfile.txt"
        If File.Exists(path) = False Then
            File.Create(path)
        End If
    End Sub
    ''' <summary>
    ''' Decides whether the update form opens. With the updater XML present, only the last row's
    ''' "check" value counts, because the loop overwrites flag on each row. Check 0 opens the form
    ''' whenever the version is old. Check 1 opens it only once today's date has reached
    ''' Helper.ServiceURLDate; for example, a service date of tomorrow gives False. Without the
    ''' file, IsOldVersion alone decides.
    ''' </summary>
    Private Function ShowUpdaterDialog() As Boolean
        Dim path As String = Helper.PublicDocumentFolder & "\DraroLor Upload Tool\OutlookAddinUpdater.xml"
        Dim ds As New DataSet
        Dim dt As New DataTable
        Dim ver As String = ""
        Dim flag As Short
        Try
            If File.Exists(path) Then
                ds.ReadXml(path)
                ' A file with no tables makes Tables(0) throw, which lands in the Catch and
                ' returns True.
                dt = ds.Tables(0)
                For Each row As DataRow In dt.Rows
                    ver = CStr(row("ver"))
                    flag = CShort(row("check"))
                Next
                ' flag stays 0 when the table has no rows, so an empty file acts like check 0.
                If flag = 0 AndAlso IsOldVersion = True Then
                    Return True
                ElseIf flag = 1 AndAlso IsOldVersion = True Then
                    ' CDate parses Helper.ServiceURLDate with the current culture, and only the
                    ' date part of now is compared.
                    If Date.Now.Date >= CDate(Helper.ServiceURLDate) Then
                        Return True
                    Else
                        Return False
                    End If
                Else
                    Return False
                End If
            Else
                If IsOldVersion = True Then
                    Return True
                Else
                    Return False
                End If
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message + vbCrLf + ex.StackTrace, "Outlook Addin", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Helper.WriteLog(vbCrLf + Now + vbCrLf _
                        + ex.Message + vbCrLf + ex.Source + vbCrLf + ex.StackTrace, "")
            ' Any read or parse error returns True, so the submit handler takes the update path.
            Return True
        End Try
    End Function
    ''' <summary>
    ''' Returns True only when the reply's AcID is above zero. Any exception, including one rethrown
    ''' by GetValueFromStringToXML or GetCurrentVersionValue, is shown, logged and leaves the result
    ''' False.
    ''' </summary>
    Private Function VaildateUser() As Boolean
        Dim retval As Boolean = False
        Try
            Helper.WriteLog("Connecting to the web serivce for user validation..." + Now(), "")
            web = New OutlookWebServices()
            web.Url = Helper.GetConfigValueFromKey("WebServiceURL")
            web.Proxy = Helper.proxyObject
            Helper.WriteLog("Validating User..." + Now(), "")
            ' Rows(0) throws when GetUpdateDetails returns no rows, and the Catch below turns that
            ' into a failed login.
            Helper.ServiceURLDate = web.GetUpdateDetails().Rows(0)("UpdateDate").ToString
            Version = GetCurrentVersionValue()
            Dim acdetails As String = web.ValidateUserToGetACID(txtCompanyID.Text.Trim, _
                                txtUsername.Text.Trim, txtPassword.Text.Trim, _
                                 Version)
            ' Fills AcId, RoleID, UserID, IsOldVersion and strURL; an empty reply is skipped by
            ' the parser, so the previous values stay.
            GetValueFromStringToXML(acdetails)
            Helper.WriteLog(vbCrLf & "--------------------------------------------" + _
                   "VERSION: " + Version & "-------------------------------------------" & _
                   vbCrLf, "")
            Helper.WriteLog(vbCrLf & "--------------------------" + _
                   "UserID = " + CStr(UserID) + ", ACID = " + CStr(AcId) + _
                   ", RoleID = " + CStr(RoleID) + "------------------------" & _
                   vbCrLf, "")

            ' A zero or negative AcId fails, and in that case the Helper IDs keep whatever they
            ' held before.
            If AcId > 0 Then
                retval = True
                Helper.AcId = AcId
                Helper.RoleID = RoleID
                Helper.UserID = UserID
            End If

            If retval = True Then
                Helper.WriteLog("Valid User...Login successful." + Now(), "")
                Helper.WriteLog("Web service URL - " + web.Url, "")
            Else
                Helper.WriteLog("Invalid user...Login failure." + Now(), "")
            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message + vbCrLf + ex.StackTrace, "Validate User", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Helper.WriteLog(vbCrLf + Now + vbCrLf _
                            + ex.Message + vbCrLf + ex.Source + vbCrLf + ex.StackTrace, "")

        Finally

        End Try

        Return retval
    End Function

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        If Helper.ViewQueue = True Then
            Helper.ViewQueue = False
        End If
        Me.Close()
    End Sub

    ''' <summary>
    ''' Clears Helper.ViewQueue on any close that was not preceded by a successful submit, including
    ''' the title-bar close button, not just Cancel.
    ''' </summary>
    Private Sub frmLogin192_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If submitClick = False Then
            If Helper.ViewQueue = True Then
                Helper.ViewQueue = False
            End If
        End If
    End Sub

    Private Sub txtCompanyID_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtCompanyID.KeyDown
        ' Enter moves to the next field only when this one is non-blank; otherwise it sets the
        ' error and focus stays.
        If e.KeyCode = Keys.Enter Then
            If txtCompanyID.Text.Trim() <> "" Then
                txtUsername.Focus()
            Else
                errProvider.SetError(txtCompanyID, "Please Enter Company ID.")
            End If
        End If
    End Sub

    Private Sub txtUsername_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtUsername.KeyDown
        If e.KeyCode = Keys.Enter Then
            If txtUsername.Text.Trim() <> "" Then
                txtPassword.Focus()
            Else
                errProvider.SetError(txtUsername, "Please Enter Username.")
            End If
        End If
    End Sub
    Private Sub txtPassword_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtPassword.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' Enter on the password moves focus to the submit button; it does not submit.
            If txtPassword.Text.Trim() <> "" Then
                btnSubmit.Focus()
            Else
                errProvider.SetError(txtPassword, "Please Enter Password.")
            End If
        End If
    End Sub
    ''' <summary>
    ''' The first line of the remember-me file decides its format. If UnprotectLine turns it into
    ''' "True", the other lines are read with UnprotectLine. If SimpleCrypt turns it into "True",
    ''' they are read with SimpleCrypt. Anything else leaves the fields blank.
    ''' </summary>
    Private Sub frmLogin192_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim fullPath As String
        Dim objStream As StreamReader
        Dim strFilename As String
        Dim chkDecrypted As String
        Try
            strFilename = String.Empty
            fullPath = String.Empty
            chkDecrypted = ""
            fullPath = Helper.PublicDocumentFolder & "\local.txt"
            If File.Exists(fullPath) Then
                objStream = File.OpenText(fullPath)
                chkDecrypted = objStream.ReadLine()
                ' UnprotectLine returns Nothing for text not in its format, so a SimpleCrypt file
                ' falls through to the next test. An empty file gives Nothing from both tests and
                ' is closed.
                If UnprotectLine(chkDecrypted) = "True" Then
                    chkRememberMe.Checked = True
                    txtUsername.Text = UnprotectLine(objStream.ReadLine)
                    txtPassword.Text = UnprotectLine(objStream.ReadLine)
                    txtCompanyID.Text = UnprotectLine(objStream.ReadLine)
                    objStream.Close()
                ElseIf SimpleCrypt(chkDecrypted) = "True" Then
                    chkRememberMe.Checked = True
                    txtUsername.Text = SimpleCrypt(objStream.ReadLine)
                    txtPassword.Text = SimpleCrypt(objStream.ReadLine)
                    txtCompanyID.Text = SimpleCrypt(objStream.ReadLine)
                    objStream.Close()
                Else
                    objStream.Close()
                End If
            End If

            ' Errors here are only logged, so the form still shows even when the file or the
            ' version lookup fails.
            SetWebservceUrl()
            lblVersion.Text = "Version: " + GetCurrentVersionValue()

        Catch ex As Exception
            Helper.WriteLog(vbCrLf + Now + vbCrLf _
                + ex.Message + vbCrLf + ex.Source + vbCrLf + ex.StackTrace, "")
        Finally

        End Try
    End Sub
    ''' <summary>
    ''' Builds a client with the configured URL and proxy, then releases it; VaildateUser builds its
    ''' own.
    ''' </summary>
    Private Sub SetWebservceUrl()
        Try
            web = New OutlookWebServices()
            web.Url = Helper.GetConfigValueFromKey("WebServiceURL")
            web.Proxy = Helper.proxyObject
            web = Nothing

        Catch ex As Exception
            Helper.WriteLog(vbCrLf + Now + vbCrLf _
               + ex.Message + vbCrLf + ex.Source + vbCrLf + ex.StackTrace, "")

        Finally

        End Try
    End Sub
    ''' <summary>
    ''' Expects the reply's first node to be the root element, with the values as child elements. An
    ''' XML declaration or comment before the root would make FirstChild point at that node instead.
    ''' </summary>
    Private Sub GetValueFromStringToXML(ByVal rawData As String)
        Dim doc As New XmlDocument
        Dim acidElement As XmlElement
        Dim objReportPath As XmlElement
        Dim objAcname As XmlElement
        Dim objUserLname As XmlElement
        Dim objUserFname As XmlElement
        Dim objReportRoot As XmlElement
        Dim objReportRootE As XmlElement
        Dim objEmailLogTo As XmlElement
        Dim objIsoldversion As XmlElement
        Dim objUrl As XmlElement = Nothing
        Dim objRoleId As XmlElement
        Dim objUserID As XmlElement
        Dim systemURL As XmlElement
        Try
            If rawData <> "" Then
                ' Replaces bare ampersands in values so LoadXml does not reject them.
                If rawData.Contains("&") Then
                    rawData = rawData.Replace("&", "&amp;")
                End If
                doc.LoadXml(rawData)
                acidElement = doc.FirstChild.Item("AcID")
                objAcname = doc.FirstChild.Item("ACname")
                objUserFname = doc.FirstChild.Item("UserFname")
                objUserLname = doc.FirstChild.Item("UserLname")
                objEmailLogTo = doc.FirstChild.Item("EmailLogTo")
                objReportPath = doc.FirstChild.Item("reppath")
                objReportRoot = doc.FirstChild.Item("reprootpath")
                objReportRootE = doc.FirstChild.Item("reprootpathE")
                systemURL = doc.FirstChild.Item("systemURL")
                objIsoldversion = doc.FirstChild.Item("IsOldVersion")
                objRoleId = doc.FirstChild.Item("RoleID")
                objUserID = doc.FirstChild.Item("UserID")

                ' The URL element must exist. A self-closing URL element leaves objUrl as Nothing,
                ' so an IsOldVersion of TRUE then needs a non-empty URL to avoid an exception.
                If Not doc.FirstChild.Item("URL").IsEmpty Then
                    objUrl = doc.FirstChild.Item("URL")
                End If

                ' AcID, RoleID, UserID, reppath, systemURL and IsOldVersion must all have text,
                ' and the three IDs must convert to Integer. A missing or non-numeric value throws
                ' back to VaildateUser, which fails the login. The optional elements below default
                ' to "".
                AcId = CInt(acidElement.FirstChild.Value.ToString())
                RoleID = CInt(objRoleId.FirstChild.Value.ToString())
                UserID = CInt(objUserID.FirstChild.Value.ToString())

                Helper.reppath = objReportPath.FirstChild.Value.ToString()
                If Not objReportRoot.FirstChild Is Nothing Then
                    Helper.reprootpath = objReportRoot.FirstChild.Value.ToString()
                Else
                    Helper.reprootpath = ""
                End If
                If Not objReportRootE.FirstChild Is Nothing Then
                    Helper.reprootpathE = objReportRootE.FirstChild.Value.ToString()
                Else
                    Helper.reprootpathE = ""
                End If
                Helper.systemURL = systemURL.FirstChild.Value.ToString()
                If objIsoldversion.FirstChild.Value.ToString.ToUpper = "TRUE" Then
                    IsOldVersion = True
                    strURL = objUrl.FirstChild.Value.ToString()
                Else
                    IsOldVersion = False
                End If
                If Not objAcname.FirstChild Is Nothing Then
                    Helper.ACname = objAcname.FirstChild.Value.ToString()
                Else
                    Helper.ACname = ""
                End If
                If Not objUserFname.FirstChild Is Nothing Then
                    Helper.UserFname = objUserFname.FirstChild.Value.ToString()
                Else
                    Helper.UserFname = ""
                End If
                If Not objUserLname.FirstChild Is Nothing Then
                    Helper.UserLname = objUserLname.FirstChild.Value.ToString()
                Else
                    Helper.UserLname = ""
                End If
                If Not objEmailLogTo.FirstChild Is Nothing Then
                    Helper.EmailLogTo = objEmailLogTo.FirstChild.Value.ToString()
                Else
                    Helper.EmailLogTo = ""
                End If

            End If

        Catch ex As Exception
            Throw ex
        Finally

        End Try
    End Sub
    ''' <summary>
    ''' Finds the version by position, not by name search. It takes the config file's second
    ''' top-level node, and that node's fourth child must be named Version; the text of that child's
    ''' first node is returned. A missing file or any other layout gives "". Comments or whitespace
    ''' nodes count as children and shift the positions.
    ''' </summary>
    Private Function GetCurrentVersionValue() As String
        Dim _strVersion As String = ""
        Dim keyFound As Boolean = False
        Dim path As String = Helper.AddInInstallFolder & "\Outlook.dll.config"
        Dim versionfound As Boolean = False
        Dim xmldoc As XmlDocument
        Try
            xmldoc = New XmlDocument()
            If File.Exists(path) Then
                xmldoc.Load(path)
                Dim parentNode As XmlNode = xmldoc.ChildNodes(1)
                If (parentNode.ChildNodes.Count > 3) Then
                    parentNode = xmldoc.ChildNodes(1).ChildNodes(3)
                    If parentNode.Name = "Version" Then
                        Dim con As XmlNode = parentNode.FirstChild
                        _strVersion = con.InnerText
                        versionfound = True
                    End If
                End If
            End If
        Catch ex As Exception
            Helper.WriteLog(vbCrLf + Now() + vbCrLf _
                           + ex.Message + vbCrLf + ex.Source + vbCrLf + ex.StackTrace, "")
            ' The error is logged and then rethrown: Load catches it and only logs it, and
            ' VaildateUser treats it as a failed login.
            Throw ex
        Finally
            xmldoc = Nothing
        End Try
        Return _strVersion
    End Function

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub chkRememberMe_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkRememberMe.CheckedChanged
    End Sub

    Private Sub Label2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label2.Click
        ' Opens the proxy settings form without blocking this one.
        Dim proxysettingfrm As New frmProxySetting192
        proxysettingfrm.Show()
    End Sub
    ''' <summary>
    ''' Encodes the text as UTF-8, protects it with ProtectedData under CurrentUser scope, and
    ''' returns Base64 so the result fits on one line. Only the same Windows user account can
    ''' reverse it.
    ''' </summary>
    Private Shared Function ProtectLine(ByVal Text As String) As String
        Dim data As Byte() = Encoding.UTF8.GetBytes(Text)
        Return Convert.ToBase64String(ProtectedData.Protect(data, Nothing, DataProtectionScope.CurrentUser))
    End Function
    ''' <summary>
    ''' Returns Nothing for Nothing, for text that is not Base64, or for data that fails to
    ''' unprotect, such as a file written by another user. Load relies on this to fall back to
    ''' SimpleCrypt.
    ''' </summary>
    Private Shared Function UnprotectLine(ByVal line As String) As String
        If line Is Nothing Then
            Return Nothing
        End If
        Try
            Dim data As Byte() = ProtectedData.Unprotect(Convert.FromBase64String(line), Nothing, DataProtectionScope.CurrentUser)
            Return Encoding.UTF8.GetString(data)
        Catch ex As FormatException
            Return Nothing
        Catch ex As CryptographicException
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Flips each character across code 128: codes below 128 gain 128 and codes at or above 128
    ''' lose 128, so running it twice gives back the original text. For example, "A" (65) becomes
    ''' Chr(193), and Chr(193) becomes "A" again.
    ''' </summary>
    Public Function SimpleCrypt(ByVal Text As String) As String
        Dim Count As Integer
        Dim newChar As String = ""

        ' Nothing or empty text skips the loop and is returned as it came in.
        For Count = 1 To Len(Text)
            If Asc(Mid(Text, Count, 1)) < 128 Then
                newChar = Asc(Mid(Text, Count, 1)) + 128
            ElseIf Asc(Mid(Text, Count, 1)) >= 128 Then
                newChar = Asc(Mid(Text, Count, 1)) - 128
            End If
            ' The Mid assignment replaces one character in place; newChar holds the number as
            ' text, and Chr turns it back into a character.
            Mid(Text, Count, 1) = Chr(newChar)
        Next Count
        SimpleCrypt = Text
    End Function
End Class
