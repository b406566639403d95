Imports System.Windows.Forms
Imports Outlook.Tests.UploadFormTests

''' <summary>The upload form's Email Log makes a new mail in the host with the day's log attached.</summary>
Public Class EmailLogTests
    Implements IDisposable

    ''' <summary>
    ''' Helper's fields are shared by every test, so clearing SystemDPI here makes later tests read
    ''' the DPI from the screen again instead of keeping the one this test forced.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        CloseAll()
        Helper.SystemDPI = ""
    End Sub

    <Theory>
    <InlineData("96")>
    <InlineData("192")>
    Public Sub EmailLog_RefusesADayWithoutLog_DisplaysANewMailWithTodaysLog(dpi As String)
        NewSession(dpi)
        SelectMail(False, "email_log.txt")
        Dim form = OpenUploadForm("jsmith", "Demo2024")
        Ui(Sub() Ctl(Of Button)(form, "BtnEmailLog").PerformClick())
        Dim log = WaitFor(Of frmEmailLog)()
        ' A day a year back is expected to have no log file, so Button1 has to refuse it with a
        ' message box.
        Ui(Sub() Ctl(Of DateTimePicker)(log, "dtpLogDate").Value = Today.AddYears(-1))
        ' Post, not Ui, because the click opens a modal message box that would block a waiting
        ' call; Answer then reads its text.
        Post(Sub() Ctl(Of Button)(log, "Button1").PerformClick())
        Assert.Equal("No log file exists for this date!", Answer())
        Ui(Sub() Ctl(Of DateTimePicker)(log, "dtpLogDate").Value = Today)
        Post(Sub() Ctl(Of Button)(log, "Button1").PerformClick())
        ' The new mail is found by its window title, and its first control's text holds the
        ' recipient and attachment lines checked below.
        Dim mail = WaitFor(Function(f) f.Text = "Outlook Log file.", "mail window")
        Dim text = Ui(Function() mail.Controls(0).Text)
        Assert.Contains("To: support@example.com", text)
        ' The attachment is named after the chosen day in dd-MMM-yyyy form plus .txt.
        Assert.Contains("Attachments: " & Format(Today, "dd-MMM-yyyy") & ".txt", text)
        ' Producing the mail also closes the Email Log form.
        WaitClosed(Function(f) f Is log)
    End Sub
End Class
