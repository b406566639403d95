Imports Microsoft.Office.Core
Partial Public Class Connect
    ''' <summary>
    ''' Adds the upload and View Queue buttons to the explorer's "Standard" bar with the tags
    ''' RemoveMenubar looks for, and follows the explorer's selection and folder switches. Both
    ''' buttons start disabled, as count is 0 until the first selection change.
    ''' </summary>
    Private Sub AddMenuBar()
        menuBar = explorer.CommandBars("Standard")
        btnUpload = menuBar.Controls.Add(Type:=MsoControlType.msoControlButton, Temporary:=True)
        btnUpload.Caption = "Upload"
        btnUpload.Style = MsoButtonStyle.msoButtonCaption
        btnUpload.Tag = menuTag
        btnUpload.Enabled = False
        AddHandler btnUpload.Click, AddressOf btnUpload_Click
        btnViewQueue = menuBar.Controls.Add(Type:=MsoControlType.msoControlButton, Temporary:=True)
        btnViewQueue.Caption = "View Queue"
        btnViewQueue.Style = MsoButtonStyle.msoButtonCaption
        btnViewQueue.Tag = menuViewQueueTag
        btnViewQueue.Enabled = False
        AddHandler btnViewQueue.Click, AddressOf btnViewQueue_Click
        AddHandler explorer.SelectionChange, AddressOf explorer_SelectionChange
        AddHandler explorer.FolderSwitch, AddressOf explorer_folderSwitch
    End Sub
End Class
