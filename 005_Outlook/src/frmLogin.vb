' Shows a login window that checks a company id, username and password against a web service, then
' opens the queue viewer, the updater or the main add-in window. On load it restores saved
' credentials from local.txt in the public document folder. Each line of that file is
' DPAPI-protected for the current Windows user and Base64-encoded, and a line that does not decode
' falls back to a character-shift routine. VaildateUser calls the service, and
' GetValueFromStringToXML parses the XML reply into this form's AcId, RoleID, UserID, IsOldVersion
' and strURL fields and into shared Helper values. ShowUpdaterDialog reads IsOldVersion and
' Helper.ServiceURLDate, so its answer only has meaning after validation has run.
Imports System.Web
Imports System.Web.Services
Imports System.xml
Imports Outlook.OutComObjects.Shared
Imports System.Data.SqlClient
Imports System.IO
Imports System.Security.Cryptography
Public Class frmLogin
    ''' <summary>
    ''' Service proxy. VaildateUser builds a new one on each attempt, and SetWebservceUrl builds one
    ''' and then sets it back to Nothing.
    ''' </summary>
    Private web As Outlookservice.OutlookWebServices
    ''' <summary>
    ''' Set only after a successful login. The FormClosing handler reads it to decide whether to
    ''' clear Helper.ViewQueue.
    ''' </summary>
    Private submitClick As Boolean = False
    ''' <summary>
    ''' Filled from the service reply. A value above zero is the only thing that makes VaildateUser
    ''' report success.
    ''' </summary>
    Private AcId As Integer
    Private RoleID As Integer
    Private UserID As Integer
    ''' <summary>
    ''' Taken from the IsOldVersion element of the reply. When True, ShowUpdaterDialog leans toward
    ''' running the updater.
    ''' </summary>
    Private IsOldVersion As Boolean = False
    ''' <summary>
    ''' Read from the reply's URL element only when IsOldVersion is TRUE, and handed to frmUpdate.
    ''' </summary>
    Private strURL As String = String.Empty
    ''' <summary>
    ''' Local add-in version read from the config file and sent along with the validation request.
    ''' </summary>
    Private Version As String

    ''' <summary>
    ''' Checks company id, username and password in that order and stops at the first empty one with
    ''' an error-provider message. It then validates with the service. Any exception is shown with
    ''' its stack trace and logged, not rethrown.
    ''' </summary>
    Private Sub btnSubmit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSubmit.Click
        Try
            SetProxyObject()
            Dim folderPath As String
            Dim fullFilePath As String = ""

            folderPath = ""

            ' Because of Trim, a field holding only spaces counts as empty.
            If txtCompanyID.Text.Trim() = "" Then
                errProvider.SetError(txtCompanyID, "Please enter the company id")
                Exit Sub
            End If

            If txtUsername.Text.Trim() = "" Then
                errProvider.SetError(txtUsername, "Please enter the username")
                Exit Sub
            End If

            If txtPassword.Text.Trim() = "" Then

                errProvider.SetError(txtPassword, "Please enter the password")
                Exit Sub

            End If

            If VaildateUser() = True Then

                ' Shared Helper state is written only after the service has accepted the
                ' credentials. Helper gets the trimmed password, while the remember-me file stores
                ' the untrimmed text.
                CompanyID = txtCompanyID.Text.Trim()
                Helper.Username = txtUsername.Text.Trim()
                Password = txtPassword.Text.Trim()

                ' Company id GBR, in any letter case, switches the shared date format to
                ' day-first.
                If Helper.CompanyID.ToUpper() = "GBR" Then
                    DateFormat = "dd/MM/yyyy"
                End If
                Helper.RemoveLogFiles()

                submitClick = True


                folderPath = GetPath()
                fullFilePath = folderPath & "\" & Username & "Queue.xml"

                ' Deletes and recreates local.txt with four protected lines in a fixed order: the
                ' flag "True", then username, password and company id. frmLogin_Load reads them
                ' back in the same order.
                If chkRememberMe.Checked Then

                    Dim locPath As String = Helper.PublicDocumentFolder & "\local.txt"
                    If IO.File.Exists(locPath) Then
                        IO.File.Delete(locPath)
                    End If

                    Dim fwrite1 As StreamWriter
                    fwrite1 = File.CreateText(locPath)
                    fwrite1.WriteLine(ProtectLine("True"))
                    fwrite1.WriteLine(ProtectLine(txtUsername.Text.Trim()))
                    fwrite1.WriteLine(ProtectLine(txtPassword.Text))
                    fwrite1.WriteLine(ProtectLine(txtCompanyID.Text.Trim()))
                    fwrite1.Close()
                    ' Close does not stop this handler, so the branch below still opens the next
                    ' window. FormClosing sees submitClick as True and leaves ViewQueue alone.
                    Me.Close()
                Else
                    ' Without remember-me, the saved file is removed so the next load starts with
                    ' empty fields.
                    Dim fullPath As String = Helper.PublicDocumentFolder & "\local.txt"
                    If IO.File.Exists(fullPath) Then
                        '' remove file from path
                        IO.File.Delete(fullPath)
                    End If
                    Me.Close()
                End If
                Me.Close()

                ' The queue window opens only if this user's queue file exists. Otherwise the flag
                ' is cleared so the next login takes the normal path.
                If Helper.ViewQueue = True Then
                    If IO.File.Exists(fullFilePath) Then
                        Dim frmQueue As New frmQueue
                        frmQueue.Show()
                    Else
                        MessageBox.Show("The queue file does not exists.", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
                        Helper.ViewQueue = False
                    End If

                Else
                    ' Old copies in the public document folder are deleted first because File.Copy
                    ' without overwrite throws when the target already exists.
                    Dim bupdate As Boolean = ShowUpdaterDialog()
                    If bupdate Then

                        Dim sFolderPath As String = Helper.PublicDocumentFolder
                        If IO.File.Exists(Path.Combine(sFolderPath, "Update.exe")) Then
                            IO.File.Delete(Path.Combine(sFolderPath, "Update.exe"))
                        End If
                        If IO.File.Exists(Path.Combine(sFolderPath, "ICSharpCode.SharpZipLib.dll")) Then
                            IO.File.Delete(Path.Combine(sFolderPath, "ICSharpCode.SharpZipLib.dll"))
                        End If

                        File.Copy(Path.Combine(My.Application.Info.DirectoryPath, "Update.exe"), Path.Combine(sFolderPath, "Update.exe"))
                        File.Copy(Path.Combine(My.Application.Info.DirectoryPath, "ICSharpCode.SharpZipLib.dll"), Path.Combine(sFolderPath, "ICSharpCode.SharpZipLib.dll"))

                        ' The updater receives the URL from the reply and the update date fetched
                        ' during validation.
                        Dim frmUpdate As New frmUpdate(strURL, ServiceURLDate.ToString())
                        frmUpdate.Show()
                        Me.Close()
                    Else
                        ' Otherwise the main add-in window opens, with the config version suffixed
                        ' by "/32 bit".
                        Dim frmAddin As New frmAddIn
                        frmAddin.Version = GetCurrentVersionValue() + "/32 bit"
                        frmAddin.Show()
                    End If

                End If

            Else
                ' A rejected login, or one whose validation threw, clears all three fields and
                ' puts focus back on the company id.
                MessageBox.Show("Invalid Login Credentials!", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                txtCompanyID.Text = ""
                txtUsername.Text = ""
                txtPassword.Text = ""
                txtCompanyID.Focus()

            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message & vbCrLf & ex.StackTrace, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Helper.WriteLog(vbCrLf & Now & vbCrLf & ex.Message & vbCrLf & ex.Source & vbCrLf & ex.StackTrace, "")
        Finally

        End Try
    End Sub
    ''' <summary>
    ''' Creates an empty tempfile.txt in the tool's subfolder only if it is absent, so existing
    ''' content is kept.
    ''' </summary>
    Private Sub CreateTemporaryFile()
        Dim tempfilePath As String = Helper.PublicDocumentFolder + "\DraroLor Upload Tool\tempfile.txt"
        If Not IO.File.Exists(tempfilePath) Then
            IO.File.Create(tempfilePath)
        End If
    End Sub

    ''' <summary>
    ''' Decides whether to run the updater. With no settings file the result is simply IsOldVersion.
    ''' With check 0 and an old version it returns True. With check 1 and an old version it returns
    ''' True only once today has reached ServiceURLDate. Any other combination returns False, and an
    ''' exception returns True after showing the error.
    ''' </summary>
    Private Function ShowUpdaterDialog() As Boolean
        Dim settingsFilePath As String = Helper.PublicDocumentFolder + "\DraroLor Upload Tool\OutlookAddinUpdater.xml"

        ' Defaults to 0, so a settings table with no rows behaves like check 0.
        Dim flag As Short

        Dim xmlDataSet As New DataSet
        Dim dataTable As New DataTable()
        Dim ver As String = ""


        Try
            If IO.File.Exists(settingsFilePath) Then
                xmlDataSet.ReadXml(settingsFilePath)
                dataTable = xmlDataSet.Tables(0)

                ' Each row overwrites ver and flag, so only the last row's values decide the
                ' result.
                For Each Row As DataRow In dataTable.Rows
                    ver = Row.Item("ver")
                    ' The cell is converted implicitly to Short. A non-numeric value throws, lands
                    ' in the catch and returns True.
                    flag = Row.Item("check")

                Next
                If flag = 0 AndAlso IsOldVersion Then

                    Return True
                ElseIf flag = 1 AndAlso IsOldVersion Then

                    ' CDate parses the stored date string using the current culture. If the
                    ' service date is later than today, this returns False.
                    If DateTime.Now.Date >= CDate(ServiceURLDate) Then
                        Return True
                    Else
                        Return False
                    End If

                Else
                    Return False
                End If
            Else

                If IsOldVersion Then
                    Return True
                Else
                    Return False
                End If

            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message & vbCrLf & ex.StackTrace, "Outlook Addin", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Helper.WriteLog(vbCrLf & Now & vbCrLf & ex.Message & vbCrLf & ex.Source & vbCrLf & ex.StackTrace, "")
            Return True
        End Try

    End Function

    ''' <summary>
    ''' Points a new proxy at the configured URL and fetches the update date. It then reads the
    ''' local version, calls ValidateUserToGetACID and parses the reply. It returns True only when
    ''' AcId is above zero, and only then copies the three ids into Helper. Exceptions are shown and
    ''' logged, and the result stays False.
    ''' </summary>
    Private Function VaildateUser() As Boolean

        Dim retval As Boolean = False
        Try

            Helper.WriteLog("Connecting to the web serivce for user validation..." & Now(), "")

            web = New Outlookservice.OutlookWebServices
            web.Url = GetConfigValueFromKey("WebServiceURL")
            web.Proxy = Helper.proxyObject

            Helper.WriteLog("Validating User..." & Now(), "")
            ' Takes the first row only. An empty update table throws here, which ends in the catch
            ' and fails the login.
            Helper.ServiceURLDate = web.GetUpdateDetails().Rows(0).Item("UpdateDate").ToString()

            Version = GetCurrentVersionValue()
            Dim acdetails As String = web.ValidateUserToGetACID(txtCompanyID.Text.Trim(), txtUsername.Text.Trim(), txtPassword.Text.Trim(), Version)

            ' A malformed reply is rethrown by the parser and caught below, so it counts as a
            ' failed login.
            GetValueFromStringToXML(acdetails)

            Helper.WriteLog(vbCrLf & "--------------------------------------------VERSION: " & Version & "-------------------------------------------" & vbCrLf, "")

            Helper.WriteLog(vbCrLf & "--------------------------UserID = " & UserID & ", ACID = " & AcId & ", RoleID = " & RoleID & "------------------------" & vbCrLf, "")
            If AcId > 0 Then
                retval = True
                Helper.AcId = AcId
                Helper.RoleID = RoleID
                Helper.UserID = UserID

            End If

            If retval = True Then
                Helper.WriteLog("Valid User...Login successful." & Now(), "")
                Helper.WriteLog("Web service URL - " & web.Url, "")
            Else
                Helper.WriteLog("Invalid user...Login failure." & Now(), "")
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message & vbCrLf & ex.StackTrace, "Validate User", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Helper.WriteLog(vbCrLf & Now & vbCrLf & ex.Message & vbCrLf & ex.Source & vbCrLf & ex.StackTrace, "")
        End Try
        Return retval
    End Function

    ''' <summary>
    ''' Clears a pending queue request so it does not carry into the next session.
    ''' </summary>
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        If Helper.ViewQueue Then
            Helper.ViewQueue = False
        End If
        Me.Close()
    End Sub
    ''' <summary>
    ''' Covers closes other than a successful submit, such as the title-bar button. Those clear
    ''' ViewQueue the same way Cancel does.
    ''' </summary>
    Private Sub frmLogin_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        If Not submitClick Then
            If Helper.ViewQueue = True Then
                Helper.ViewQueue = False
            End If

        End If

    End Sub

    Private Sub txtCompanyID_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtCompanyID.KeyDown
        ' Enter moves focus to the next field. On an empty field it shows an error instead.
        If e.KeyCode = Keys.Return Then
            If Not txtCompanyID.Text.Trim() = "" Then
                txtUsername.Focus()
            Else
                errProvider.SetError(txtCompanyID, "Please Enter Company ID.")
            End If
        End If
    End Sub

    Private Sub txtUsername_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtUsername.KeyDown
        If e.KeyCode = Keys.Return Then
            If Not txtUsername.Text.Trim() = "" Then
                txtPassword.Focus()
            Else
                errProvider.SetError(txtUsername, "Please Enter Username.")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Enter only moves focus to the submit button and does not click it.
    ''' </summary>
    Private Sub txtPassword_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtPassword.KeyDown
        If e.KeyCode = Keys.Return Then
            If Not txtPassword.Text.Trim() = "" Then
                btnSubmit.Focus()

            Else
                errProvider.SetError(txtPassword, "Please Enter Password.")
            End If
        End If
    End Sub

    ''' <summary>
    ''' If local.txt exists and its first line unprotects to "True", fills the fields and ticks the
    ''' box, reading in the order btnSubmit_Click wrote them. Errors are only logged, so the form
    ''' still opens.
    ''' </summary>
    Private Sub frmLogin_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Try

            Dim path As String
            Dim line As String
            path = PublicDocumentFolder & "\local.txt"
            line = ""
            If IO.File.Exists(path) Then
                Dim fread1 As StreamReader
                fread1 = File.OpenText(path)
                Try

                    line = fread1.ReadLine

                    If UnprotectLine(line) = "True" Then
                        chkRememberMe.Checked = True
                        txtUsername.Text = UnprotectLine(fread1.ReadLine)
                        txtPassword.Text = UnprotectLine(fread1.ReadLine)
                        txtCompanyID.Text = UnprotectLine(fread1.ReadLine)

                    End If
                Finally
                    ' The reader is closed even when a line fails to read.
                    fread1.Close()
                End Try
            End If

            SetWebservceUrl()

            lblVersion.Text = "Version: " & GetCurrentVersionValue()

        Catch ex As Exception

            Helper.WriteLog(vbCrLf & Now & vbCrLf & ex.Message & vbCrLf & ex.Source & vbCrLf & ex.StackTrace, "")
        End Try
    End Sub


    ''' <summary>
    ''' Builds a proxy, sets its URL and proxy, then discards it. Its only lasting effect is that a
    ''' failure while doing so gets logged.
    ''' </summary>
    Private Sub SetWebservceUrl()
        Try

            web = New Outlookservice.OutlookWebServices
            web.Url = GetConfigValueFromKey("WebServiceURL")
            web.Proxy = Helper.proxyObject
            web = Nothing

        Catch ex As Exception
            Helper.WriteLog(vbCrLf & Now & vbCrLf & ex.Message & vbCrLf & ex.Source & vbCrLf & ex.StackTrace, "")
        Finally

        End Try
    End Sub

    ''' <summary>
    ''' Expects a root element with children AcID, RoleID, UserID, URL, IsOldVersion, reppath,
    ''' reprootpath, reprootpathE, systemURL, ACname, UserFname, UserLname and EmailLogTo. An empty
    ''' string changes nothing.
    ''' </summary>
    Private Sub GetValueFromStringToXML(ByVal rawData As String)
        'rawData = <Root><AcID>1234</AcID></Root>
        Dim doc As New XmlDocument
        'Doc to load XML to parse
        Dim acidElement, acname, emaillogto, reppath, reproot, reprootpathE, systemURL, isOldVersionElement, roleIdElement, userIdElement, url, userFname, userLname As XmlElement
        ' et some XMLelements
        Try

            If rawData <> "" Then
                ' Every ampersand is escaped so that raw ampersands in values can load. An
                ' already-escaped entity such as &lt; becomes &amp;lt; and is read back literally.
                If rawData.Contains("&") Then
                    rawData = rawData.Replace("&", "&amp;")
                End If
                ' Without a resolver, external DTDs and entities in the reply are not fetched.
                doc.XmlResolver = Nothing
                doc.LoadXml(rawData)
                ' Load Doc with raw XML
                acidElement = doc.FirstChild.Item("AcID")
                ' Get to the part between <ItemName> </ItemName>
                isOldVersionElement = doc.FirstChild.Item("IsOldVersion")
                roleIdElement = doc.FirstChild.Item("RoleID")
                userIdElement = doc.FirstChild.Item("UserID")
                ' The URL element must be present, because Item returns Nothing for a missing
                ' element. IsEmpty is True only for the self-closing form <URL/>.
                If Not doc.FirstChild.Item("URL").IsEmpty Then
                    url = doc.FirstChild.Item("URL")
                End If
                ' Text is converted implicitly to Integer, so "1234" becomes 1234. A non-numeric
                ' or empty element throws, which is rethrown below.
                AcId = acidElement.FirstChild.Value.ToString()
                'Get the inside of <ItemName> </ItemName>
                RoleID = roleIdElement.FirstChild.Value.ToString()
                UserID = userIdElement.FirstChild.Value.ToString()
                acname = doc.FirstChild.Item("ACname")
                ' Same idea as above
                userFname = doc.FirstChild.Item("UserFname")
                ' Same idea as above
                userLname = doc.FirstChild.Item("UserLname")
                ' Same idea as above
                emaillogto = doc.FirstChild.Item("EmailLogTo")
                ' Same idea as above
                reppath = doc.FirstChild.Item("reppath")
                reproot = doc.FirstChild.Item("reprootpath")
                reprootpathE = doc.FirstChild.Item("reprootpathE")
                systemURL = doc.FirstChild.Item("systemURL")
                ' reppath and systemURL must contain text. The optional elements that follow fall
                ' back to "" when empty.
                Helper.reppath = reppath.FirstChild.Value.ToString()
                If Not reproot.FirstChild Is Nothing Then
                    Helper.reprootpath = reproot.FirstChild.Value.ToString()
                Else
                    Helper.reprootpath = ""
                End If

                If Not reprootpathE.FirstChild Is Nothing Then
                    Helper.reprootpathE = reprootpathE.FirstChild.Value.ToString()
                Else
                    Helper.reprootpathE = ""
                End If

                Helper.systemURL = systemURL.FirstChild.Value.ToString()
                ' The comparison ignores letter case. Only a TRUE value reads the URL text into
                ' strURL.
                If isOldVersionElement.FirstChild.Value.ToString().ToUpper() = "TRUE" Then

                    IsOldVersion = True
                    strURL = url.FirstChild.Value.ToString()
                Else
                    IsOldVersion = False
                End If

                If Not acname.FirstChild Is Nothing Then
                    Helper.ACname = acname.FirstChild.Value.ToString()
                Else
                    Helper.ACname = ""
                End If

                If Not userFname.FirstChild Is Nothing Then
                    Helper.UserFname = userFname.FirstChild.Value.ToString()
                Else
                    Helper.UserFname = ""
                End If

                If Not userLname.FirstChild Is Nothing Then
                    Helper.UserLname = userLname.FirstChild.Value.ToString()
                Else
                    Helper.UserLname = ""
                End If
                If Not emaillogto.FirstChild Is Nothing Then
                    Helper.EmailLogTo = emaillogto.FirstChild.Value.ToString()
                Else
                    Helper.EmailLogTo = ""
                End If
            End If
        Catch ex As Exception
            ' The exception is passed up to VaildateUser's handler, which turns it into a failed
            ' login.
            Throw (ex)
        End Try
    End Sub

    ''' <summary>
    ''' Reads Outlook.dll.config in the add-in install folder and returns the inner text of the
    ''' first child of a Version node. A missing file or a node at an unexpected position gives "".
    ''' Exceptions are logged and rethrown.
    ''' </summary>
    Private Function GetCurrentVersionValue() As String
        Dim _strVersion As String = ""
        Dim bapplocal As Boolean = False
        Dim SourcePath As String = AddInInstallFolder & "\Outlook.dll.config"
        Dim versionfound As Boolean = False
        Dim xDoc As XmlDocument
        Try
            xDoc = New XmlDocument

            If IO.File.Exists(SourcePath) Then
                xDoc.Load(SourcePath)
                ' Lookup is by position, not name. Index 0 is skipped, which in a file starting
                ' with an XML declaration is that declaration.
                Dim xNode As XmlNode = xDoc.ChildNodes(1)

                ' Checking for more than three children makes sure index 3 exists. The node there
                ' must also be named Version.
                If xNode.ChildNodes.Count > 3 Then
                    xNode = xDoc.ChildNodes(1).ChildNodes(3)

                    If xNode.Name = "Version" Then
                        Dim xNode1 As XmlNode = xNode.FirstChild

                        _strVersion = xNode1.InnerText
                        versionfound = True
                    End If
                End If
            End If
            Return _strVersion
        Catch ex As Exception
            Helper.WriteLog(vbCrLf & Now & vbCrLf & ex.Message & vbCrLf & ex.Source & vbCrLf & ex.StackTrace, "")
            Throw ex
        Finally
            xDoc = Nothing
        End Try

    End Function


    Private Sub chkRememberMe_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkRememberMe.CheckedChanged

    End Sub

    ''' <summary>
    ''' Encodes to UTF-8 and protects with DPAPI in CurrentUser scope, so only the same Windows user
    ''' can read it back. Base64 keeps the result on one text line.
    ''' </summary>
    Private Shared Function ProtectLine(ByVal text As String) As String
        Dim data As Byte() = System.Text.Encoding.UTF8.GetBytes(text)
        Return Convert.ToBase64String(ProtectedData.Protect(data, Nothing, DataProtectionScope.CurrentUser))
    End Function

    ''' <summary>
    ''' Returns Nothing at end of file. A line that is not Base64, or that DPAPI cannot unprotect,
    ''' goes through SimpleCrypt instead, so files in the shifted format still load.
    ''' </summary>
    Private Function UnprotectLine(ByVal line As String) As String
        If line Is Nothing Then
            Return Nothing
        End If
        Try
            Dim data As Byte() = ProtectedData.Unprotect(Convert.FromBase64String(line), Nothing, DataProtectionScope.CurrentUser)
            Return System.Text.Encoding.UTF8.GetString(data)
        Catch ex As FormatException
            Return SimpleCrypt(line)
        Catch ex As CryptographicException
            Return SimpleCrypt(line)
        End Try
    End Function

    ''' <summary>
    ''' Characters below 128 are moved up by 128 and those at or above 128 down by 128, so running it
    ''' twice returns the input. Example: "A" (65) becomes Chr(193), and Chr(193) becomes "A" again.
    ''' </summary>
    Public Function SimpleCrypt(ByVal Text As String) As String
        ' Reversable Simple encyption
        Dim lLen As Integer
        Dim s As String
        s = ""
        ' Mid is 1-based, so the loop runs from 1 to the length, and an empty string returns
        ' unchanged.
        For lLen = 1 To Len(Text)
            If Asc(Mid(Text, lLen, 1)) < 128 Then
                s = Asc(Mid(Text, lLen, 1)) + 128
                ' Do this so that Chr(0) does not stop the string!
            ElseIf Asc(Mid(Text, lLen, 1)) >= 128 Then
                s = Asc(Mid(Text, lLen, 1)) - 128
            End If
            ' s holds the shifted code as text, and CInt turns it back into a number. The Mid
            ' statement then overwrites that one character in the local ByVal copy.
            Mid(Text, lLen, 1) = Chr(CInt(s))
        Next
        Return Text
    End Function

    ''' <summary>
    ''' Opens the proxy settings window non-modally, so the login form stays usable while it is
    ''' open.
    ''' </summary>
    Private Sub Label2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label2.Click
        Dim proxysettingfrm As New frmProxySetting
        proxysettingfrm.Show()


    End Sub

End Class
