Partial Class frmAddIn
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAddIn))
        Me.lblMessage = New System.Windows.Forms.Label()
        Me.rdbFile = New System.Windows.Forms.RadioButton()
        Me.rdbClaim = New System.Windows.Forms.RadioButton()
        Me.btnRefreshList = New System.Windows.Forms.Button()
        Me.BtnGetEnsuredName = New System.Windows.Forms.Button()
        Me.StatusStrip = New System.Windows.Forms.StatusStrip()
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.pnlOriginalOutlook = New System.Windows.Forms.Panel()
        Me.BtnEmailLog = New System.Windows.Forms.Button()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.txtEmailBody = New System.Windows.Forms.TextBox()
        Me.RTB1 = New System.Windows.Forms.WebBrowser()
        Me.pnAttachment = New System.Windows.Forms.Panel()
        Me.gbActivitis = New System.Windows.Forms.GroupBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cmbEmailBodyOptions = New System.Windows.Forms.ComboBox()
        Me.cmbUploadMethods = New System.Windows.Forms.ComboBox()
        Me.rdbZipAttachment = New System.Windows.Forms.RadioButton()
        Me.rdbUploadAsAttachment = New System.Windows.Forms.RadioButton()
        Me.chkIncludeHeader = New System.Windows.Forms.CheckBox()
        Me.rdbBundleAll = New System.Windows.Forms.RadioButton()
        Me.btnAddToQueue = New System.Windows.Forms.Button()
        Me.btnSubmit = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.chkIncludeEmailBodyAsAttachment = New System.Windows.Forms.CheckBox()
        Me.rdbBodyAsText = New System.Windows.Forms.RadioButton()
        Me.lblEmailBody = New System.Windows.Forms.Label()
        Me.chkIncludeEmailBodyAsReport = New System.Windows.Forms.CheckBox()
        Me.rdbBodyAsPDF = New System.Windows.Forms.RadioButton()
        Me.grpAttachments = New System.Windows.Forms.GroupBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.dgAttachments = New System.Windows.Forms.DataGrid()
        Me.ChkAttachment = New System.Windows.Forms.CheckBox()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.txtFile = New System.Windows.Forms.TextBox()
        Me.cmbOptions = New System.Windows.Forms.ComboBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.lblClaimantName = New System.Windows.Forms.Label()
        Me.lbClaimantName = New System.Windows.Forms.Label()
        Me.lblInsuredName = New System.Windows.Forms.Label()
        Me.lbInsuredname = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.grpReportDetails = New System.Windows.Forms.GroupBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.chkAdjusterEmail = New System.Windows.Forms.CheckBox()
        Me.txtReportEnclosureTitle = New System.Windows.Forms.TextBox()
        Me.lblREportEnclosureTitle = New System.Windows.Forms.Label()
        Me.lblReportDate = New System.Windows.Forms.Label()
        Me.dtpReportDate = New System.Windows.Forms.DateTimePicker()
        Me.lblReportType = New System.Windows.Forms.Label()
        Me.cmbReportType = New System.Windows.Forms.ComboBox()
        Me.btnViewQueue = New System.Windows.Forms.Button()
        Me.StatusStrip.SuspendLayout()
        Me.pnlOriginalOutlook.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.pnAttachment.SuspendLayout()
        Me.gbActivitis.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.grpAttachments.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.dgAttachments, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel2.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.grpReportDetails.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblMessage
        '
        Me.lblMessage.AutoSize = True
        Me.lblMessage.Font = New System.Drawing.Font("Verdana", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMessage.Location = New System.Drawing.Point(620, 67)
        Me.lblMessage.Name = "lblMessage"
        Me.lblMessage.Size = New System.Drawing.Size(177, 13)
        Me.lblMessage.TabIndex = 2
        Me.lblMessage.Text = "(selection remains as default)"
        '
        'rdbFile
        '
        Me.rdbFile.AutoSize = True
        Me.rdbFile.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.rdbFile.Checked = True
        Me.rdbFile.Font = New System.Drawing.Font("Verdana", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rdbFile.Location = New System.Drawing.Point(660, 48)
        Me.rdbFile.Name = "rdbFile"
        Me.rdbFile.Size = New System.Drawing.Size(53, 17)
        Me.rdbFile.TabIndex = 0
        Me.rdbFile.TabStop = True
        Me.rdbFile.Text = "File#"
        Me.rdbFile.UseVisualStyleBackColor = True
        '
        'rdbClaim
        '
        Me.rdbClaim.AutoSize = True
        Me.rdbClaim.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.rdbClaim.Font = New System.Drawing.Font("Verdana", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rdbClaim.Location = New System.Drawing.Point(719, 48)
        Me.rdbClaim.Name = "rdbClaim"
        Me.rdbClaim.Size = New System.Drawing.Size(67, 17)
        Me.rdbClaim.TabIndex = 1
        Me.rdbClaim.Text = "Claim#"
        Me.rdbClaim.UseVisualStyleBackColor = True
        '
        'btnRefreshList
        '
        Me.btnRefreshList.Font = New System.Drawing.Font("Verdana", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnRefreshList.Location = New System.Drawing.Point(528, 10)
        Me.btnRefreshList.Name = "btnRefreshList"
        Me.btnRefreshList.Size = New System.Drawing.Size(102, 26)
        Me.btnRefreshList.TabIndex = 5
        Me.btnRefreshList.Text = "Refresh List"
        Me.btnRefreshList.UseVisualStyleBackColor = True
        Me.btnRefreshList.Visible = False
        '
        'BtnGetEnsuredName
        '
        Me.BtnGetEnsuredName.Font = New System.Drawing.Font("Verdana", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnGetEnsuredName.Location = New System.Drawing.Point(489, 10)
        Me.BtnGetEnsuredName.Name = "BtnGetEnsuredName"
        Me.BtnGetEnsuredName.Size = New System.Drawing.Size(187, 26)
        Me.BtnGetEnsuredName.TabIndex = 4
        Me.BtnGetEnsuredName.Text = "Confirm Insured/Claimant"
        Me.BtnGetEnsuredName.UseVisualStyleBackColor = True
        '
        'StatusStrip
        '
        Me.StatusStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel1})
        Me.StatusStrip.Location = New System.Drawing.Point(0, 624)
        Me.StatusStrip.Name = "StatusStrip"
        Me.StatusStrip.Size = New System.Drawing.Size(807, 22)
        Me.StatusStrip.TabIndex = 19
        Me.StatusStrip.Text = "StatusStrip1"
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.Size = New System.Drawing.Size(0, 17)
        '
        'pnlOriginalOutlook
        '
        Me.pnlOriginalOutlook.Controls.Add(Me.BtnEmailLog)
        Me.pnlOriginalOutlook.Controls.Add(Me.GroupBox5)
        Me.pnlOriginalOutlook.Controls.Add(Me.RTB1)
        Me.pnlOriginalOutlook.Controls.Add(Me.pnAttachment)
        Me.pnlOriginalOutlook.Controls.Add(Me.btnAddToQueue)
        Me.pnlOriginalOutlook.Controls.Add(Me.btnSubmit)
        Me.pnlOriginalOutlook.Controls.Add(Me.GroupBox1)
        Me.pnlOriginalOutlook.Location = New System.Drawing.Point(0, 187)
        Me.pnlOriginalOutlook.Name = "pnlOriginalOutlook"
        Me.pnlOriginalOutlook.Size = New System.Drawing.Size(806, 437)
        Me.pnlOriginalOutlook.TabIndex = 24
        '
        'BtnEmailLog
        '
        Me.BtnEmailLog.Font = New System.Drawing.Font("Verdana", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnEmailLog.Location = New System.Drawing.Point(685, 400)
        Me.BtnEmailLog.Name = "BtnEmailLog"
        Me.BtnEmailLog.Size = New System.Drawing.Size(116, 26)
        Me.BtnEmailLog.TabIndex = 45
        Me.BtnEmailLog.Text = "Email Log"
        Me.BtnEmailLog.UseVisualStyleBackColor = True
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.txtEmailBody)
        Me.GroupBox5.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox5.Location = New System.Drawing.Point(8, 269)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(793, 127)
        Me.GroupBox5.TabIndex = 44
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "Email Body"
        '
        'txtEmailBody
        '
        Me.txtEmailBody.BackColor = System.Drawing.SystemColors.Window
        Me.txtEmailBody.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtEmailBody.Font = New System.Drawing.Font("Verdana", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtEmailBody.Location = New System.Drawing.Point(10, 16)
        Me.txtEmailBody.Multiline = True
        Me.txtEmailBody.Name = "txtEmailBody"
        Me.txtEmailBody.ReadOnly = True
        Me.txtEmailBody.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtEmailBody.Size = New System.Drawing.Size(772, 100)
        Me.txtEmailBody.TabIndex = 33
        '
        'RTB1
        '
        Me.RTB1.Location = New System.Drawing.Point(537, 335)
        Me.RTB1.MinimumSize = New System.Drawing.Size(20, 20)
        Me.RTB1.Name = "RTB1"
        Me.RTB1.Size = New System.Drawing.Size(250, 94)
        Me.RTB1.TabIndex = 43
        Me.RTB1.Visible = False
        '
        'pnAttachment
        '
        Me.pnAttachment.Controls.Add(Me.gbActivitis)
        Me.pnAttachment.Location = New System.Drawing.Point(5, 1)
        Me.pnAttachment.Name = "pnAttachment"
        Me.pnAttachment.Size = New System.Drawing.Size(799, 262)
        Me.pnAttachment.TabIndex = 27
        '
        'gbActivitis
        '
        Me.gbActivitis.Controls.Add(Me.Label3)
        Me.gbActivitis.Controls.Add(Me.Label1)
        Me.gbActivitis.Controls.Add(Me.cmbEmailBodyOptions)
        Me.gbActivitis.Controls.Add(Me.cmbUploadMethods)
        Me.gbActivitis.Controls.Add(Me.rdbZipAttachment)
        Me.gbActivitis.Controls.Add(Me.rdbUploadAsAttachment)
        Me.gbActivitis.Controls.Add(Me.chkIncludeHeader)
        Me.gbActivitis.Controls.Add(Me.rdbBundleAll)
        Me.gbActivitis.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gbActivitis.Location = New System.Drawing.Point(3, 200)
        Me.gbActivitis.Name = "gbActivitis"
        Me.gbActivitis.Size = New System.Drawing.Size(793, 61)
        Me.gbActivitis.TabIndex = 3
        Me.gbActivitis.TabStop = False
        Me.gbActivitis.Text = "Uploading Methods"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Verdana", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(324, 14)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(131, 13)
        Me.Label3.TabIndex = 49
        Me.Label3.Text = "Upload Email Body as"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Verdana", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(8, 14)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(91, 13)
        Me.Label1.TabIndex = 48
        Me.Label1.Text = "Upload Method"
        '
        'cmbEmailBodyOptions
        '
        Me.cmbEmailBodyOptions.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbEmailBodyOptions.FormattingEnabled = True
        Me.cmbEmailBodyOptions.Location = New System.Drawing.Point(327, 32)
        Me.cmbEmailBodyOptions.Name = "cmbEmailBodyOptions"
        Me.cmbEmailBodyOptions.Size = New System.Drawing.Size(141, 21)
        Me.cmbEmailBodyOptions.TabIndex = 47
        '
        'cmbUploadMethods
        '
        Me.cmbUploadMethods.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbUploadMethods.FormattingEnabled = True
        Me.cmbUploadMethods.Items.AddRange(New Object() {"PDF Bundle", "Upload as attached", "Zip attachments", "Upload all attachments as their own Reports"})
        Me.cmbUploadMethods.Location = New System.Drawing.Point(10, 32)
        Me.cmbUploadMethods.Name = "cmbUploadMethods"
        Me.cmbUploadMethods.Size = New System.Drawing.Size(281, 21)
        Me.cmbUploadMethods.TabIndex = 46
        '
        'rdbZipAttachment
        '
        Me.rdbZipAttachment.AutoSize = True
        Me.rdbZipAttachment.Font = New System.Drawing.Font("Verdana", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rdbZipAttachment.Location = New System.Drawing.Point(774, 20)
        Me.rdbZipAttachment.Name = "rdbZipAttachment"
        Me.rdbZipAttachment.Size = New System.Drawing.Size(117, 17)
        Me.rdbZipAttachment.TabIndex = 2
        Me.rdbZipAttachment.Text = "Zip attachments"
        Me.rdbZipAttachment.UseVisualStyleBackColor = True
        Me.rdbZipAttachment.Visible = False
        '
        'rdbUploadAsAttachment
        '
        Me.rdbUploadAsAttachment.AutoSize = True
        Me.rdbUploadAsAttachment.Font = New System.Drawing.Font("Verdana", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rdbUploadAsAttachment.Location = New System.Drawing.Point(754, 20)
        Me.rdbUploadAsAttachment.Name = "rdbUploadAsAttachment"
        Me.rdbUploadAsAttachment.Size = New System.Drawing.Size(134, 17)
        Me.rdbUploadAsAttachment.TabIndex = 3
        Me.rdbUploadAsAttachment.Text = "Upload as attached"
        Me.rdbUploadAsAttachment.UseVisualStyleBackColor = True
        Me.rdbUploadAsAttachment.Visible = False
        '
        'chkIncludeHeader
        '
        Me.chkIncludeHeader.AutoSize = True
        Me.chkIncludeHeader.Font = New System.Drawing.Font("Verdana", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkIncludeHeader.Location = New System.Drawing.Point(635, 32)
        Me.chkIncludeHeader.Name = "chkIncludeHeader"
        Me.chkIncludeHeader.Size = New System.Drawing.Size(148, 17)
        Me.chkIncludeHeader.TabIndex = 45
        Me.chkIncludeHeader.Text = "Include Email Header"
        Me.chkIncludeHeader.UseVisualStyleBackColor = True
        '
        'rdbBundleAll
        '
        Me.rdbBundleAll.AutoSize = True
        Me.rdbBundleAll.Checked = True
        Me.rdbBundleAll.Font = New System.Drawing.Font("Verdana", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rdbBundleAll.Location = New System.Drawing.Point(735, 20)
        Me.rdbBundleAll.Name = "rdbBundleAll"
        Me.rdbBundleAll.Size = New System.Drawing.Size(90, 17)
        Me.rdbBundleAll.TabIndex = 0
        Me.rdbBundleAll.TabStop = True
        Me.rdbBundleAll.Text = "PDF Bundle"
        Me.rdbBundleAll.UseVisualStyleBackColor = True
        Me.rdbBundleAll.Visible = False
        '
        'btnAddToQueue
        '
        Me.btnAddToQueue.Enabled = False
        Me.btnAddToQueue.Font = New System.Drawing.Font("Verdana", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAddToQueue.Location = New System.Drawing.Point(289, 400)
        Me.btnAddToQueue.Name = "btnAddToQueue"
        Me.btnAddToQueue.Size = New System.Drawing.Size(131, 26)
        Me.btnAddToQueue.TabIndex = 33
        Me.btnAddToQueue.Text = "Add to Queue"
        Me.btnAddToQueue.UseVisualStyleBackColor = True
        '
        'btnSubmit
        '
        Me.btnSubmit.Enabled = False
        Me.btnSubmit.Font = New System.Drawing.Font("Verdana", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSubmit.Location = New System.Drawing.Point(439, 400)
        Me.btnSubmit.Name = "btnSubmit"
        Me.btnSubmit.Size = New System.Drawing.Size(76, 26)
        Me.btnSubmit.TabIndex = 34
        Me.btnSubmit.Text = "Upload"
        Me.btnSubmit.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.chkIncludeEmailBodyAsAttachment)
        Me.GroupBox1.Controls.Add(Me.rdbBodyAsText)
        Me.GroupBox1.Controls.Add(Me.lblEmailBody)
        Me.GroupBox1.Controls.Add(Me.chkIncludeEmailBodyAsReport)
        Me.GroupBox1.Controls.Add(Me.rdbBodyAsPDF)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 323)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(785, 36)
        Me.GroupBox1.TabIndex = 38
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Visible = False
        '
        'chkIncludeEmailBodyAsAttachment
        '
        Me.chkIncludeEmailBodyAsAttachment.AutoSize = True
        Me.chkIncludeEmailBodyAsAttachment.Font = New System.Drawing.Font("Verdana", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkIncludeEmailBodyAsAttachment.Location = New System.Drawing.Point(52, 16)
        Me.chkIncludeEmailBodyAsAttachment.Name = "chkIncludeEmailBodyAsAttachment"
        Me.chkIncludeEmailBodyAsAttachment.Size = New System.Drawing.Size(176, 17)
        Me.chkIncludeEmailBodyAsAttachment.TabIndex = 50
        Me.chkIncludeEmailBodyAsAttachment.Text = "Email Body as Attachment"
        Me.chkIncludeEmailBodyAsAttachment.UseVisualStyleBackColor = True
        '
        'rdbBodyAsText
        '
        Me.rdbBodyAsText.AutoSize = True
        Me.rdbBodyAsText.Font = New System.Drawing.Font("Verdana", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rdbBodyAsText.Location = New System.Drawing.Point(93, 15)
        Me.rdbBodyAsText.Name = "rdbBodyAsText"
        Me.rdbBodyAsText.Size = New System.Drawing.Size(177, 17)
        Me.rdbBodyAsText.TabIndex = 48
        Me.rdbBodyAsText.Text = "Upload Email Body as Text"
        Me.rdbBodyAsText.UseVisualStyleBackColor = True
        '
        'lblEmailBody
        '
        Me.lblEmailBody.AutoSize = True
        Me.lblEmailBody.Font = New System.Drawing.Font("Verdana", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEmailBody.Location = New System.Drawing.Point(26, 18)
        Me.lblEmailBody.Name = "lblEmailBody"
        Me.lblEmailBody.Size = New System.Drawing.Size(71, 13)
        Me.lblEmailBody.TabIndex = 44
        Me.lblEmailBody.Text = "Email Body"
        '
        'chkIncludeEmailBodyAsReport
        '
        Me.chkIncludeEmailBodyAsReport.AutoSize = True
        Me.chkIncludeEmailBodyAsReport.Checked = True
        Me.chkIncludeEmailBodyAsReport.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkIncludeEmailBodyAsReport.Font = New System.Drawing.Font("Verdana", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkIncludeEmailBodyAsReport.Location = New System.Drawing.Point(8, 16)
        Me.chkIncludeEmailBodyAsReport.Name = "chkIncludeEmailBodyAsReport"
        Me.chkIncludeEmailBodyAsReport.Size = New System.Drawing.Size(149, 17)
        Me.chkIncludeEmailBodyAsReport.TabIndex = 47
        Me.chkIncludeEmailBodyAsReport.Text = "Email Body as Report"
        Me.chkIncludeEmailBodyAsReport.UseVisualStyleBackColor = True
        '
        'rdbBodyAsPDF
        '
        Me.rdbBodyAsPDF.AutoSize = True
        Me.rdbBodyAsPDF.Checked = True
        Me.rdbBodyAsPDF.Font = New System.Drawing.Font("Verdana", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rdbBodyAsPDF.Location = New System.Drawing.Point(217, 15)
        Me.rdbBodyAsPDF.Name = "rdbBodyAsPDF"
        Me.rdbBodyAsPDF.Size = New System.Drawing.Size(175, 17)
        Me.rdbBodyAsPDF.TabIndex = 49
        Me.rdbBodyAsPDF.TabStop = True
        Me.rdbBodyAsPDF.Text = "Upload Email Body as PDF"
        Me.rdbBodyAsPDF.UseVisualStyleBackColor = True
        '
        'grpAttachments
        '
        Me.grpAttachments.Controls.Add(Me.Panel1)
        Me.grpAttachments.Controls.Add(Me.ChkAttachment)
        Me.grpAttachments.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpAttachments.Location = New System.Drawing.Point(8, 185)
        Me.grpAttachments.Name = "grpAttachments"
        Me.grpAttachments.Size = New System.Drawing.Size(793, 201)
        Me.grpAttachments.TabIndex = 4
        Me.grpAttachments.TabStop = False
        Me.grpAttachments.Text = "Attachment List"
        '
        'Panel1
        '
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Controls.Add(Me.dgAttachments)
        Me.Panel1.Location = New System.Drawing.Point(10, 31)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(772, 160)
        Me.Panel1.TabIndex = 29
        '
        'dgAttachments
        '
        Me.dgAttachments.BackColor = System.Drawing.Color.White
        Me.dgAttachments.BackgroundColor = System.Drawing.Color.White
        Me.dgAttachments.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.dgAttachments.CaptionBackColor = System.Drawing.Color.White
        Me.dgAttachments.CaptionFont = New System.Drawing.Font("Verdana", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dgAttachments.CaptionForeColor = System.Drawing.Color.White
        Me.dgAttachments.CaptionVisible = False
        Me.dgAttachments.DataMember = ""
        Me.dgAttachments.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgAttachments.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dgAttachments.ForeColor = System.Drawing.Color.White
        Me.dgAttachments.GridLineColor = System.Drawing.Color.DarkGray
        Me.dgAttachments.HeaderBackColor = System.Drawing.Color.White
        Me.dgAttachments.HeaderFont = New System.Drawing.Font("Verdana", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dgAttachments.HeaderForeColor = System.Drawing.Color.White
        Me.dgAttachments.LinkColor = System.Drawing.Color.White
        Me.dgAttachments.Location = New System.Drawing.Point(0, 0)
        Me.dgAttachments.Name = "dgAttachments"
        Me.dgAttachments.ParentRowsBackColor = System.Drawing.Color.White
        Me.dgAttachments.ParentRowsForeColor = System.Drawing.Color.White
        Me.dgAttachments.SelectionBackColor = System.Drawing.Color.White
        Me.dgAttachments.SelectionForeColor = System.Drawing.Color.White
        Me.dgAttachments.Size = New System.Drawing.Size(770, 158)
        Me.dgAttachments.TabIndex = 25
        '
        'ChkAttachment
        '
        Me.ChkAttachment.AutoSize = True
        Me.ChkAttachment.Checked = True
        Me.ChkAttachment.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ChkAttachment.Font = New System.Drawing.Font("Verdana", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ChkAttachment.Location = New System.Drawing.Point(35, 14)
        Me.ChkAttachment.Name = "ChkAttachment"
        Me.ChkAttachment.Size = New System.Drawing.Size(295, 17)
        Me.ChkAttachment.TabIndex = 28
        Me.ChkAttachment.Text = "(uncheck to include none, default is include all)"
        Me.ChkAttachment.UseVisualStyleBackColor = True
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.BurlyWood
        Me.Panel2.Controls.Add(Me.txtFile)
        Me.Panel2.Controls.Add(Me.cmbOptions)
        Me.Panel2.Location = New System.Drawing.Point(8, 7)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(475, 33)
        Me.Panel2.TabIndex = 44
        '
        'txtFile
        '
        Me.txtFile.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtFile.Font = New System.Drawing.Font("Verdana", 8.0!)
        Me.txtFile.Location = New System.Drawing.Point(259, 6)
        Me.txtFile.Name = "txtFile"
        Me.txtFile.Size = New System.Drawing.Size(209, 20)
        Me.txtFile.TabIndex = 45
        '
        'cmbOptions
        '
        Me.cmbOptions.FormattingEnabled = True
        Me.cmbOptions.Items.AddRange(New Object() {"File#", "Claim#", "Primary Insured's Last Name", "Claimant Last Name"})
        Me.cmbOptions.Location = New System.Drawing.Point(11, 6)
        Me.cmbOptions.Name = "cmbOptions"
        Me.cmbOptions.Size = New System.Drawing.Size(242, 21)
        Me.cmbOptions.TabIndex = 44
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.lblClaimantName)
        Me.GroupBox2.Controls.Add(Me.lbClaimantName)
        Me.GroupBox2.Controls.Add(Me.lblInsuredName)
        Me.GroupBox2.Controls.Add(Me.lbInsuredname)
        Me.GroupBox2.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox2.Location = New System.Drawing.Point(8, 42)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(793, 46)
        Me.GroupBox2.TabIndex = 47
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Claim Details"
        '
        'lblClaimantName
        '
        Me.lblClaimantName.AutoSize = True
        Me.lblClaimantName.Font = New System.Drawing.Font("Verdana", 8.0!)
        Me.lblClaimantName.Location = New System.Drawing.Point(538, 22)
        Me.lblClaimantName.Name = "lblClaimantName"
        Me.lblClaimantName.Size = New System.Drawing.Size(10, 13)
        Me.lblClaimantName.TabIndex = 50
        Me.lblClaimantName.Text = "l"
        '
        'lbClaimantName
        '
        Me.lbClaimantName.AutoSize = True
        Me.lbClaimantName.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbClaimantName.Location = New System.Drawing.Point(398, 21)
        Me.lbClaimantName.Name = "lbClaimantName"
        Me.lbClaimantName.Size = New System.Drawing.Size(100, 13)
        Me.lbClaimantName.TabIndex = 49
        Me.lbClaimantName.Text = "Claimant Name:"
        '
        'lblInsuredName
        '
        Me.lblInsuredName.AutoSize = True
        Me.lblInsuredName.Font = New System.Drawing.Font("Verdana", 8.0!)
        Me.lblInsuredName.Location = New System.Drawing.Point(144, 22)
        Me.lblInsuredName.Name = "lblInsuredName"
        Me.lblInsuredName.Size = New System.Drawing.Size(10, 13)
        Me.lblInsuredName.TabIndex = 48
        Me.lblInsuredName.Text = "l"
        '
        'lbInsuredname
        '
        Me.lbInsuredname.AutoSize = True
        Me.lbInsuredname.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbInsuredname.Location = New System.Drawing.Point(8, 21)
        Me.lbInsuredname.Name = "lbInsuredname"
        Me.lbInsuredname.Size = New System.Drawing.Size(93, 13)
        Me.lbInsuredname.TabIndex = 47
        Me.lbInsuredname.Text = "Insured Name:"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Verdana", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(627, 18)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(0, 13)
        Me.Label4.TabIndex = 59
        '
        'grpReportDetails
        '
        Me.grpReportDetails.Controls.Add(Me.Label2)
        Me.grpReportDetails.Controls.Add(Me.chkAdjusterEmail)
        Me.grpReportDetails.Controls.Add(Me.txtReportEnclosureTitle)
        Me.grpReportDetails.Controls.Add(Me.lblREportEnclosureTitle)
        Me.grpReportDetails.Controls.Add(Me.lblReportDate)
        Me.grpReportDetails.Controls.Add(Me.dtpReportDate)
        Me.grpReportDetails.Controls.Add(Me.lblReportType)
        Me.grpReportDetails.Controls.Add(Me.cmbReportType)
        Me.grpReportDetails.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpReportDetails.Location = New System.Drawing.Point(8, 89)
        Me.grpReportDetails.Name = "grpReportDetails"
        Me.grpReportDetails.Size = New System.Drawing.Size(793, 96)
        Me.grpReportDetails.TabIndex = 51
        Me.grpReportDetails.TabStop = False
        Me.grpReportDetails.Text = "Report Details"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Verdana", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(616, 80)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(177, 13)
        Me.Label2.TabIndex = 65
        Me.Label2.Text = "(selection remains as default)"
        '
        'chkAdjusterEmail
        '
        Me.chkAdjusterEmail.AutoSize = True
        Me.chkAdjusterEmail.Font = New System.Drawing.Font("Verdana", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkAdjusterEmail.Location = New System.Drawing.Point(402, 50)
        Me.chkAdjusterEmail.Margin = New System.Windows.Forms.Padding(0, 3, 3, 3)
        Me.chkAdjusterEmail.Name = "chkAdjusterEmail"
        Me.chkAdjusterEmail.Size = New System.Drawing.Size(218, 17)
        Me.chkAdjusterEmail.TabIndex = 64
        Me.chkAdjusterEmail.Text = "Email the adjuster about this post"
        Me.chkAdjusterEmail.UseVisualStyleBackColor = True
        '
        'txtReportEnclosureTitle
        '
        Me.txtReportEnclosureTitle.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtReportEnclosureTitle.Font = New System.Drawing.Font("Verdana", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtReportEnclosureTitle.Location = New System.Drawing.Point(10, 66)
        Me.txtReportEnclosureTitle.MaxLength = 150
        Me.txtReportEnclosureTitle.Multiline = True
        Me.txtReportEnclosureTitle.Name = "txtReportEnclosureTitle"
        Me.txtReportEnclosureTitle.Size = New System.Drawing.Size(281, 21)
        Me.txtReportEnclosureTitle.TabIndex = 63
        '
        'lblREportEnclosureTitle
        '
        Me.lblREportEnclosureTitle.AutoSize = True
        Me.lblREportEnclosureTitle.Font = New System.Drawing.Font("Verdana", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblREportEnclosureTitle.Location = New System.Drawing.Point(8, 48)
        Me.lblREportEnclosureTitle.Name = "lblREportEnclosureTitle"
        Me.lblREportEnclosureTitle.Size = New System.Drawing.Size(287, 13)
        Me.lblREportEnclosureTitle.TabIndex = 62
        Me.lblREportEnclosureTitle.Text = "Report/Enclosure Title (defaults to email subject)"
        Me.lblREportEnclosureTitle.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblReportDate
        '
        Me.lblReportDate.AutoSize = True
        Me.lblReportDate.Font = New System.Drawing.Font("Verdana", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblReportDate.Location = New System.Drawing.Point(399, 20)
        Me.lblReportDate.Name = "lblReportDate"
        Me.lblReportDate.Size = New System.Drawing.Size(76, 13)
        Me.lblReportDate.TabIndex = 61
        Me.lblReportDate.Text = "Report Date"
        '
        'dtpReportDate
        '
        Me.dtpReportDate.CustomFormat = "MM/dd/yyyy"
        Me.dtpReportDate.Font = New System.Drawing.Font("Verdana", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dtpReportDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpReportDate.Location = New System.Drawing.Point(511, 17)
        Me.dtpReportDate.Name = "dtpReportDate"
        Me.dtpReportDate.Size = New System.Drawing.Size(107, 20)
        Me.dtpReportDate.TabIndex = 60
        Me.dtpReportDate.Value = New Date(2012, 1, 30, 0, 0, 0, 0)
        '
        'lblReportType
        '
        Me.lblReportType.AutoSize = True
        Me.lblReportType.Font = New System.Drawing.Font("Verdana", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblReportType.Location = New System.Drawing.Point(8, 20)
        Me.lblReportType.Name = "lblReportType"
        Me.lblReportType.Size = New System.Drawing.Size(76, 13)
        Me.lblReportType.TabIndex = 59
        Me.lblReportType.Text = "Report Type"
        '
        'cmbReportType
        '
        Me.cmbReportType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbReportType.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmbReportType.Font = New System.Drawing.Font("Verdana", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbReportType.FormattingEnabled = True
        Me.cmbReportType.Location = New System.Drawing.Point(120, 16)
        Me.cmbReportType.Name = "cmbReportType"
        Me.cmbReportType.Size = New System.Drawing.Size(139, 21)
        Me.cmbReportType.TabIndex = 58
        '
        'btnViewQueue
        '
        Me.btnViewQueue.Font = New System.Drawing.Font("Verdana", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnViewQueue.Location = New System.Drawing.Point(685, 10)
        Me.btnViewQueue.Name = "btnViewQueue"
        Me.btnViewQueue.Size = New System.Drawing.Size(116, 26)
        Me.btnViewQueue.TabIndex = 60
        Me.btnViewQueue.Text = "View Queue"
        Me.btnViewQueue.UseVisualStyleBackColor = True
        '
        'frmAddIn
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoScroll = True
        Me.AutoSize = True
        Me.ClientSize = New System.Drawing.Size(807, 646)
        Me.Controls.Add(Me.grpAttachments)
        Me.Controls.Add(Me.btnViewQueue)
        Me.Controls.Add(Me.grpReportDetails)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.pnlOriginalOutlook)
        Me.Controls.Add(Me.BtnGetEnsuredName)
        Me.Controls.Add(Me.btnRefreshList)
        Me.Controls.Add(Me.rdbClaim)
        Me.Controls.Add(Me.rdbFile)
        Me.Controls.Add(Me.lblMessage)
        Me.Controls.Add(Me.StatusStrip)
        Me.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmAddIn"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = resources.GetString("$this.Text")
        Me.StatusStrip.ResumeLayout(False)
        Me.StatusStrip.PerformLayout()
        Me.pnlOriginalOutlook.ResumeLayout(False)
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.pnAttachment.ResumeLayout(False)
        Me.gbActivitis.ResumeLayout(False)
        Me.gbActivitis.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.grpAttachments.ResumeLayout(False)
        Me.grpAttachments.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        CType(Me.dgAttachments, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.grpReportDetails.ResumeLayout(False)
        Me.grpReportDetails.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
