<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmUpdate
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.pnUpdate = New System.Windows.Forms.Panel
        Me.chkDoNotShow = New System.Windows.Forms.CheckBox
        Me.lblUpdateDate = New System.Windows.Forms.Label
        Me.lblCancelUpdate = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.btnNext = New System.Windows.Forms.Button
        Me.lblOR = New System.Windows.Forms.Label
        Me.btnCancel = New System.Windows.Forms.Button
        Me.pnSecond = New System.Windows.Forms.Panel
        Me.btnClose = New System.Windows.Forms.Button
        Me.pnUpdate.SuspendLayout()
        Me.pnSecond.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnUpdate
        '
        Me.pnUpdate.Controls.Add(Me.chkDoNotShow)
        Me.pnUpdate.Controls.Add(Me.lblUpdateDate)
        Me.pnUpdate.Controls.Add(Me.lblCancelUpdate)
        Me.pnUpdate.Controls.Add(Me.Label1)
        Me.pnUpdate.Controls.Add(Me.btnNext)
        Me.pnUpdate.Controls.Add(Me.lblOR)
        Me.pnUpdate.Controls.Add(Me.btnCancel)
        Me.pnUpdate.Location = New System.Drawing.Point(10, 10)
        Me.pnUpdate.Name = "pnUpdate"
        Me.pnUpdate.Size = New System.Drawing.Size(486, 181)
        Me.pnUpdate.TabIndex = 17
        '
        'chkDoNotShow
        '
        Me.chkDoNotShow.AutoSize = True
        Me.chkDoNotShow.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkDoNotShow.Location = New System.Drawing.Point(19, 135)
        Me.chkDoNotShow.Name = "chkDoNotShow"
        Me.chkDoNotShow.Size = New System.Drawing.Size(268, 20)
        Me.chkDoNotShow.TabIndex = 16
        Me.chkDoNotShow.Text = "Do not show this message till  11/11/6000"
        Me.chkDoNotShow.UseVisualStyleBackColor = True
        '
        'lblUpdateDate
        '
        Me.lblUpdateDate.AutoSize = True
        Me.lblUpdateDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblUpdateDate.Location = New System.Drawing.Point(189, 89)
        Me.lblUpdateDate.Name = "lblUpdateDate"
        Me.lblUpdateDate.Size = New System.Drawing.Size(72, 16)
        Me.lblUpdateDate.TabIndex = 15
        Me.lblUpdateDate.Text = "11/11/5000"
        '
        'lblCancelUpdate
        '
        Me.lblCancelUpdate.AutoSize = True
        Me.lblCancelUpdate.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCancelUpdate.Location = New System.Drawing.Point(15, 89)
        Me.lblCancelUpdate.Name = "lblCancelUpdate"
        Me.lblCancelUpdate.Size = New System.Drawing.Size(177, 16)
        Me.lblCancelUpdate.TabIndex = 14
        Me.lblCancelUpdate.Text = "Click on Cancel to update on"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(15, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(460, 32)
        Me.Label1.TabIndex = 10
        Me.Label1.Text = "A newer version of the applicaion is available. Click on Proceed to download" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "and install" & _
            " now."
        '
        'btnNext
        '
        Me.btnNext.Location = New System.Drawing.Point(293, 129)
        Me.btnNext.Name = "btnNext"
        Me.btnNext.Size = New System.Drawing.Size(86, 31)
        Me.btnNext.TabIndex = 11
        Me.btnNext.Text = "Proceed"
        Me.btnNext.UseVisualStyleBackColor = True
        '
        'lblOR
        '
        Me.lblOR.AutoSize = True
        Me.lblOR.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOR.Location = New System.Drawing.Point(15, 60)
        Me.lblOR.Name = "lblOR"
        Me.lblOR.Size = New System.Drawing.Size(28, 16)
        Me.lblOR.TabIndex = 13
        Me.lblOR.Text = "OR"
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(385, 129)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(81, 31)
        Me.btnCancel.TabIndex = 12
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'pnSecond
        '
        Me.pnSecond.Controls.Add(Me.btnClose)
        Me.pnSecond.Location = New System.Drawing.Point(10, 9)
        Me.pnSecond.Name = "pnSecond"
        Me.pnSecond.Size = New System.Drawing.Size(486, 181)
        Me.pnSecond.TabIndex = 18
        Me.pnSecond.Visible = False
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(187, 76)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(75, 26)
        Me.btnClose.TabIndex = 0
        Me.btnClose.Text = "Close"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'frmUpdate
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(506, 200)
        Me.Controls.Add(Me.pnUpdate)
        Me.Controls.Add(Me.pnSecond)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmUpdate"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Update"
        Me.pnUpdate.ResumeLayout(False)
        Me.pnUpdate.PerformLayout()
        Me.pnSecond.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnUpdate As System.Windows.Forms.Panel
    Friend WithEvents chkDoNotShow As System.Windows.Forms.CheckBox
    Friend WithEvents lblUpdateDate As System.Windows.Forms.Label
    Friend WithEvents lblCancelUpdate As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btnNext As System.Windows.Forms.Button
    Friend WithEvents lblOR As System.Windows.Forms.Label
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents pnSecond As System.Windows.Forms.Panel
    Friend WithEvents btnClose As System.Windows.Forms.Button
End Class
