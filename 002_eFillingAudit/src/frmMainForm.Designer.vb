Partial Class frmMainForm
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMainForm))
        Me.dgSummary = New System.Windows.Forms.DataGridView()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.lblTotatLogCount = New System.Windows.Forms.Label()
        Me.label67 = New System.Windows.Forms.Label()
        Me.lblHeader = New System.Windows.Forms.Label()
        Me.lblReleaseNotes = New System.Windows.Forms.LinkLabel()
        Me.lblSupport = New System.Windows.Forms.LinkLabel()
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.txtCity = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.cmbFormNo = New System.Windows.Forms.ComboBox()
        Me.dtpDate = New System.Windows.Forms.DateTimePicker()
        Me.lblFormNo = New System.Windows.Forms.Label()
        Me.lblStatusPrint = New System.Windows.Forms.Label()
        Me.TabPage6 = New System.Windows.Forms.TabPage()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.btnPrint = New System.Windows.Forms.Button()
        Me.chkComment = New System.Windows.Forms.CheckBox()
        Me.grpCreateComments = New System.Windows.Forms.GroupBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.btnWorcComment = New System.Windows.Forms.Button()
        Me.cmbAY3 = New System.Windows.Forms.ComboBox()
        Me.btnBrowseExcelComment = New System.Windows.Forms.Button()
        Me.txtExcelCommentPath = New System.Windows.Forms.TextBox()
        Me.lbAYCOMMENT = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.GroupBox14 = New System.Windows.Forms.GroupBox()
        Me.lblPrintPAN = New System.Windows.Forms.Label()
        Me.lblPrintFinYear = New System.Windows.Forms.Label()
        Me.lblPrintCompName = New System.Windows.Forms.Label()
        Me.lblPrintFormNo = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.cmdSamplePDf = New System.Windows.Forms.Button()
        Me.txtSamplePDF = New System.Windows.Forms.TextBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.btnBrowsePrint = New System.Windows.Forms.Button()
        Me.txtPrintPath = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.grpDesc = New System.Windows.Forms.GroupBox()
        Me.lblDescription = New System.Windows.Forms.Label()
        Me.lblAY = New System.Windows.Forms.Label()
        Me.cmbAY = New System.Windows.Forms.ComboBox()
        Me.lblExcelPath = New System.Windows.Forms.Label()
        Me.GroupBox9 = New System.Windows.Forms.GroupBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.btnOpenTemplate = New System.Windows.Forms.Button()
        Me.btnOpenSample = New System.Windows.Forms.Button()
        Me.txtTemplatePath = New System.Windows.Forms.TextBox()
        Me.txtSamplePath = New System.Windows.Forms.TextBox()
        Me.lblStatus = New System.Windows.Forms.Label()
        Me.TabControl2 = New System.Windows.Forms.TabControl()
        Me.TabPage5 = New System.Windows.Forms.TabPage()
        Me.GroupBox7 = New System.Windows.Forms.GroupBox()
        Me.grpCreateXML = New System.Windows.Forms.GroupBox()
        Me.btnCreateXML = New System.Windows.Forms.Button()
        Me.btnBrowseExcel = New System.Windows.Forms.Button()
        Me.txtExcelFilePath = New System.Windows.Forms.TextBox()
        Me.TabPage7 = New System.Windows.Forms.TabPage()
        Me.lblStatusConvertFile = New System.Windows.Forms.Label()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.GroupBox12 = New System.Windows.Forms.GroupBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.chkPrevYear = New System.Windows.Forms.CheckBox()
        Me.btnCreateExcel = New System.Windows.Forms.Button()
        Me.btnBrowseXML = New System.Windows.Forms.Button()
        Me.txtXMLFilePath = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.GroupBox13 = New System.Windows.Forms.GroupBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.GroupBox10 = New System.Windows.Forms.GroupBox()
        Me.cmbFormNo2 = New System.Windows.Forms.ComboBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.cmbAY2 = New System.Windows.Forms.ComboBox()
        Me.cmdGetNewExcel = New System.Windows.Forms.Button()
        Me.cmdBrowseOldExcel = New System.Windows.Forms.Button()
        Me.txtOlderExcelFile = New System.Windows.Forms.TextBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.lblExToExStatus = New System.Windows.Forms.Label()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.GroupBox17 = New System.Windows.Forms.GroupBox()
        Me.wbSupports = New System.Windows.Forms.WebBrowser()
        Me.pbFNF = New System.Windows.Forms.PictureBox()
        Me.cmdExit = New System.Windows.Forms.Button()
        Me.cmdBack = New System.Windows.Forms.Button()
        Me.Userstatus1 = New eFillingAudit.Userstatus()
        CType(Me.dgSummary, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage2.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.TabPage6.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.grpCreateComments.SuspendLayout()
        Me.GroupBox14.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.grpDesc.SuspendLayout()
        Me.GroupBox9.SuspendLayout()
        Me.TabControl2.SuspendLayout()
        Me.TabPage5.SuspendLayout()
        Me.GroupBox7.SuspendLayout()
        Me.grpCreateXML.SuspendLayout()
        Me.TabPage7.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.GroupBox12.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox13.SuspendLayout()
        Me.GroupBox10.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.GroupBox17.SuspendLayout()
        CType(Me.pbFNF, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'dgSummary
        '
        Me.dgSummary.AllowUserToAddRows = False
        Me.dgSummary.AllowUserToDeleteRows = False
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgSummary.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.dgSummary.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgSummary.DefaultCellStyle = DataGridViewCellStyle2
        Me.dgSummary.Location = New System.Drawing.Point(12, 10)
        Me.dgSummary.Name = "dgSummary"
        Me.dgSummary.ReadOnly = True
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgSummary.RowHeadersDefaultCellStyle = DataGridViewCellStyle3
        Me.dgSummary.Size = New System.Drawing.Size(789, 411)
        Me.dgSummary.TabIndex = 0
        '
        'TabPage2
        '
        Me.TabPage2.BackColor = System.Drawing.Color.White
        Me.TabPage2.Controls.Add(Me.lblTotatLogCount)
        Me.TabPage2.Controls.Add(Me.label67)
        Me.TabPage2.Controls.Add(Me.dgSummary)
        Me.TabPage2.Location = New System.Drawing.Point(154, 4)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Size = New System.Drawing.Size(815, 456)
        Me.TabPage2.TabIndex = 5
        '
        'lblTotatLogCount
        '
        Me.lblTotatLogCount.AutoSize = True
        Me.lblTotatLogCount.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTotatLogCount.Location = New System.Drawing.Point(92, 426)
        Me.lblTotatLogCount.Name = "lblTotatLogCount"
        Me.lblTotatLogCount.Size = New System.Drawing.Size(54, 15)
        Me.lblTotatLogCount.TabIndex = 253
        Me.lblTotatLogCount.Text = "<Count>"
        '
        'label67
        '
        Me.label67.AutoSize = True
        Me.label67.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.label67.Location = New System.Drawing.Point(11, 426)
        Me.label67.Name = "label67"
        Me.label67.Size = New System.Drawing.Size(76, 15)
        Me.label67.TabIndex = 252
        Me.label67.Text = "Total Count :"
        '
        'lblHeader
        '
        Me.lblHeader.BackColor = System.Drawing.Color.Transparent
        Me.lblHeader.Font = New System.Drawing.Font("Arial", 12.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblHeader.ForeColor = System.Drawing.Color.Black
        Me.lblHeader.Location = New System.Drawing.Point(1137, 213)
        Me.lblHeader.Name = "lblHeader"
        Me.lblHeader.Size = New System.Drawing.Size(963, 26)
        Me.lblHeader.TabIndex = 0
        Me.lblHeader.Text = "Validate Excel and Generate XML "
        Me.lblHeader.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblReleaseNotes
        '
        Me.lblReleaseNotes.AutoSize = True
        Me.lblReleaseNotes.Location = New System.Drawing.Point(4, 9)
        Me.lblReleaseNotes.Name = "lblReleaseNotes"
        Me.lblReleaseNotes.Size = New System.Drawing.Size(77, 13)
        Me.lblReleaseNotes.TabIndex = 216
        Me.lblReleaseNotes.TabStop = True
        Me.lblReleaseNotes.Text = "Release Notes"
        '
        'lblSupport
        '
        Me.lblSupport.AutoSize = True
        Me.lblSupport.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSupport.LinkColor = System.Drawing.Color.Red
        Me.lblSupport.Location = New System.Drawing.Point(897, 14)
        Me.lblSupport.Name = "lblSupport"
        Me.lblSupport.Size = New System.Drawing.Size(62, 16)
        Me.lblSupport.TabIndex = 1
        Me.lblSupport.TabStop = True
        Me.lblSupport.Text = "Support"
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Location = New System.Drawing.Point(158, 599)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(821, 13)
        Me.ProgressBar1.TabIndex = 212
        Me.ProgressBar1.Visible = False
        '
        'Panel4
        '
        Me.Panel4.BackColor = System.Drawing.Color.LightGray
        Me.Panel4.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel4.Controls.Add(Me.lblReleaseNotes)
        Me.Panel4.Controls.Add(Me.lblSupport)
        Me.Panel4.Controls.Add(Me.lblHeader)
        Me.Panel4.Location = New System.Drawing.Point(4, 98)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(973, 73)
        Me.Panel4.TabIndex = 213
        '
        'txtCity
        '
        Me.txtCity.Location = New System.Drawing.Point(141, 153)
        Me.txtCity.MaxLength = 25
        Me.txtCity.Name = "txtCity"
        Me.txtCity.Size = New System.Drawing.Size(229, 20)
        Me.txtCity.TabIndex = 232
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(12, 152)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(98, 15)
        Me.Label6.TabIndex = 231
        Me.Label6.Text = "Intermediary City"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(12, 114)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(109, 15)
        Me.Label5.TabIndex = 230
        Me.Label5.Text = "XML Creation Date"
        '
        'cmbFormNo
        '
        Me.cmbFormNo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbFormNo.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbFormNo.Location = New System.Drawing.Point(142, 68)
        Me.cmbFormNo.Name = "cmbFormNo"
        Me.cmbFormNo.Size = New System.Drawing.Size(101, 23)
        Me.cmbFormNo.TabIndex = 227
        '
        'dtpDate
        '
        Me.dtpDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpDate.Location = New System.Drawing.Point(142, 114)
        Me.dtpDate.Name = "dtpDate"
        Me.dtpDate.Size = New System.Drawing.Size(101, 20)
        Me.dtpDate.TabIndex = 229
        '
        'lblFormNo
        '
        Me.lblFormNo.AutoSize = True
        Me.lblFormNo.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFormNo.Location = New System.Drawing.Point(12, 69)
        Me.lblFormNo.Name = "lblFormNo"
        Me.lblFormNo.Size = New System.Drawing.Size(58, 15)
        Me.lblFormNo.TabIndex = 228
        Me.lblFormNo.Text = "Form No."
        '
        'lblStatusPrint
        '
        Me.lblStatusPrint.AutoSize = True
        Me.lblStatusPrint.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.lblStatusPrint.Location = New System.Drawing.Point(8, 429)
        Me.lblStatusPrint.Name = "lblStatusPrint"
        Me.lblStatusPrint.Size = New System.Drawing.Size(41, 15)
        Me.lblStatusPrint.TabIndex = 242
        Me.lblStatusPrint.Text = "status"
        Me.lblStatusPrint.Visible = False
        '
        'TabPage6
        '
        Me.TabPage6.BackColor = System.Drawing.Color.White
        Me.TabPage6.Controls.Add(Me.lblStatusPrint)
        Me.TabPage6.Controls.Add(Me.GroupBox1)
        Me.TabPage6.Location = New System.Drawing.Point(154, 4)
        Me.TabPage6.Name = "TabPage6"
        Me.TabPage6.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage6.Size = New System.Drawing.Size(815, 456)
        Me.TabPage6.TabIndex = 1
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label15)
        Me.GroupBox1.Controls.Add(Me.btnPrint)
        Me.GroupBox1.Controls.Add(Me.chkComment)
        Me.GroupBox1.Controls.Add(Me.grpCreateComments)
        Me.GroupBox1.Controls.Add(Me.GroupBox14)
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Controls.Add(Me.GroupBox3)
        Me.GroupBox1.Location = New System.Drawing.Point(6, 3)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(796, 418)
        Me.GroupBox1.TabIndex = 227
        Me.GroupBox1.TabStop = False
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Font = New System.Drawing.Font("Arial", 12.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label15.Location = New System.Drawing.Point(11, 108)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(485, 19)
        Me.Label15.TabIndex = 244
        Me.Label15.Text = "Using XML file you can print the paper returns in PDF format"
        '
        'btnPrint
        '
        Me.btnPrint.BackColor = System.Drawing.Color.Transparent
        Me.btnPrint.BackgroundImage = CType(resources.GetObject("btnPrint.BackgroundImage"), System.Drawing.Image)
        Me.btnPrint.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.btnPrint.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnPrint.FlatAppearance.BorderSize = 0
        Me.btnPrint.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnPrint.ForeColor = System.Drawing.Color.Black
        Me.btnPrint.Location = New System.Drawing.Point(676, 101)
        Me.btnPrint.Name = "btnPrint"
        Me.btnPrint.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnPrint.Size = New System.Drawing.Size(87, 34)
        Me.btnPrint.TabIndex = 235
        Me.btnPrint.Text = "Print Forms"
        Me.btnPrint.UseVisualStyleBackColor = False
        '
        'chkComment
        '
        Me.chkComment.AutoSize = True
        Me.chkComment.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.chkComment.Location = New System.Drawing.Point(15, 142)
        Me.chkComment.Name = "chkComment"
        Me.chkComment.Size = New System.Drawing.Size(168, 19)
        Me.chkComment.TabIndex = 238
        Me.chkComment.Text = "Print comments for  3CEB"
        Me.chkComment.UseVisualStyleBackColor = True
        '
        'grpCreateComments
        '
        Me.grpCreateComments.Controls.Add(Me.Label11)
        Me.grpCreateComments.Controls.Add(Me.btnWorcComment)
        Me.grpCreateComments.Controls.Add(Me.cmbAY3)
        Me.grpCreateComments.Controls.Add(Me.btnBrowseExcelComment)
        Me.grpCreateComments.Controls.Add(Me.txtExcelCommentPath)
        Me.grpCreateComments.Controls.Add(Me.lbAYCOMMENT)
        Me.grpCreateComments.Controls.Add(Me.Label9)
        Me.grpCreateComments.Location = New System.Drawing.Point(15, 167)
        Me.grpCreateComments.Name = "grpCreateComments"
        Me.grpCreateComments.Size = New System.Drawing.Size(764, 116)
        Me.grpCreateComments.TabIndex = 237
        Me.grpCreateComments.TabStop = False
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.Location = New System.Drawing.Point(3, 16)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(413, 15)
        Me.Label11.TabIndex = 243
        Me.Label11.Text = "Select Form3CEB Excel template to print the comments in Word document"
        '
        'btnWorcComment
        '
        Me.btnWorcComment.BackColor = System.Drawing.Color.Transparent
        Me.btnWorcComment.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.btnWorcComment.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnWorcComment.FlatAppearance.BorderSize = 0
        Me.btnWorcComment.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnWorcComment.ForeColor = System.Drawing.Color.Black
        Me.btnWorcComment.Location = New System.Drawing.Point(664, 67)
        Me.btnWorcComment.Name = "btnWorcComment"
        Me.btnWorcComment.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnWorcComment.Size = New System.Drawing.Size(86, 34)
        Me.btnWorcComment.TabIndex = 239
        Me.btnWorcComment.Text = "Create"
        Me.btnWorcComment.UseVisualStyleBackColor = False
        '
        'cmbAY3
        '
        Me.cmbAY3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbAY3.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbAY3.Location = New System.Drawing.Point(111, 41)
        Me.cmbAY3.Name = "cmbAY3"
        Me.cmbAY3.Size = New System.Drawing.Size(101, 23)
        Me.cmbAY3.TabIndex = 241
        '
        'btnBrowseExcelComment
        '
        Me.btnBrowseExcelComment.BackColor = System.Drawing.Color.Transparent
        Me.btnBrowseExcelComment.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.btnBrowseExcelComment.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnBrowseExcelComment.FlatAppearance.BorderSize = 0
        Me.btnBrowseExcelComment.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnBrowseExcelComment.ForeColor = System.Drawing.Color.Black
        Me.btnBrowseExcelComment.Location = New System.Drawing.Point(571, 68)
        Me.btnBrowseExcelComment.Name = "btnBrowseExcelComment"
        Me.btnBrowseExcelComment.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnBrowseExcelComment.Size = New System.Drawing.Size(87, 34)
        Me.btnBrowseExcelComment.TabIndex = 238
        Me.btnBrowseExcelComment.Text = "Browse"
        Me.btnBrowseExcelComment.UseVisualStyleBackColor = False
        '
        'txtExcelCommentPath
        '
        Me.txtExcelCommentPath.BackColor = System.Drawing.Color.WhiteSmoke
        Me.txtExcelCommentPath.Enabled = False
        Me.txtExcelCommentPath.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.txtExcelCommentPath.Location = New System.Drawing.Point(108, 74)
        Me.txtExcelCommentPath.Name = "txtExcelCommentPath"
        Me.txtExcelCommentPath.Size = New System.Drawing.Size(457, 21)
        Me.txtExcelCommentPath.TabIndex = 1
        '
        'lbAYCOMMENT
        '
        Me.lbAYCOMMENT.AutoSize = True
        Me.lbAYCOMMENT.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbAYCOMMENT.Location = New System.Drawing.Point(3, 44)
        Me.lbAYCOMMENT.Name = "lbAYCOMMENT"
        Me.lbAYCOMMENT.Size = New System.Drawing.Size(104, 15)
        Me.lbAYCOMMENT.TabIndex = 242
        Me.lbAYCOMMENT.Text = "Assessment Year"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(3, 79)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(104, 13)
        Me.Label9.TabIndex = 0
        Me.Label9.Text = "Select MS Excel File"
        '
        'GroupBox14
        '
        Me.GroupBox14.BackColor = System.Drawing.Color.WhiteSmoke
        Me.GroupBox14.Controls.Add(Me.lblPrintPAN)
        Me.GroupBox14.Controls.Add(Me.lblPrintFinYear)
        Me.GroupBox14.Controls.Add(Me.lblPrintCompName)
        Me.GroupBox14.Controls.Add(Me.lblPrintFormNo)
        Me.GroupBox14.Location = New System.Drawing.Point(15, 289)
        Me.GroupBox14.Name = "GroupBox14"
        Me.GroupBox14.Size = New System.Drawing.Size(764, 123)
        Me.GroupBox14.TabIndex = 234
        Me.GroupBox14.TabStop = False
        Me.GroupBox14.Text = "Description"
        Me.GroupBox14.Visible = False
        '
        'lblPrintPAN
        '
        Me.lblPrintPAN.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPrintPAN.ForeColor = System.Drawing.Color.Black
        Me.lblPrintPAN.Location = New System.Drawing.Point(13, 180)
        Me.lblPrintPAN.Name = "lblPrintPAN"
        Me.lblPrintPAN.Size = New System.Drawing.Size(735, 24)
        Me.lblPrintPAN.TabIndex = 212
        Me.lblPrintPAN.Text = "PAN :" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'lblPrintFinYear
        '
        Me.lblPrintFinYear.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPrintFinYear.ForeColor = System.Drawing.Color.Black
        Me.lblPrintFinYear.Location = New System.Drawing.Point(13, 129)
        Me.lblPrintFinYear.Name = "lblPrintFinYear"
        Me.lblPrintFinYear.Size = New System.Drawing.Size(735, 24)
        Me.lblPrintFinYear.TabIndex = 211
        Me.lblPrintFinYear.Text = "Assessment Year :"
        '
        'lblPrintCompName
        '
        Me.lblPrintCompName.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPrintCompName.ForeColor = System.Drawing.Color.Black
        Me.lblPrintCompName.Location = New System.Drawing.Point(13, 78)
        Me.lblPrintCompName.Name = "lblPrintCompName"
        Me.lblPrintCompName.Size = New System.Drawing.Size(735, 24)
        Me.lblPrintCompName.TabIndex = 210
        Me.lblPrintCompName.Text = "Company Name :"
        '
        'lblPrintFormNo
        '
        Me.lblPrintFormNo.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPrintFormNo.ForeColor = System.Drawing.Color.Black
        Me.lblPrintFormNo.Location = New System.Drawing.Point(13, 27)
        Me.lblPrintFormNo.Name = "lblPrintFormNo"
        Me.lblPrintFormNo.Size = New System.Drawing.Size(735, 24)
        Me.lblPrintFormNo.TabIndex = 209
        Me.lblPrintFormNo.Text = "Form No :"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(16, 16)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(375, 30)
        Me.Label7.TabIndex = 236
        Me.Label7.Text = "Print form is available for 3CA-3CD, 3CEB and 29B for AY 2014-15." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Pri" & _
            "nt for all forms are available for AY 2013-14."
        Me.Label7.Visible = False
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.cmdSamplePDf)
        Me.GroupBox3.Controls.Add(Me.txtSamplePDF)
        Me.GroupBox3.Controls.Add(Me.Label16)
        Me.GroupBox3.Controls.Add(Me.btnBrowsePrint)
        Me.GroupBox3.Controls.Add(Me.txtPrintPath)
        Me.GroupBox3.Controls.Add(Me.Label2)
        Me.GroupBox3.Location = New System.Drawing.Point(14, 3)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(727, 66)
        Me.GroupBox3.TabIndex = 205
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Visible = False
        '
        'cmdSamplePDf
        '
        Me.cmdSamplePDf.BackColor = System.Drawing.Color.Transparent
        Me.cmdSamplePDf.BackgroundImage = CType(resources.GetObject("cmdSamplePDf.BackgroundImage"), System.Drawing.Image)
        Me.cmdSamplePDf.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.cmdSamplePDf.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdSamplePDf.FlatAppearance.BorderSize = 0
        Me.cmdSamplePDf.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdSamplePDf.ForeColor = System.Drawing.Color.Black
        Me.cmdSamplePDf.Location = New System.Drawing.Point(571, 66)
        Me.cmdSamplePDf.Name = "cmdSamplePDf"
        Me.cmdSamplePDf.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdSamplePDf.Size = New System.Drawing.Size(87, 34)
        Me.cmdSamplePDf.TabIndex = 211
        Me.cmdSamplePDf.Text = "Sample PDF"
        Me.cmdSamplePDf.UseVisualStyleBackColor = False
        '
        'txtSamplePDF
        '
        Me.txtSamplePDF.BackColor = System.Drawing.Color.WhiteSmoke
        Me.txtSamplePDF.Enabled = False
        Me.txtSamplePDF.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSamplePDF.Location = New System.Drawing.Point(108, 73)
        Me.txtSamplePDF.Name = "txtSamplePDF"
        Me.txtSamplePDF.Size = New System.Drawing.Size(457, 21)
        Me.txtSamplePDF.TabIndex = 210
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label16.Location = New System.Drawing.Point(9, 74)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(77, 15)
        Me.Label16.TabIndex = 209
        Me.Label16.Text = "Sample PDF"
        '
        'btnBrowsePrint
        '
        Me.btnBrowsePrint.BackColor = System.Drawing.Color.Transparent
        Me.btnBrowsePrint.BackgroundImage = CType(resources.GetObject("btnBrowsePrint.BackgroundImage"), System.Drawing.Image)
        Me.btnBrowsePrint.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.btnBrowsePrint.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnBrowsePrint.FlatAppearance.BorderSize = 0
        Me.btnBrowsePrint.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnBrowsePrint.ForeColor = System.Drawing.Color.Black
        Me.btnBrowsePrint.Location = New System.Drawing.Point(571, 20)
        Me.btnBrowsePrint.Name = "btnBrowsePrint"
        Me.btnBrowsePrint.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnBrowsePrint.Size = New System.Drawing.Size(87, 34)
        Me.btnBrowsePrint.TabIndex = 207
        Me.btnBrowsePrint.Text = "Browse"
        Me.btnBrowsePrint.UseVisualStyleBackColor = False
        '
        'txtPrintPath
        '
        Me.txtPrintPath.BackColor = System.Drawing.Color.WhiteSmoke
        Me.txtPrintPath.Enabled = False
        Me.txtPrintPath.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPrintPath.Location = New System.Drawing.Point(108, 27)
        Me.txtPrintPath.Name = "txtPrintPath"
        Me.txtPrintPath.Size = New System.Drawing.Size(457, 21)
        Me.txtPrintPath.TabIndex = 206
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(9, 28)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(96, 15)
        Me.Label2.TabIndex = 205
        Me.Label2.Text = "Select XML File  "
        '
        'grpDesc
        '
        Me.grpDesc.BackColor = System.Drawing.Color.WhiteSmoke
        Me.grpDesc.Controls.Add(Me.lblDescription)
        Me.grpDesc.Location = New System.Drawing.Point(262, 19)
        Me.grpDesc.Name = "grpDesc"
        Me.grpDesc.Size = New System.Drawing.Size(509, 121)
        Me.grpDesc.TabIndex = 233
        Me.grpDesc.TabStop = False
        Me.grpDesc.Text = "Description"
        '
        'lblDescription
        '
        Me.lblDescription.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDescription.ForeColor = System.Drawing.Color.Black
        Me.lblDescription.Location = New System.Drawing.Point(13, 20)
        Me.lblDescription.Name = "lblDescription"
        Me.lblDescription.Size = New System.Drawing.Size(487, 89)
        Me.lblDescription.TabIndex = 209
        '
        'lblAY
        '
        Me.lblAY.AutoSize = True
        Me.lblAY.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAY.Location = New System.Drawing.Point(12, 32)
        Me.lblAY.Name = "lblAY"
        Me.lblAY.Size = New System.Drawing.Size(104, 15)
        Me.lblAY.TabIndex = 235
        Me.lblAY.Text = "Assessment Year"
        '
        'cmbAY
        '
        Me.cmbAY.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbAY.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbAY.Location = New System.Drawing.Point(142, 29)
        Me.cmbAY.Name = "cmbAY"
        Me.cmbAY.Size = New System.Drawing.Size(101, 23)
        Me.cmbAY.TabIndex = 234
        '
        'lblExcelPath
        '
        Me.lblExcelPath.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblExcelPath.Location = New System.Drawing.Point(9, 28)
        Me.lblExcelPath.Name = "lblExcelPath"
        Me.lblExcelPath.Size = New System.Drawing.Size(120, 18)
        Me.lblExcelPath.TabIndex = 205
        Me.lblExcelPath.Text = "Select MS Excel File  "
        '
        'GroupBox9
        '
        Me.GroupBox9.Controls.Add(Me.Label4)
        Me.GroupBox9.Controls.Add(Me.Label3)
        Me.GroupBox9.Controls.Add(Me.btnOpenTemplate)
        Me.GroupBox9.Controls.Add(Me.btnOpenSample)
        Me.GroupBox9.Controls.Add(Me.txtTemplatePath)
        Me.GroupBox9.Controls.Add(Me.txtSamplePath)
        Me.GroupBox9.Location = New System.Drawing.Point(15, 195)
        Me.GroupBox9.Name = "GroupBox9"
        Me.GroupBox9.Size = New System.Drawing.Size(764, 114)
        Me.GroupBox9.TabIndex = 237
        Me.GroupBox9.TabStop = False
        Me.GroupBox9.Text = "Template && Sample"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(9, 77)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(58, 15)
        Me.Label4.TabIndex = 233
        Me.Label4.Text = "Template"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(9, 30)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(50, 15)
        Me.Label3.TabIndex = 232
        Me.Label3.Text = "Sample"
        '
        'btnOpenTemplate
        '
        Me.btnOpenTemplate.BackColor = System.Drawing.Color.Transparent
        Me.btnOpenTemplate.BackgroundImage = CType(resources.GetObject("btnOpenTemplate.BackgroundImage"), System.Drawing.Image)
        Me.btnOpenTemplate.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.btnOpenTemplate.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnOpenTemplate.FlatAppearance.BorderSize = 0
        Me.btnOpenTemplate.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnOpenTemplate.ForeColor = System.Drawing.Color.Black
        Me.btnOpenTemplate.Location = New System.Drawing.Point(661, 67)
        Me.btnOpenTemplate.Name = "btnOpenTemplate"
        Me.btnOpenTemplate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnOpenTemplate.Size = New System.Drawing.Size(86, 34)
        Me.btnOpenTemplate.TabIndex = 211
        Me.btnOpenTemplate.Text = "Open"
        Me.btnOpenTemplate.UseVisualStyleBackColor = False
        '
        'btnOpenSample
        '
        Me.btnOpenSample.BackColor = System.Drawing.Color.Transparent
        Me.btnOpenSample.BackgroundImage = CType(resources.GetObject("btnOpenSample.BackgroundImage"), System.Drawing.Image)
        Me.btnOpenSample.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.btnOpenSample.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnOpenSample.FlatAppearance.BorderSize = 0
        Me.btnOpenSample.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnOpenSample.ForeColor = System.Drawing.Color.Black
        Me.btnOpenSample.Location = New System.Drawing.Point(661, 20)
        Me.btnOpenSample.Name = "btnOpenSample"
        Me.btnOpenSample.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnOpenSample.Size = New System.Drawing.Size(86, 34)
        Me.btnOpenSample.TabIndex = 210
        Me.btnOpenSample.Text = "Open"
        Me.btnOpenSample.UseVisualStyleBackColor = False
        '
        'txtTemplatePath
        '
        Me.txtTemplatePath.BackColor = System.Drawing.Color.WhiteSmoke
        Me.txtTemplatePath.Enabled = False
        Me.txtTemplatePath.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTemplatePath.Location = New System.Drawing.Point(76, 74)
        Me.txtTemplatePath.Name = "txtTemplatePath"
        Me.txtTemplatePath.Size = New System.Drawing.Size(566, 21)
        Me.txtTemplatePath.TabIndex = 207
        Me.txtTemplatePath.Text = "Path for Template"
        '
        'txtSamplePath
        '
        Me.txtSamplePath.BackColor = System.Drawing.Color.WhiteSmoke
        Me.txtSamplePath.Enabled = False
        Me.txtSamplePath.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSamplePath.Location = New System.Drawing.Point(76, 27)
        Me.txtSamplePath.Name = "txtSamplePath"
        Me.txtSamplePath.Size = New System.Drawing.Size(568, 21)
        Me.txtSamplePath.TabIndex = 206
        Me.txtSamplePath.Text = "Path For Sample"
        '
        'lblStatus
        '
        Me.lblStatus.AutoSize = True
        Me.lblStatus.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.lblStatus.Location = New System.Drawing.Point(12, 422)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(41, 15)
        Me.lblStatus.TabIndex = 239
        Me.lblStatus.Text = "status"
        Me.lblStatus.Visible = False
        '
        'TabControl2
        '
        Me.TabControl2.Alignment = System.Windows.Forms.TabAlignment.Left
        Me.TabControl2.Controls.Add(Me.TabPage5)
        Me.TabControl2.Controls.Add(Me.TabPage6)
        Me.TabControl2.Controls.Add(Me.TabPage7)
        Me.TabControl2.Controls.Add(Me.TabPage1)
        Me.TabControl2.Controls.Add(Me.TabPage2)
        Me.TabControl2.Controls.Add(Me.TabPage3)
        Me.TabControl2.DrawMode = System.Windows.Forms.TabDrawMode.OwnerDrawFixed
        Me.TabControl2.ItemSize = New System.Drawing.Size(50, 150)
        Me.TabControl2.Location = New System.Drawing.Point(4, 148)
        Me.TabControl2.Multiline = True
        Me.TabControl2.Name = "TabControl2"
        Me.TabControl2.SelectedIndex = 0
        Me.TabControl2.Size = New System.Drawing.Size(973, 464)
        Me.TabControl2.TabIndex = 210
        '
        'TabPage5
        '
        Me.TabPage5.BackColor = System.Drawing.Color.White
        Me.TabPage5.Controls.Add(Me.lblStatus)
        Me.TabPage5.Controls.Add(Me.GroupBox7)
        Me.TabPage5.Location = New System.Drawing.Point(154, 4)
        Me.TabPage5.Name = "TabPage5"
        Me.TabPage5.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage5.Size = New System.Drawing.Size(815, 456)
        Me.TabPage5.TabIndex = 0
        '
        'GroupBox7
        '
        Me.GroupBox7.Controls.Add(Me.GroupBox9)
        Me.GroupBox7.Controls.Add(Me.grpCreateXML)
        Me.GroupBox7.Controls.Add(Me.txtCity)
        Me.GroupBox7.Controls.Add(Me.Label6)
        Me.GroupBox7.Controls.Add(Me.Label5)
        Me.GroupBox7.Controls.Add(Me.dtpDate)
        Me.GroupBox7.Controls.Add(Me.cmbFormNo)
        Me.GroupBox7.Controls.Add(Me.lblFormNo)
        Me.GroupBox7.Controls.Add(Me.grpDesc)
        Me.GroupBox7.Controls.Add(Me.lblAY)
        Me.GroupBox7.Controls.Add(Me.cmbAY)
        Me.GroupBox7.Location = New System.Drawing.Point(11, 8)
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.Size = New System.Drawing.Size(796, 411)
        Me.GroupBox7.TabIndex = 231
        Me.GroupBox7.TabStop = False
        '
        'grpCreateXML
        '
        Me.grpCreateXML.Controls.Add(Me.btnCreateXML)
        Me.grpCreateXML.Controls.Add(Me.btnBrowseExcel)
        Me.grpCreateXML.Controls.Add(Me.txtExcelFilePath)
        Me.grpCreateXML.Controls.Add(Me.lblExcelPath)
        Me.grpCreateXML.Location = New System.Drawing.Point(15, 325)
        Me.grpCreateXML.Name = "grpCreateXML"
        Me.grpCreateXML.Size = New System.Drawing.Size(764, 70)
        Me.grpCreateXML.TabIndex = 236
        Me.grpCreateXML.TabStop = False
        Me.grpCreateXML.Text = "Create XML"
        '
        'btnCreateXML
        '
        Me.btnCreateXML.BackColor = System.Drawing.Color.Transparent
        Me.btnCreateXML.BackgroundImage = CType(resources.GetObject("btnCreateXML.BackgroundImage"), System.Drawing.Image)
        Me.btnCreateXML.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.btnCreateXML.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnCreateXML.FlatAppearance.BorderSize = 0
        Me.btnCreateXML.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCreateXML.ForeColor = System.Drawing.Color.Black
        Me.btnCreateXML.Location = New System.Drawing.Point(661, 19)
        Me.btnCreateXML.Name = "btnCreateXML"
        Me.btnCreateXML.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnCreateXML.Size = New System.Drawing.Size(86, 34)
        Me.btnCreateXML.TabIndex = 208
        Me.btnCreateXML.Text = "Create XML"
        Me.btnCreateXML.UseVisualStyleBackColor = False
        '
        'btnBrowseExcel
        '
        Me.btnBrowseExcel.BackColor = System.Drawing.Color.Transparent
        Me.btnBrowseExcel.BackgroundImage = CType(resources.GetObject("btnBrowseExcel.BackgroundImage"), System.Drawing.Image)
        Me.btnBrowseExcel.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.btnBrowseExcel.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnBrowseExcel.FlatAppearance.BorderSize = 0
        Me.btnBrowseExcel.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnBrowseExcel.ForeColor = System.Drawing.Color.Black
        Me.btnBrowseExcel.Location = New System.Drawing.Point(571, 19)
        Me.btnBrowseExcel.Name = "btnBrowseExcel"
        Me.btnBrowseExcel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnBrowseExcel.Size = New System.Drawing.Size(86, 34)
        Me.btnBrowseExcel.TabIndex = 207
        Me.btnBrowseExcel.Text = "Browse"
        Me.btnBrowseExcel.UseVisualStyleBackColor = False
        '
        'txtExcelFilePath
        '
        Me.txtExcelFilePath.BackColor = System.Drawing.Color.WhiteSmoke
        Me.txtExcelFilePath.Enabled = False
        Me.txtExcelFilePath.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtExcelFilePath.Location = New System.Drawing.Point(127, 25)
        Me.txtExcelFilePath.Name = "txtExcelFilePath"
        Me.txtExcelFilePath.Size = New System.Drawing.Size(438, 21)
        Me.txtExcelFilePath.TabIndex = 206
        '
        'TabPage7
        '
        Me.TabPage7.BackColor = System.Drawing.Color.White
        Me.TabPage7.Controls.Add(Me.lblStatusConvertFile)
        Me.TabPage7.Controls.Add(Me.GroupBox5)
        Me.TabPage7.Location = New System.Drawing.Point(154, 4)
        Me.TabPage7.Name = "TabPage7"
        Me.TabPage7.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage7.Size = New System.Drawing.Size(815, 456)
        Me.TabPage7.TabIndex = 2
        '
        'lblStatusConvertFile
        '
        Me.lblStatusConvertFile.AutoSize = True
        Me.lblStatusConvertFile.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.lblStatusConvertFile.Location = New System.Drawing.Point(8, 422)
        Me.lblStatusConvertFile.Name = "lblStatusConvertFile"
        Me.lblStatusConvertFile.Size = New System.Drawing.Size(41, 15)
        Me.lblStatusConvertFile.TabIndex = 242
        Me.lblStatusConvertFile.Text = "status"
        Me.lblStatusConvertFile.Visible = False
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.GroupBox12)
        Me.GroupBox5.Controls.Add(Me.GroupBox2)
        Me.GroupBox5.Location = New System.Drawing.Point(11, 8)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(796, 411)
        Me.GroupBox5.TabIndex = 228
        Me.GroupBox5.TabStop = False
        '
        'GroupBox12
        '
        Me.GroupBox12.BackColor = System.Drawing.Color.WhiteSmoke
        Me.GroupBox12.Controls.Add(Me.Label8)
        Me.GroupBox12.Location = New System.Drawing.Point(15, 13)
        Me.GroupBox12.Name = "GroupBox12"
        Me.GroupBox12.Size = New System.Drawing.Size(764, 92)
        Me.GroupBox12.TabIndex = 247
        Me.GroupBox12.TabStop = False
        '
        'Label8
        '
        Me.Label8.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.ForeColor = System.Drawing.Color.Black
        Me.Label8.Location = New System.Drawing.Point(13, 16)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(735, 72)
        Me.Label8.TabIndex = 209
        Me.Label8.Text = resources.GetString("Label8.Text")
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.chkPrevYear)
        Me.GroupBox2.Controls.Add(Me.btnCreateExcel)
        Me.GroupBox2.Controls.Add(Me.btnBrowseXML)
        Me.GroupBox2.Controls.Add(Me.txtXMLFilePath)
        Me.GroupBox2.Controls.Add(Me.Label1)
        Me.GroupBox2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox2.Location = New System.Drawing.Point(15, 111)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(764, 96)
        Me.GroupBox2.TabIndex = 246
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "XML To Excel"
        '
        'chkPrevYear
        '
        Me.chkPrevYear.AutoSize = True
        Me.chkPrevYear.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkPrevYear.Location = New System.Drawing.Point(448, 66)
        Me.chkPrevYear.Name = "chkPrevYear"
        Me.chkPrevYear.Size = New System.Drawing.Size(293, 17)
        Me.chkPrevYear.TabIndex = 247
        Me.chkPrevYear.Text = "Convert Previous Year XML file to Latest Excel Template"
        Me.chkPrevYear.UseVisualStyleBackColor = True
        '
        'btnCreateExcel
        '
        Me.btnCreateExcel.BackColor = System.Drawing.Color.Transparent
        Me.btnCreateExcel.BackgroundImage = CType(resources.GetObject("btnCreateExcel.BackgroundImage"), System.Drawing.Image)
        Me.btnCreateExcel.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.btnCreateExcel.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnCreateExcel.FlatAppearance.BorderSize = 0
        Me.btnCreateExcel.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCreateExcel.ForeColor = System.Drawing.Color.Black
        Me.btnCreateExcel.Location = New System.Drawing.Point(661, 19)
        Me.btnCreateExcel.Name = "btnCreateExcel"
        Me.btnCreateExcel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnCreateExcel.Size = New System.Drawing.Size(87, 34)
        Me.btnCreateExcel.TabIndex = 209
        Me.btnCreateExcel.Text = "Create Excel"
        Me.btnCreateExcel.UseVisualStyleBackColor = False
        '
        'btnBrowseXML
        '
        Me.btnBrowseXML.BackColor = System.Drawing.Color.Transparent
        Me.btnBrowseXML.BackgroundImage = CType(resources.GetObject("btnBrowseXML.BackgroundImage"), System.Drawing.Image)
        Me.btnBrowseXML.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.btnBrowseXML.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnBrowseXML.FlatAppearance.BorderSize = 0
        Me.btnBrowseXML.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnBrowseXML.ForeColor = System.Drawing.Color.Black
        Me.btnBrowseXML.Location = New System.Drawing.Point(571, 19)
        Me.btnBrowseXML.Name = "btnBrowseXML"
        Me.btnBrowseXML.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnBrowseXML.Size = New System.Drawing.Size(87, 34)
        Me.btnBrowseXML.TabIndex = 207
        Me.btnBrowseXML.Text = "Browse"
        Me.btnBrowseXML.UseVisualStyleBackColor = False
        '
        'txtXMLFilePath
        '
        Me.txtXMLFilePath.BackColor = System.Drawing.Color.WhiteSmoke
        Me.txtXMLFilePath.Enabled = False
        Me.txtXMLFilePath.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtXMLFilePath.Location = New System.Drawing.Point(108, 26)
        Me.txtXMLFilePath.Name = "txtXMLFilePath"
        Me.txtXMLFilePath.Size = New System.Drawing.Size(457, 21)
        Me.txtXMLFilePath.TabIndex = 206
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(9, 28)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(96, 15)
        Me.Label1.TabIndex = 205
        Me.Label1.Text = "Select XML File  "
        '
        'TabPage1
        '
        Me.TabPage1.BackColor = System.Drawing.Color.White
        Me.TabPage1.Controls.Add(Me.GroupBox4)
        Me.TabPage1.Controls.Add(Me.lblExToExStatus)
        Me.TabPage1.Location = New System.Drawing.Point(154, 4)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Size = New System.Drawing.Size(815, 456)
        Me.TabPage1.TabIndex = 6
        Me.TabPage1.Text = "TabPage1"
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.GroupBox13)
        Me.GroupBox4.Controls.Add(Me.GroupBox10)
        Me.GroupBox4.Location = New System.Drawing.Point(11, 8)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(796, 403)
        Me.GroupBox4.TabIndex = 245
        Me.GroupBox4.TabStop = False
        '
        'GroupBox13
        '
        Me.GroupBox13.BackColor = System.Drawing.Color.WhiteSmoke
        Me.GroupBox13.Controls.Add(Me.Label10)
        Me.GroupBox13.Location = New System.Drawing.Point(15, 13)
        Me.GroupBox13.Name = "GroupBox13"
        Me.GroupBox13.Size = New System.Drawing.Size(764, 103)
        Me.GroupBox13.TabIndex = 248
        Me.GroupBox13.TabStop = False
        '
        'Label10
        '
        Me.Label10.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.ForeColor = System.Drawing.Color.Black
        Me.Label10.Location = New System.Drawing.Point(12, 17)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(735, 70)
        Me.Label10.TabIndex = 209
        Me.Label10.Text = resources.GetString("Label10.Text")
        '
        'GroupBox10
        '
        Me.GroupBox10.Controls.Add(Me.cmbFormNo2)
        Me.GroupBox10.Controls.Add(Me.Label13)
        Me.GroupBox10.Controls.Add(Me.Label14)
        Me.GroupBox10.Controls.Add(Me.cmbAY2)
        Me.GroupBox10.Controls.Add(Me.cmdGetNewExcel)
        Me.GroupBox10.Controls.Add(Me.cmdBrowseOldExcel)
        Me.GroupBox10.Controls.Add(Me.txtOlderExcelFile)
        Me.GroupBox10.Controls.Add(Me.Label12)
        Me.GroupBox10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox10.Location = New System.Drawing.Point(15, 130)
        Me.GroupBox10.Name = "GroupBox10"
        Me.GroupBox10.Size = New System.Drawing.Size(764, 94)
        Me.GroupBox10.TabIndex = 245
        Me.GroupBox10.TabStop = False
        Me.GroupBox10.Text = "Excel To Excel"
        '
        'cmbFormNo2
        '
        Me.cmbFormNo2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbFormNo2.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbFormNo2.Location = New System.Drawing.Point(323, 27)
        Me.cmbFormNo2.Name = "cmbFormNo2"
        Me.cmbFormNo2.Size = New System.Drawing.Size(101, 23)
        Me.cmbFormNo2.TabIndex = 236
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.Location = New System.Drawing.Point(255, 31)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(58, 15)
        Me.Label13.TabIndex = 237
        Me.Label13.Text = "Form No."
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.Location = New System.Drawing.Point(7, 31)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(104, 15)
        Me.Label14.TabIndex = 239
        Me.Label14.Text = "Assessment Year"
        '
        'cmbAY2
        '
        Me.cmbAY2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbAY2.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbAY2.Location = New System.Drawing.Point(111, 27)
        Me.cmbAY2.Name = "cmbAY2"
        Me.cmbAY2.Size = New System.Drawing.Size(101, 23)
        Me.cmbAY2.TabIndex = 238
        '
        'cmdGetNewExcel
        '
        Me.cmdGetNewExcel.BackColor = System.Drawing.Color.Transparent
        Me.cmdGetNewExcel.BackgroundImage = CType(resources.GetObject("cmdGetNewExcel.BackgroundImage"), System.Drawing.Image)
        Me.cmdGetNewExcel.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.cmdGetNewExcel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdGetNewExcel.FlatAppearance.BorderSize = 0
        Me.cmdGetNewExcel.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdGetNewExcel.ForeColor = System.Drawing.Color.Black
        Me.cmdGetNewExcel.Location = New System.Drawing.Point(661, 50)
        Me.cmdGetNewExcel.Name = "cmdGetNewExcel"
        Me.cmdGetNewExcel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdGetNewExcel.Size = New System.Drawing.Size(90, 34)
        Me.cmdGetNewExcel.TabIndex = 208
        Me.cmdGetNewExcel.Text = "Get Excel"
        Me.cmdGetNewExcel.UseVisualStyleBackColor = False
        '
        'cmdBrowseOldExcel
        '
        Me.cmdBrowseOldExcel.BackColor = System.Drawing.Color.Transparent
        Me.cmdBrowseOldExcel.BackgroundImage = CType(resources.GetObject("cmdBrowseOldExcel.BackgroundImage"), System.Drawing.Image)
        Me.cmdBrowseOldExcel.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.cmdBrowseOldExcel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdBrowseOldExcel.FlatAppearance.BorderSize = 0
        Me.cmdBrowseOldExcel.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdBrowseOldExcel.ForeColor = System.Drawing.Color.Black
        Me.cmdBrowseOldExcel.Location = New System.Drawing.Point(571, 50)
        Me.cmdBrowseOldExcel.Name = "cmdBrowseOldExcel"
        Me.cmdBrowseOldExcel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdBrowseOldExcel.Size = New System.Drawing.Size(86, 34)
        Me.cmdBrowseOldExcel.TabIndex = 207
        Me.cmdBrowseOldExcel.Text = "Browse"
        Me.cmdBrowseOldExcel.UseVisualStyleBackColor = False
        '
        'txtOlderExcelFile
        '
        Me.txtOlderExcelFile.BackColor = System.Drawing.Color.WhiteSmoke
        Me.txtOlderExcelFile.Enabled = False
        Me.txtOlderExcelFile.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtOlderExcelFile.Location = New System.Drawing.Point(108, 57)
        Me.txtOlderExcelFile.Name = "txtOlderExcelFile"
        Me.txtOlderExcelFile.Size = New System.Drawing.Size(457, 21)
        Me.txtOlderExcelFile.TabIndex = 206
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.Location = New System.Drawing.Point(6, 60)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(102, 15)
        Me.Label12.TabIndex = 205
        Me.Label12.Text = "Select Excel File  "
        '
        'lblExToExStatus
        '
        Me.lblExToExStatus.AutoSize = True
        Me.lblExToExStatus.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.lblExToExStatus.Location = New System.Drawing.Point(8, 424)
        Me.lblExToExStatus.Name = "lblExToExStatus"
        Me.lblExToExStatus.Size = New System.Drawing.Size(41, 15)
        Me.lblExToExStatus.TabIndex = 244
        Me.lblExToExStatus.Text = "status"
        Me.lblExToExStatus.Visible = False
        '
        'TabPage3
        '
        Me.TabPage3.BackColor = System.Drawing.Color.White
        Me.TabPage3.Controls.Add(Me.GroupBox17)
        Me.TabPage3.Location = New System.Drawing.Point(154, 4)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Size = New System.Drawing.Size(815, 456)
        Me.TabPage3.TabIndex = 7
        '
        'GroupBox17
        '
        Me.GroupBox17.Controls.Add(Me.wbSupports)
        Me.GroupBox17.Location = New System.Drawing.Point(11, 8)
        Me.GroupBox17.Name = "GroupBox17"
        Me.GroupBox17.Size = New System.Drawing.Size(796, 411)
        Me.GroupBox17.TabIndex = 214
        Me.GroupBox17.TabStop = False
        '
        'wbSupports
        '
        Me.wbSupports.Dock = System.Windows.Forms.DockStyle.Fill
        Me.wbSupports.IsWebBrowserContextMenuEnabled = False
        Me.wbSupports.Location = New System.Drawing.Point(3, 16)
        Me.wbSupports.MinimumSize = New System.Drawing.Size(20, 20)
        Me.wbSupports.Name = "wbSupports"
        Me.wbSupports.Size = New System.Drawing.Size(790, 392)
        Me.wbSupports.TabIndex = 2
        Me.wbSupports.WebBrowserShortcutsEnabled = False
        '
        'pbFNF
        '
        Me.pbFNF.BackColor = System.Drawing.Color.White
        Me.pbFNF.BackgroundImage = CType(resources.GetObject("pbFNF.BackgroundImage"), System.Drawing.Image)
        Me.pbFNF.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pbFNF.Location = New System.Drawing.Point(4, 4)
        Me.pbFNF.Name = "pbFNF"
        Me.pbFNF.Size = New System.Drawing.Size(973, 93)
        Me.pbFNF.TabIndex = 211
        Me.pbFNF.TabStop = False
        '
        'cmdExit
        '
        Me.cmdExit.BackColor = System.Drawing.Color.Transparent
        Me.cmdExit.BackgroundImage = CType(resources.GetObject("cmdExit.BackgroundImage"), System.Drawing.Image)
        Me.cmdExit.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.cmdExit.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdExit.FlatAppearance.BorderSize = 0
        Me.cmdExit.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdExit.ForeColor = System.Drawing.Color.Black
        Me.cmdExit.Location = New System.Drawing.Point(884, 618)
        Me.cmdExit.Name = "cmdExit"
        Me.cmdExit.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdExit.Size = New System.Drawing.Size(81, 34)
        Me.cmdExit.TabIndex = 215
        Me.cmdExit.Text = "E&xit"
        Me.cmdExit.UseVisualStyleBackColor = False
        '
        'cmdBack
        '
        Me.cmdBack.BackColor = System.Drawing.Color.Transparent
        Me.cmdBack.BackgroundImage = CType(resources.GetObject("cmdBack.BackgroundImage"), System.Drawing.Image)
        Me.cmdBack.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.cmdBack.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdBack.FlatAppearance.BorderSize = 0
        Me.cmdBack.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdBack.ForeColor = System.Drawing.Color.Black
        Me.cmdBack.Location = New System.Drawing.Point(790, 618)
        Me.cmdBack.Name = "cmdBack"
        Me.cmdBack.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdBack.Size = New System.Drawing.Size(87, 34)
        Me.cmdBack.TabIndex = 214
        Me.cmdBack.Text = "&Back"
        Me.cmdBack.UseVisualStyleBackColor = False
        '
        'Userstatus1
        '
        Me.Userstatus1.BackgroundImage = CType(resources.GetObject("Userstatus1.BackgroundImage"), System.Drawing.Image)
        Me.Userstatus1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Userstatus1.Location = New System.Drawing.Point(-1, 613)
        Me.Userstatus1.Name = "Userstatus1"
        Me.Userstatus1.Size = New System.Drawing.Size(991, 43)
        Me.Userstatus1.TabIndex = 216
        '
        'frmMainForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(981, 657)
        Me.Controls.Add(Me.pbFNF)
        Me.Controls.Add(Me.ProgressBar1)
        Me.Controls.Add(Me.cmdExit)
        Me.Controls.Add(Me.cmdBack)
        Me.Controls.Add(Me.TabControl2)
        Me.Controls.Add(Me.Panel4)
        Me.Controls.Add(Me.Userstatus1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "frmMainForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "eFiling Tax Audit"
        CType(Me.dgSummary, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        Me.Panel4.ResumeLayout(False)
        Me.Panel4.PerformLayout()
        Me.TabPage6.ResumeLayout(False)
        Me.TabPage6.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.grpCreateComments.ResumeLayout(False)
        Me.grpCreateComments.PerformLayout()
        Me.GroupBox14.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.grpDesc.ResumeLayout(False)
        Me.GroupBox9.ResumeLayout(False)
        Me.GroupBox9.PerformLayout()
        Me.TabControl2.ResumeLayout(False)
        Me.TabPage5.ResumeLayout(False)
        Me.TabPage5.PerformLayout()
        Me.GroupBox7.ResumeLayout(False)
        Me.GroupBox7.PerformLayout()
        Me.grpCreateXML.ResumeLayout(False)
        Me.grpCreateXML.PerformLayout()
        Me.TabPage7.ResumeLayout(False)
        Me.TabPage7.PerformLayout()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox12.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox13.ResumeLayout(False)
        Me.GroupBox10.ResumeLayout(False)
        Me.GroupBox10.PerformLayout()
        Me.TabPage3.ResumeLayout(False)
        Me.GroupBox17.ResumeLayout(False)
        CType(Me.pbFNF, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
