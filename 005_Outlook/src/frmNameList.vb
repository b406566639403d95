''' <summary>
''' Shows a grid of names and hands one chosen row back to the caller through Callback, then closes.
''' Helper.IsNameListFormOpen stays True while the form is showing.
''' </summary>
Public Class frmNameList
    Public Callback As frmAddIn.GetDataFromNameListForm

    Private Sub frmNameList_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Helper.IsNameListFormOpen = True
    End Sub

    Private Sub frmNameList_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        Helper.IsNameListFormOpen = False
    End Sub

    Private Sub dgNameList_CellClick(sender As System.Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgNameList.CellClick

        ' Only clicks in the first column of a data row count; header clicks report RowIndex -1.
        If e.ColumnIndex = 0 And e.RowIndex <> -1 Then
            ' Cell 1 is sent unless it is blank after trimming, else cell 2; cell 4 goes as is;
            ' cell 5 falls back to cell 6 the same way.
            Callback.Invoke(IIf(dgNameList.Rows(e.RowIndex).Cells(1).Value.ToString.Trim <> "", dgNameList.Rows(e.RowIndex).Cells(1).Value.ToString, dgNameList.Rows(e.RowIndex).Cells(2).Value.ToString).ToString, dgNameList.Rows(e.RowIndex).Cells(4).Value.ToString, IIf(dgNameList.Rows(e.RowIndex).Cells(5).Value.ToString.Trim <> "", dgNameList.Rows(e.RowIndex).Cells(5).Value.ToString, dgNameList.Rows(e.RowIndex).Cells(6).Value.ToString()).ToString)
            Helper.IsNameListFormOpen = False
            Close()
        End If
    End Sub
End Class
