Imports System.Xml
Public Class frmProxySetting
    ''' <summary>
    ''' Load, save and remove all work on this single settings file in the folder that
    ''' Helper.GetPath returns.
    ''' </summary>
    Dim path As String = Helper.GetPath() + "\ProxySetting.xml"

    Private Sub frmProxySetting_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ToolStripStatusLabel1.Text = ""

        ' With no settings file the text boxes keep their designer values.
        If System.IO.File.Exists(path) = True Then
            Dim loadDs As New DataSet
            Dim loadDt As New DataTable
            loadDs.ReadXml(path)
            ' DataSet.ReadXml infers the ProxySetting root that CreateXml writes, with its four
            ' child elements, as a table of that name with one row. Each child element becomes a
            ' column.
            loadDt = loadDs.Tables("ProxySetting")

            txt_server.Text = loadDt.Rows(0)("ProxyServer").ToString.Trim
            txt_port.Text = loadDt.Rows(0)("ProxyPort").ToString.Trim
            txt_username.Text = loadDt.Rows(0)("ProxyUserName").ToString.Trim
            ' The stored password is passed through Helper.UnprotectProxyPassword because
            ' CreateXml writes it only after Helper.ProtectProxyPassword.
            txt_password.Text = Helper.UnprotectProxyPassword(loadDt.Rows(0)("ProxyPassword").ToString.Trim)
        End If

    End Sub

    ''' <summary>
    ''' Fields are checked in order: server, port, username, password. The first blank one gets an
    ''' error marker and a red status, then the handler exits, so only one error shows at a time.
    ''' </summary>
    Private Sub btn_submit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_submit.Click
        ToolStripStatusLabel1.Text = ""
        ' This removes markers left by an earlier attempt before validation runs again.
        errProvider.Clear()

        If txt_server.Text.Trim = "" Then
            errProvider.SetError(txt_server, "Please enter the Proxy Server")
            ToolStripStatusLabel1.ForeColor = Color.Red
            ToolStripStatusLabel1.Text = "Please enter Proxy Server"
            Exit Sub
        End If
        If txt_port.Text.Trim = "" Then
            errProvider.SetError(txt_port, "Please enter the Proxy Port")
            ToolStripStatusLabel1.ForeColor = Color.Red
            ToolStripStatusLabel1.Text = "Please enter Proxy Port"
            Exit Sub
        End If
        If txt_username.Text.Trim = "" Then
            errProvider.SetError(txt_username, "Please enter the Proxy Username")
            ToolStripStatusLabel1.ForeColor = Color.Red
            ToolStripStatusLabel1.Text = "Please enter Proxy Username"
            Exit Sub
        End If
        If txt_password.Text.Trim = "" Then
            errProvider.SetError(txt_password, "Please enter the Proxy Password")
            ToolStripStatusLabel1.ForeColor = Color.Red
            ToolStripStatusLabel1.Text = "Please enter Proxy Password"
            Exit Sub
        End If

        If txt_server.Text.Trim <> "" And _
           txt_port.Text.Trim <> "" And _
           txt_username.Text.Trim <> "" And _
           txt_password.Text.Trim <> "" Then
            ' The status colour and message depend only on CreateXml's result. Any exception
            ' inside it becomes False, not an error dialog.
            If CreateXml() = True Then
                ToolStripStatusLabel1.ForeColor = Color.Black
                ToolStripStatusLabel1.Text = "Proxy Setting saved successfully, Cancle to exit"
            Else
                ToolStripStatusLabel1.ForeColor = Color.Red
                ToolStripStatusLabel1.Text = "Error while saving Proxy Settings, Cancle to exit"
            End If

        End If
    End Sub

    ''' <summary>
    ''' The document is built from whatever is in the text boxes. A full save looks like
    ''' &lt;ProxySetting&gt;&lt;ProxyServer&gt;…&lt;/ProxyServer&gt;&lt;ProxyPort&gt;…&lt;/ProxyPort&gt;&lt;ProxyUserName&gt;…&lt;/ProxyUserName&gt;&lt;ProxyPassword&gt;…&lt;/ProxyPassword&gt;&lt;/ProxySetting&gt;.
    ''' </summary>
    Public Function CreateXml() As Boolean
        Dim xd As New XmlDocument

        Try

            ' The old file is deleted before the new one is written. A failure after this point
            ' leaves no settings file, and Load then shows nothing.
            If System.IO.File.Exists(path) = True Then
                System.IO.File.Delete(path)
            End If

            Dim xroot As XmlNode = xd.AppendChild(xd.CreateElement("ProxySetting"))
            Dim xel As XmlElement
            Dim xdata As Xml.XmlNode

            xel = xd.CreateElement("ProxyServer")
            xel.InnerText = txt_server.Text
            xdata = xroot.AppendChild(xel)
            xel = xd.CreateElement("ProxyPort")
            xel.InnerText = txt_port.Text
            xdata = xroot.AppendChild(xel)
            xel = xd.CreateElement("ProxyUserName")
            xel.InnerText = txt_username.Text
            xdata = xroot.AppendChild(xel)
            xel = xd.CreateElement("ProxyPassword")
            ' Only the protected form of the password reaches disk.
            xel.InnerText = Helper.ProtectProxyPassword(txt_password.Text)
            xdata = xroot.AppendChild(xel)

            ' The file is UTF-8 with indented elements.
            Using writer As New XmlTextWriter(path, System.Text.Encoding.UTF8)
                writer.Formatting = Formatting.Indented
                xd.Save(writer)
                writer.Close()
            End Using

            Return True

        Catch ex As Exception
            Return False
        End Try
    End Function

    Private Sub btn_close_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_close.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' If the file exists it is deleted and all four fields are cleared. Otherwise only a message
    ''' is shown and the fields are left as they are.
    ''' </summary>
    Private Sub btn_remove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_remove.Click
        If System.IO.File.Exists(path) = True Then
            System.IO.File.Delete(path)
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
