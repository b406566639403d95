''' <summary>
''' Same row-picking list as frmNameList, but it reports to frmAddIn192's callback, and the first
''' value is cell 1 with no fallback to cell 2.
''' </summary>
Public Class frmNameList192

    Public Callback As frmAddIn192.GetDataFromNameListForm
   

    Private Sub frmNameList192_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Helper.IsNameListFormOpen = True
    End Sub

    Private Sub frmNameList192_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        Helper.IsNameListFormOpen = False
    End Sub

    Private Sub dgNameList_CellClick(sender As System.Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgNameList.CellClick

        ' Header clicks report RowIndex -1 and are ignored, as are clicks outside column 0.
        If e.ColumnIndex = 0 And e.RowIndex <> -1 Then
            Callback.Invoke(dgNameList.Rows(e.RowIndex).Cells(1).Value.ToString(), dgNameList.Rows(e.RowIndex).Cells(4).Value.ToString(), IIf(dgNameList.Rows(e.RowIndex).Cells(5).Value.ToString.Trim <> "", dgNameList.Rows(e.RowIndex).Cells(5).Value.ToString(), dgNameList.Rows(e.RowIndex).Cells(6).Value.ToString()).ToString)
            ' The flag is cleared before Close, and FormClosing clears it again.
            Helper.IsNameListFormOpen = False
            Close()
        End If
    End Sub
End Class
