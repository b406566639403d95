''' <summary>
''' Lets the user email the log file for a chosen date. On load the date picker is set to today. The
''' button builds the log path under the public documents Log folder and opens an Outlook mail
''' addressed to the configured recipient, with company and user details in an HTML body. If the
''' file exists, it is attached and the draft is shown for the user to send, and the form closes;
''' otherwise a message is shown and the form stays open.
''' </summary>
Public Class frmEmailLog

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' Only the date part of the picker is used, formatted as two-digit day, abbreviated month
        ' and four-digit year, plus ".txt".
        Dim logfilename As String = Format(dtpLogDate.Value, "dd-MMM-yyyy") + ".txt"
        Dim FLPath As String = Helper.PublicDocumentFolder + "\Log\"
        FLPath = FLPath + logfilename
        Dim ola As Microsoft.Office.Interop.Outlook.Application
        Dim mItem As Microsoft.Office.Interop.Outlook.MailItem
        Dim insp As Microsoft.Office.Interop.Outlook.Inspector
        Dim body As String
        Try
            ola = New Microsoft.Office.Interop.Outlook.Application
            mItem = ola.CreateItem(Microsoft.Office.Interop.Outlook.OlItemType.olMailItem)
            insp = mItem.GetInspector
            body = "<b>Company Key:</b>  " + Helper.CompanyID + "<br><b>Company Name:</b>  " + Helper.ACname + "<br><b>User:</b>  " + Helper.UserFname + " " + Helper.UserLname + "<br><b>User ID:</b>  " + Helper.Username
            mItem.Subject = "Outlook Log file."
            mItem.HTMLBody = body
            mItem.Recipients.Add(Helper.EmailLogTo)
            If IO.File.Exists(FLPath) Then
                ' Attached by value at position 1 under the log file name; Display only shows the
                ' draft and leaves sending to the user.
                mItem.Attachments.Add(FLPath, Microsoft.Office.Interop.Outlook.OlAttachmentType.olByValue, 1, logfilename)
                mItem.Display()
                Me.Close()
            Else
                MessageBox.Show("No log file exists for this date!")
            End If
        Catch ex As Exception
            ' Failures are logged and reported, and the form stays open so the user can try again.
            WriteLog(vbCrLf & Now & vbCrLf & ex.Message & vbCrLf & ex.Source & vbCrLf & ex.StackTrace, "")
            MessageBox.Show("Error Occured: " & ex.Message.ToString)
        Finally
            ' The references to the Outlook objects are dropped on every path, whether it
            ' succeeds, finds no file or fails.
            ola = Nothing
            mItem = Nothing
            insp = Nothing
        End Try
    End Sub


    Private Sub frmEmailLog_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        dtpLogDate.Value = Date.Today
    End Sub
End Class
