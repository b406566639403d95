<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmNameList192
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.dgNameList = New System.Windows.Forms.DataGridView()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Column1 = New System.Windows.Forms.DataGridViewButtonColumn()
        Me.FileNo = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ClaimNo = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.PolicyNo = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.InsuredName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ClaimantName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ClientName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        CType(Me.dgNameList, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'dgNameList
        '
        Me.dgNameList.AllowUserToAddRows = False
        Me.dgNameList.AllowUserToDeleteRows = False
        Me.dgNameList.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgNameList.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Column1, Me.FileNo, Me.ClaimNo, Me.PolicyNo, Me.InsuredName, Me.ClaimantName, Me.ClientName})
        Me.dgNameList.Location = New System.Drawing.Point(3, 38)
        Me.dgNameList.Name = "dgNameList"
        Me.dgNameList.ReadOnly = True
        Me.dgNameList.Size = New System.Drawing.Size(944, 288)
        Me.dgNameList.TabIndex = 2
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Verdana", 6.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(15, 15)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(183, 10)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "Click on Select to Confirm Insured/Claimant"
        '
        'Column1
        '
        Me.Column1.HeaderText = "Select"
        Me.Column1.Name = "Column1"
        Me.Column1.ReadOnly = True
        Me.Column1.Text = "Select"
        Me.Column1.UseColumnTextForButtonValue = True
        '
        'FileNo
        '
        Me.FileNo.HeaderText = "File#"
        Me.FileNo.Name = "FileNo"
        Me.FileNo.ReadOnly = True
        Me.FileNo.Width = 150
        '
        'ClaimNo
        '
        Me.ClaimNo.HeaderText = "Claim#"
        Me.ClaimNo.Name = "ClaimNo"
        Me.ClaimNo.ReadOnly = True
        Me.ClaimNo.Width = 150
        '
        'PolicyNo
        '
        Me.PolicyNo.HeaderText = "Policy#"
        Me.PolicyNo.Name = "PolicyNo"
        Me.PolicyNo.ReadOnly = True
        Me.PolicyNo.Width = 150
        '
        'InsuredName
        '
        Me.InsuredName.HeaderText = "Insured Name"
        Me.InsuredName.Name = "InsuredName"
        Me.InsuredName.ReadOnly = True
        Me.InsuredName.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.InsuredName.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.InsuredName.Width = 200
        '
        'ClaimantName
        '
        Me.ClaimantName.HeaderText = "ClaimantName"
        Me.ClaimantName.Name = "ClaimantName"
        Me.ClaimantName.ReadOnly = True
        Me.ClaimantName.Width = 200
        '
        'ClientName
        '
        Me.ClientName.HeaderText = "Client Name"
        Me.ClientName.Name = "ClientName"
        Me.ClientName.ReadOnly = True
        Me.ClientName.Width = 200
        '
        'frmNameList192
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(948, 329)
        Me.Controls.Add(Me.dgNameList)
        Me.Controls.Add(Me.Label1)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(964, 368)
        Me.Name = "frmNameList192"
        Me.Text = "Name List"
        CType(Me.dgNameList, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents dgNameList As System.Windows.Forms.DataGridView
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Column1 As System.Windows.Forms.DataGridViewButtonColumn
    Friend WithEvents FileNo As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ClaimNo As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents PolicyNo As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents InsuredName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ClaimantName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ClientName As System.Windows.Forms.DataGridViewTextBoxColumn
End Class
