Imports System.IO
Imports System.Xml

Public Class frmProxySetting192
    ''' <summary>
    ''' Settings file path shared by the Load handler, CreateXml and the remove handler. It is built
    ''' once per form instance from Helper.GetPath.
    ''' </summary>
    Dim path As String = Helper.GetPath + "\ProxySetting.xml"

    ''' <summary>
    ''' When the file exists, fills the four text boxes from the ProxySetting table. DataSet.ReadXml
    ''' infers that table from the root element, because the root's simple child elements become its
    ''' columns. With no file, the boxes keep their designer values.
    ''' </summary>
    Private Sub frmProxySetting192_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ToolStripStatusLabel1.Text = ""
        Dim xDs As DataSet
        Dim xDt As DataTable
        If System.IO.File.Exists(path) Then
            xDs = New DataSet()
            xDt = New DataTable()
            xDs.ReadXml(path)
            xDt = xDs.Tables("ProxySetting")
            ' Only row 0 is read. CreateXml writes a single ProxySetting element, which yields one
            ' row.
            txt_server.Text = xDt.Rows(0)("ProxyServer").ToString().Trim()
            txt_port.Text = xDt.Rows(0)("ProxyPort").ToString().Trim()
            txt_username.Text = xDt.Rows(0)("ProxyUserName").ToString().Trim()
            ' The stored password passes back through Helper.UnprotectProxyPassword, the
            ' counterpart of the ProtectProxyPassword call in CreateXml.
            txt_password.Text = Helper.UnprotectProxyPassword(xDt.Rows(0)("ProxyPassword").ToString().Trim())
        End If

    End Sub

    ''' <summary>
    ''' Checks server, port, username and password in that order and stops at the first blank one.
    ''' Whitespace-only counts as blank because of Trim. When all four pass, the Boolean from
    ''' CreateXml chooses a black success message or a red failure message.
    ''' </summary>
    Private Sub btn_submit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_submit.Click
        ToolStripStatusLabel1.Text = ""
        ' Clearing first removes markers left by an earlier click, so only the current blank field
        ' is flagged.
        errProvider.Clear()
        If (txt_server.Text.Trim() = "") Then
            errProvider.SetError(txt_server, "Please enter the Proxy Server")
            ToolStripStatusLabel1.ForeColor = Color.Red
            ToolStripStatusLabel1.Text = "Please enter Proxy Server"
            Exit Sub
        End If
        If (txt_port.Text.Trim() = "") Then
            errProvider.SetError(txt_port, "Please enter the Proxy Port")
            ToolStripStatusLabel1.ForeColor = Color.Red
            ToolStripStatusLabel1.Text = "Please enter Proxy Port"
            Exit Sub
        End If
        If (txt_username.Text.Trim() = "") Then
            errProvider.SetError(txt_username, "Please enter the Proxy Username")
            ToolStripStatusLabel1.ForeColor = Color.Red
            ToolStripStatusLabel1.Text = "Please enter Proxy Username"
            Exit Sub
        End If
        If (txt_password.Text.Trim() = "") Then
            errProvider.SetError(txt_password, "Please enter the Proxy Password")
            ToolStripStatusLabel1.ForeColor = Color.Red
            ToolStripStatusLabel1.Text = "Please enter Proxy Password"
            Exit Sub
        End If
        If (txt_server.Text.Trim() <> "" And txt_port.Text.Trim() <> "" And txt_username.Text.Trim() <> "" And txt_password.Text.Trim() <> "") Then
            If CreateXml() Then
                ToolStripStatusLabel1.ForeColor = Color.Black
                ToolStripStatusLabel1.Text = "Proxy Setting saved successfully, Cancle to exit"
            Else
                ToolStripStatusLabel1.ForeColor = Color.Red
                ToolStripStatusLabel1.Text = "Error while saving Proxy Settings, Cancle to exit"
            End If

        End If
    End Sub
    ''' <summary>
    ''' Rebuilds the settings file from scratch. It deletes any existing file, builds a ProxySetting
    ''' root with four child elements holding the untrimmed text box values, and writes it as
    ''' indented UTF-8. Any exception returns False instead of propagating, so the caller reports
    ''' failure in the status bar.
    ''' </summary>
    Function CreateXml() As Boolean
        Dim xmlDoc As XmlDocument
        xmlDoc = New XmlDocument

        Try
            If System.IO.File.Exists(path) Then
                File.Delete(path)
            End If

            Dim nodeProxyServer, nodeProxyPort, nodeProxyUserName, nodeProxyPassword As XmlElement
            Dim root As XmlNode

            root = xmlDoc.AppendChild(xmlDoc.CreateElement("ProxySetting"))

            'Proxy settings details
            nodeProxyServer = xmlDoc.CreateElement("ProxyServer")
            nodeProxyServer.InnerText = txt_server.Text
            root.AppendChild(nodeProxyServer)

            nodeProxyPort = xmlDoc.CreateElement("ProxyPort")
            nodeProxyPort.InnerText = txt_port.Text
            root.AppendChild(nodeProxyPort)

            nodeProxyUserName = xmlDoc.CreateElement("ProxyUserName")
            nodeProxyUserName.InnerText = txt_username.Text
            root.AppendChild(nodeProxyUserName)

            nodeProxyPassword = xmlDoc.CreateElement("ProxyPassword")
            ' The password is the only value transformed before saving; the Load handler reverses
            ' it with UnprotectProxyPassword.
            nodeProxyPassword.InnerText = Helper.ProtectProxyPassword(txt_password.Text)
            root.AppendChild(nodeProxyPassword)


            ' The Using block disposes the writer even if Save throws, and the Catch then turns
            ' that exception into False.
            Using tw As New XmlTextWriter(path, System.Text.Encoding.UTF8)
                tw.Formatting = Formatting.Indented
                xmlDoc.Save(tw)
                tw.Close()
            End Using
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function


    ''' <summary>
    ''' Closing the form drops any unsaved edits, since only the submit button writes the file.
    ''' </summary>
    Private Sub btn_close_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_close.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Deletes the settings file and empties the four boxes. When no file exists, only the status
    ''' text changes and the boxes keep whatever is typed.
    ''' </summary>
    Private Sub btn_remove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_remove.Click
        If System.IO.File.Exists(path) Then
            File.Delete(path)
            ToolStripStatusLabel1.ForeColor = Color.Black
            ToolStripStatusLabel1.Text = "Proxy Setting deleted succesfully, Cancle to exit"
            txt_server.Text = ""
            txt_port.Text = ""
            txt_username.Text = ""
            txt_password.Text = ""
        Else
            ToolStripStatusLabel1.ForeColor = Color.Black
            ToolStripStatusLabel1.Text = "No proxy setting found"
        End If
    End Sub
End Class
