Partial Class frmGeneralInfo
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmGeneralInfo))
    Me.pnlFirstScreen = New System.Windows.Forms.Panel()
    Me.txtCity = New System.Windows.Forms.TextBox()
    Me.Label6 = New System.Windows.Forms.Label()
    Me.Label5 = New System.Windows.Forms.Label()
    Me.dtpDate = New System.Windows.Forms.DateTimePicker()
    Me.lblStatus = New System.Windows.Forms.Label()
    Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
    Me.grpAction = New System.Windows.Forms.GroupBox()
    Me.Label22 = New System.Windows.Forms.Label()
    Me.grpCreateExcel = New System.Windows.Forms.GroupBox()
    Me.btnCreateExcel1 = New System.Windows.Forms.Button()
    Me.btnBrowseXML1 = New System.Windows.Forms.Button()
    Me.txtXMLFilePath1 = New System.Windows.Forms.TextBox()
    Me.Label4 = New System.Windows.Forms.Label()
    Me.grpCreateXML = New System.Windows.Forms.GroupBox()
    Me.btnCreateXML = New System.Windows.Forms.Button()
    Me.btnBrowseExcel = New System.Windows.Forms.Button()
    Me.txtExcelFilePath = New System.Windows.Forms.TextBox()
    Me.lblExcelPath = New System.Windows.Forms.Label()
    Me.optConvertXML = New System.Windows.Forms.RadioButton()
    Me.optCreateXML = New System.Windows.Forms.RadioButton()
    Me.cmbFormNo = New System.Windows.Forms.ComboBox()
    Me.lblFormNo = New System.Windows.Forms.Label()
    Me.grpDesc = New System.Windows.Forms.GroupBox()
    Me.lblDescription = New System.Windows.Forms.Label()
    Me.lblAY = New System.Windows.Forms.Label()
    Me.cmbAY = New System.Windows.Forms.ComboBox()
    Me.grpPrint = New System.Windows.Forms.GroupBox()
    Me.Label9 = New System.Windows.Forms.Label()
    Me.btnPrint = New System.Windows.Forms.Button()
    Me.Label29 = New System.Windows.Forms.Label()
    Me.Label28 = New System.Windows.Forms.Label()
    Me.Label27 = New System.Windows.Forms.Label()
    Me.Label26 = New System.Windows.Forms.Label()
    Me.Label25 = New System.Windows.Forms.Label()
    Me.Label24 = New System.Windows.Forms.Label()
    Me.Label23 = New System.Windows.Forms.Label()
    Me.Panel4 = New System.Windows.Forms.Panel()
    Me.chkDoNotShow = New System.Windows.Forms.CheckBox()
    Me.pctProcess = New System.Windows.Forms.PictureBox()
    Me.lblDownload = New System.Windows.Forms.Label()
    Me.lblHeading = New System.Windows.Forms.Label()
    Me.pnlGeneInfo = New System.Windows.Forms.Panel()
    Me.lblDis1 = New System.Windows.Forms.Label()
    Me.lblDis2 = New System.Windows.Forms.Label()
    Me.lblDis3 = New System.Windows.Forms.Label()
    Me.Label1 = New System.Windows.Forms.Label()
    Me.Label2 = New System.Windows.Forms.Label()
    Me.Label3 = New System.Windows.Forms.Label()
    Me.pb1 = New System.Windows.Forms.PictureBox()
    Me.PictureBox1 = New System.Windows.Forms.PictureBox()
    Me.PictureBox2 = New System.Windows.Forms.PictureBox()
    Me.PictureBox3 = New System.Windows.Forms.PictureBox()
    Me.PictureBox4 = New System.Windows.Forms.PictureBox()
    Me.Label7 = New System.Windows.Forms.Label()
    Me.lblLicence = New System.Windows.Forms.LinkLabel()
    Me.PictureBox5 = New System.Windows.Forms.PictureBox()
    Me.pnlInstructions = New System.Windows.Forms.Panel()
    Me.lblReleaseNote = New System.Windows.Forms.LinkLabel()
    Me.lblFeatures = New System.Windows.Forms.LinkLabel()
    Me.btnAccept = New System.Windows.Forms.Button()
    Me.btnCancel = New System.Windows.Forms.Button()
    Me.Button1 = New System.Windows.Forms.Button()
    Me.lblLatestVersion = New System.Windows.Forms.Label()
    Me.Label10 = New System.Windows.Forms.Label()
    Me.btnDownload = New System.Windows.Forms.Button()
    Me.btnUpgrade = New System.Windows.Forms.Button()
    Me.Label21 = New System.Windows.Forms.Label()
    Me.grpUpgrade = New System.Windows.Forms.GroupBox()
    Me.lblRegister = New System.Windows.Forms.Label()
    Me.btnRegister = New System.Windows.Forms.Button()
    Me.Label8 = New System.Windows.Forms.Label()
    Me.Panel2 = New System.Windows.Forms.Panel()
    Me.Label15 = New System.Windows.Forms.Label()
    Me.Label11 = New System.Windows.Forms.Label()
    Me.TextBox1 = New System.Windows.Forms.TextBox()
    Me.lblFileSelection = New System.Windows.Forms.Label()
    Me.Label14 = New System.Windows.Forms.Label()
    Me.Label13 = New System.Windows.Forms.Label()
    Me.Label16 = New System.Windows.Forms.Label()
    Me.Label12 = New System.Windows.Forms.Label()
    Me.lblRegkey = New System.Windows.Forms.Label()
    Me.txtRegistrationKey = New System.Windows.Forms.TextBox()
    Me.btnSubmit = New System.Windows.Forms.Button()
    Me.lblPrivacy = New System.Windows.Forms.LinkLabel()
    Me.grpRegistration = New System.Windows.Forms.GroupBox()
    Me.Panel8 = New System.Windows.Forms.Panel()
    Me.Label40 = New System.Windows.Forms.Label()
    Me.Label30 = New System.Windows.Forms.Label()
    Me.cmbAYExcel = New System.Windows.Forms.ComboBox()
    Me.optSample = New System.Windows.Forms.RadioButton()
    Me.optTemplate = New System.Windows.Forms.RadioButton()
    Me.Label31 = New System.Windows.Forms.Label()
    Me.Label32 = New System.Windows.Forms.Label()
    Me.lblDescTemplate = New System.Windows.Forms.Label()
    Me.dgExcelDetails = New System.Windows.Forms.DataGridView()
    Me.pnlFeatures = New System.Windows.Forms.Panel()
    Me.GroupBox5 = New System.Windows.Forms.GroupBox()
    Me.GroupBox10 = New System.Windows.Forms.GroupBox()
    Me.Label34 = New System.Windows.Forms.Label()
    Me.txtOlderExcelFile = New System.Windows.Forms.TextBox()
    Me.cmdBrowseOldExcel = New System.Windows.Forms.Button()
    Me.cmdGetNewExcel = New System.Windows.Forms.Button()
    Me.cmbAY2 = New System.Windows.Forms.ComboBox()
    Me.Label33 = New System.Windows.Forms.Label()
    Me.Label20 = New System.Windows.Forms.Label()
    Me.cmbFormNo2 = New System.Windows.Forms.ComboBox()
    Me.GroupBox2 = New System.Windows.Forms.GroupBox()
    Me.Label19 = New System.Windows.Forms.Label()
    Me.txtXMLFilePath = New System.Windows.Forms.TextBox()
    Me.btnBrowseXML = New System.Windows.Forms.Button()
    Me.btnCreateExcel = New System.Windows.Forms.Button()
    Me.chkPrevYear = New System.Windows.Forms.CheckBox()
    Me.GroupBox12 = New System.Windows.Forms.GroupBox()
    Me.Label18 = New System.Windows.Forms.Label()
    Me.GroupBox13 = New System.Windows.Forms.GroupBox()
    Me.Label17 = New System.Windows.Forms.Label()
    Me.lblClose = New System.Windows.Forms.LinkLabel()
    Me.pnlTemplate = New System.Windows.Forms.Panel()
    Me.pbMISAZO = New System.Windows.Forms.PictureBox()
    Me.pnlFirstScreen.SuspendLayout()
    Me.grpAction.SuspendLayout()
    Me.grpCreateExcel.SuspendLayout()
    Me.grpCreateXML.SuspendLayout()
    Me.grpDesc.SuspendLayout()
    Me.grpPrint.SuspendLayout()
    CType(Me.pctProcess, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.pnlGeneInfo.SuspendLayout()
    CType(Me.pb1, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.PictureBox5, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.pnlInstructions.SuspendLayout()
    Me.grpUpgrade.SuspendLayout()
    Me.Panel2.SuspendLayout()
    Me.grpRegistration.SuspendLayout()
    Me.Panel8.SuspendLayout()
    CType(Me.dgExcelDetails, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.pnlFeatures.SuspendLayout()
    Me.GroupBox5.SuspendLayout()
    Me.GroupBox10.SuspendLayout()
    Me.GroupBox2.SuspendLayout()
    Me.GroupBox12.SuspendLayout()
    Me.GroupBox13.SuspendLayout()
    Me.pnlTemplate.SuspendLayout()
    CType(Me.pbMISAZO, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.SuspendLayout()
    '
    'pnlFirstScreen
    '
    Me.pnlFirstScreen.BackColor = System.Drawing.Color.White
    Me.pnlFirstScreen.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
    Me.pnlFirstScreen.Controls.Add(Me.grpRegistration)
    Me.pnlFirstScreen.Controls.Add(Me.grpUpgrade)
    Me.pnlFirstScreen.Controls.Add(Me.Button1)
    Me.pnlFirstScreen.Controls.Add(Me.txtCity)
    Me.pnlFirstScreen.Controls.Add(Me.Label6)
    Me.pnlFirstScreen.Controls.Add(Me.Label5)
    Me.pnlFirstScreen.Controls.Add(Me.dtpDate)
    Me.pnlFirstScreen.Controls.Add(Me.lblStatus)
    Me.pnlFirstScreen.Controls.Add(Me.ProgressBar1)
    Me.pnlFirstScreen.Controls.Add(Me.grpAction)
    Me.pnlFirstScreen.Controls.Add(Me.cmbFormNo)
    Me.pnlFirstScreen.Controls.Add(Me.lblFormNo)
    Me.pnlFirstScreen.Controls.Add(Me.grpDesc)
    Me.pnlFirstScreen.Controls.Add(Me.lblAY)
    Me.pnlFirstScreen.Controls.Add(Me.cmbAY)
    Me.pnlFirstScreen.Controls.Add(Me.grpPrint)
    Me.pnlFirstScreen.Location = New System.Drawing.Point(151, 1)
    Me.pnlFirstScreen.Name = "pnlFirstScreen"
    Me.pnlFirstScreen.Size = New System.Drawing.Size(641, 442)
    Me.pnlFirstScreen.TabIndex = 165
    Me.pnlFirstScreen.Visible = False
    '
    'txtCity
    '
    Me.txtCity.Location = New System.Drawing.Point(139, 67)
    Me.txtCity.MaxLength = 25
    Me.txtCity.Name = "txtCity"
    Me.txtCity.Size = New System.Drawing.Size(85, 20)
    Me.txtCity.TabIndex = 208
    '
    'Label6
    '
    Me.Label6.AutoSize = True
    Me.Label6.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Label6.Location = New System.Drawing.Point(17, 66)
    Me.Label6.Name = "Label6"
    Me.Label6.Size = New System.Drawing.Size(98, 15)
    Me.Label6.TabIndex = 207
    Me.Label6.Text = "Intermediary City"
    '
    'Label5
    '
    Me.Label5.AutoSize = True
    Me.Label5.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Label5.Location = New System.Drawing.Point(17, 93)
    Me.Label5.Name = "Label5"
    Me.Label5.Size = New System.Drawing.Size(109, 15)
    Me.Label5.TabIndex = 206
    Me.Label5.Text = "XML Creation Date"
    '
    'dtpDate
    '
    Me.dtpDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
    Me.dtpDate.Location = New System.Drawing.Point(139, 93)
    Me.dtpDate.Name = "dtpDate"
    Me.dtpDate.Size = New System.Drawing.Size(85, 20)
    Me.dtpDate.TabIndex = 205
    '
    'lblStatus
    '
    Me.lblStatus.AutoSize = True
    Me.lblStatus.Font = New System.Drawing.Font("Arial", 9.0!)
    Me.lblStatus.Location = New System.Drawing.Point(17, 405)
    Me.lblStatus.Name = "lblStatus"
    Me.lblStatus.Size = New System.Drawing.Size(41, 15)
    Me.lblStatus.TabIndex = 204
    Me.lblStatus.Text = "status"
    Me.lblStatus.Visible = False
    '
    'ProgressBar1
    '
    Me.ProgressBar1.Location = New System.Drawing.Point(20, 423)
    Me.ProgressBar1.Name = "ProgressBar1"
    Me.ProgressBar1.Size = New System.Drawing.Size(604, 13)
    Me.ProgressBar1.TabIndex = 203
    Me.ProgressBar1.Visible = False
    '
    'grpAction
    '
    Me.grpAction.Controls.Add(Me.Label22)
    Me.grpAction.Controls.Add(Me.grpCreateExcel)
    Me.grpAction.Controls.Add(Me.grpCreateXML)
    Me.grpAction.Controls.Add(Me.optConvertXML)
    Me.grpAction.Controls.Add(Me.optCreateXML)
    Me.grpAction.Location = New System.Drawing.Point(8, 118)
    Me.grpAction.Name = "grpAction"
    Me.grpAction.Size = New System.Drawing.Size(630, 144)
    Me.grpAction.TabIndex = 202
    Me.grpAction.TabStop = False
    Me.grpAction.Text = "Actions"
    '
    'Label22
    '
    Me.Label22.AutoSize = True
    Me.Label22.Location = New System.Drawing.Point(530, 16)
    Me.Label22.Name = "Label22"
    Me.Label22.Size = New System.Drawing.Size(89, 14)
    Me.Label22.TabIndex = 212
    Me.Label22.Text = "Location  8, 118"
    Me.Label22.Visible = False
    '
    'grpCreateExcel
    '
    Me.grpCreateExcel.Controls.Add(Me.btnCreateExcel1)
    Me.grpCreateExcel.Controls.Add(Me.btnBrowseXML1)
    Me.grpCreateExcel.Controls.Add(Me.txtXMLFilePath1)
    Me.grpCreateExcel.Controls.Add(Me.Label4)
    Me.grpCreateExcel.Enabled = False
    Me.grpCreateExcel.Location = New System.Drawing.Point(31, 177)
    Me.grpCreateExcel.Name = "grpCreateExcel"
    Me.grpCreateExcel.Size = New System.Drawing.Size(593, 71)
    Me.grpCreateExcel.TabIndex = 206
    Me.grpCreateExcel.TabStop = False
    Me.grpCreateExcel.Visible = False
    '
    'btnCreateExcel1
    '
    Me.btnCreateExcel1.BackColor = System.Drawing.Color.Transparent
    Me.btnCreateExcel1.BackgroundImage = CType(resources.GetObject("btnCreateExcel1.BackgroundImage"), System.Drawing.Image)
    Me.btnCreateExcel1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
    Me.btnCreateExcel1.Cursor = System.Windows.Forms.Cursors.Default
    Me.btnCreateExcel1.FlatAppearance.BorderSize = 0
    Me.btnCreateExcel1.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.btnCreateExcel1.ForeColor = System.Drawing.Color.Black
    Me.btnCreateExcel1.Location = New System.Drawing.Point(499, 20)
    Me.btnCreateExcel1.Name = "btnCreateExcel1"
    Me.btnCreateExcel1.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.btnCreateExcel1.Size = New System.Drawing.Size(87, 34)
    Me.btnCreateExcel1.TabIndex = 209
    Me.btnCreateExcel1.Text = "Create Excel"
    Me.btnCreateExcel1.UseVisualStyleBackColor = False
    '
    'btnBrowseXML1
    '
    Me.btnBrowseXML1.BackColor = System.Drawing.Color.Transparent
    Me.btnBrowseXML1.BackgroundImage = CType(resources.GetObject("btnBrowseXML1.BackgroundImage"), System.Drawing.Image)
    Me.btnBrowseXML1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
    Me.btnBrowseXML1.Cursor = System.Windows.Forms.Cursors.Default
    Me.btnBrowseXML1.FlatAppearance.BorderSize = 0
    Me.btnBrowseXML1.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.btnBrowseXML1.ForeColor = System.Drawing.Color.Black
    Me.btnBrowseXML1.Location = New System.Drawing.Point(403, 20)
    Me.btnBrowseXML1.Name = "btnBrowseXML1"
    Me.btnBrowseXML1.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.btnBrowseXML1.Size = New System.Drawing.Size(87, 34)
    Me.btnBrowseXML1.TabIndex = 207
    Me.btnBrowseXML1.Text = "Browse"
    Me.btnBrowseXML1.UseVisualStyleBackColor = False
    '
    'txtXMLFilePath1
    '
    Me.txtXMLFilePath1.Enabled = False
    Me.txtXMLFilePath1.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.txtXMLFilePath1.Location = New System.Drawing.Point(133, 27)
    Me.txtXMLFilePath1.Name = "txtXMLFilePath1"
    Me.txtXMLFilePath1.Size = New System.Drawing.Size(262, 21)
    Me.txtXMLFilePath1.TabIndex = 206
    '
    'Label4
    '
    Me.Label4.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Label4.Location = New System.Drawing.Point(7, 30)
    Me.Label4.Name = "Label4"
    Me.Label4.Size = New System.Drawing.Size(120, 18)
    Me.Label4.TabIndex = 205
    Me.Label4.Text = "Select XML File  "
    '
    'grpCreateXML
    '
    Me.grpCreateXML.Controls.Add(Me.btnCreateXML)
    Me.grpCreateXML.Controls.Add(Me.btnBrowseExcel)
    Me.grpCreateXML.Controls.Add(Me.txtExcelFilePath)
    Me.grpCreateXML.Controls.Add(Me.lblExcelPath)
    Me.grpCreateXML.Enabled = False
    Me.grpCreateXML.Location = New System.Drawing.Point(31, 56)
    Me.grpCreateXML.Name = "grpCreateXML"
    Me.grpCreateXML.Size = New System.Drawing.Size(594, 70)
    Me.grpCreateXML.TabIndex = 205
    Me.grpCreateXML.TabStop = False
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
    Me.btnCreateXML.Location = New System.Drawing.Point(498, 18)
    Me.btnCreateXML.Name = "btnCreateXML"
    Me.btnCreateXML.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.btnCreateXML.Size = New System.Drawing.Size(87, 34)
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
    Me.btnBrowseExcel.Location = New System.Drawing.Point(403, 18)
    Me.btnBrowseExcel.Name = "btnBrowseExcel"
    Me.btnBrowseExcel.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.btnBrowseExcel.Size = New System.Drawing.Size(87, 34)
    Me.btnBrowseExcel.TabIndex = 207
    Me.btnBrowseExcel.Text = "Browse"
    Me.btnBrowseExcel.UseVisualStyleBackColor = False
    '
    'txtExcelFilePath
    '
    Me.txtExcelFilePath.Enabled = False
    Me.txtExcelFilePath.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.txtExcelFilePath.Location = New System.Drawing.Point(135, 25)
    Me.txtExcelFilePath.Name = "txtExcelFilePath"
    Me.txtExcelFilePath.Size = New System.Drawing.Size(262, 21)
    Me.txtExcelFilePath.TabIndex = 206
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
    'optConvertXML
    '
    Me.optConvertXML.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.optConvertXML.Location = New System.Drawing.Point(12, 151)
    Me.optConvertXML.Name = "optConvertXML"
    Me.optConvertXML.Size = New System.Drawing.Size(250, 20)
    Me.optConvertXML.TabIndex = 178
    Me.optConvertXML.Text = "Convert XML to Excel"
    Me.optConvertXML.Visible = False
    '
    'optCreateXML
    '
    Me.optCreateXML.Checked = True
    Me.optCreateXML.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.optCreateXML.Location = New System.Drawing.Point(12, 30)
    Me.optCreateXML.Name = "optCreateXML"
    Me.optCreateXML.Size = New System.Drawing.Size(212, 20)
    Me.optCreateXML.TabIndex = 176
    Me.optCreateXML.TabStop = True
    Me.optCreateXML.Text = "Create XML"
    '
    'cmbFormNo
    '
    Me.cmbFormNo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
    Me.cmbFormNo.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.cmbFormNo.Location = New System.Drawing.Point(139, 38)
    Me.cmbFormNo.Name = "cmbFormNo"
    Me.cmbFormNo.Size = New System.Drawing.Size(85, 23)
    Me.cmbFormNo.TabIndex = 194
    '
    'lblFormNo
    '
    Me.lblFormNo.AutoSize = True
    Me.lblFormNo.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.lblFormNo.Location = New System.Drawing.Point(17, 39)
    Me.lblFormNo.Name = "lblFormNo"
    Me.lblFormNo.Size = New System.Drawing.Size(58, 15)
    Me.lblFormNo.TabIndex = 198
    Me.lblFormNo.Text = "Form No."
    '
    'grpDesc
    '
    Me.grpDesc.Controls.Add(Me.lblDescription)
    Me.grpDesc.Location = New System.Drawing.Point(259, 12)
    Me.grpDesc.Name = "grpDesc"
    Me.grpDesc.Size = New System.Drawing.Size(374, 81)
    Me.grpDesc.TabIndex = 213
    Me.grpDesc.TabStop = False
    Me.grpDesc.Text = "Description"
    Me.grpDesc.Visible = False
    '
    'lblDescription
    '
    Me.lblDescription.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.lblDescription.ForeColor = System.Drawing.Color.Black
    Me.lblDescription.Location = New System.Drawing.Point(13, 13)
    Me.lblDescription.Name = "lblDescription"
    Me.lblDescription.Size = New System.Drawing.Size(353, 59)
    Me.lblDescription.TabIndex = 209
    Me.lblDescription.Text = "Description"
    '
    'lblAY
    '
    Me.lblAY.AutoSize = True
    Me.lblAY.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.lblAY.Location = New System.Drawing.Point(17, 12)
    Me.lblAY.Name = "lblAY"
    Me.lblAY.Size = New System.Drawing.Size(104, 15)
    Me.lblAY.TabIndex = 216
    Me.lblAY.Text = "Assessment Year"
    '
    'cmbAY
    '
    Me.cmbAY.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
    Me.cmbAY.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.cmbAY.Location = New System.Drawing.Point(139, 9)
    Me.cmbAY.Name = "cmbAY"
    Me.cmbAY.Size = New System.Drawing.Size(85, 23)
    Me.cmbAY.TabIndex = 215
    '
    'grpPrint
    '
    Me.grpPrint.Controls.Add(Me.Label9)
    Me.grpPrint.Controls.Add(Me.btnPrint)
    Me.grpPrint.Controls.Add(Me.Label29)
    Me.grpPrint.Controls.Add(Me.Label28)
    Me.grpPrint.Controls.Add(Me.Label27)
    Me.grpPrint.Controls.Add(Me.Label26)
    Me.grpPrint.Controls.Add(Me.Label25)
    Me.grpPrint.Controls.Add(Me.Label24)
    Me.grpPrint.Controls.Add(Me.Label23)
    Me.grpPrint.Location = New System.Drawing.Point(8, 268)
    Me.grpPrint.Name = "grpPrint"
    Me.grpPrint.Size = New System.Drawing.Size(630, 74)
    Me.grpPrint.TabIndex = 214
    Me.grpPrint.TabStop = False
    Me.grpPrint.Text = "Print Module"
    '
    'Label9
    '
    Me.Label9.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Label9.ForeColor = System.Drawing.Color.Black
    Me.Label9.Location = New System.Drawing.Point(27, 29)
    Me.Label9.Name = "Label9"
    Me.Label9.Size = New System.Drawing.Size(370, 18)
    Me.Label9.TabIndex = 220
    Me.Label9.Text = "To print the XML onto the relevant form Click on ""Print"""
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
    Me.btnPrint.Location = New System.Drawing.Point(516, 20)
    Me.btnPrint.Name = "btnPrint"
    Me.btnPrint.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.btnPrint.Size = New System.Drawing.Size(87, 34)
    Me.btnPrint.TabIndex = 219
    Me.btnPrint.Text = "Print"
    Me.btnPrint.UseVisualStyleBackColor = False
    '
    'Label29
    '
    Me.Label29.AutoSize = True
    Me.Label29.Font = New System.Drawing.Font("Wingdings", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
    Me.Label29.Location = New System.Drawing.Point(40, 191)
    Me.Label29.Name = "Label29"
    Me.Label29.Size = New System.Drawing.Size(17, 15)
    Me.Label29.TabIndex = 216
    Me.Label29.Text = Global.Microsoft.VisualBasic.ChrW(&HF0FC)
    Me.Label29.Visible = False
    '
    'Label28
    '
    Me.Label28.AutoSize = True
    Me.Label28.Font = New System.Drawing.Font("Wingdings", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
    Me.Label28.Location = New System.Drawing.Point(40, 163)
    Me.Label28.Name = "Label28"
    Me.Label28.Size = New System.Drawing.Size(17, 15)
    Me.Label28.TabIndex = 215
    Me.Label28.Text = Global.Microsoft.VisualBasic.ChrW(&HF0FC)
    Me.Label28.Visible = False
    '
    'Label27
    '
    Me.Label27.AutoSize = True
    Me.Label27.Font = New System.Drawing.Font("Wingdings", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
    Me.Label27.Location = New System.Drawing.Point(40, 135)
    Me.Label27.Name = "Label27"
    Me.Label27.Size = New System.Drawing.Size(17, 15)
    Me.Label27.TabIndex = 214
    Me.Label27.Text = Global.Microsoft.VisualBasic.ChrW(&HF0FC)
    Me.Label27.Visible = False
    '
    'Label26
    '
    Me.Label26.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Label26.ForeColor = System.Drawing.Color.Black
    Me.Label26.Location = New System.Drawing.Point(70, 191)
    Me.Label26.Name = "Label26"
    Me.Label26.Size = New System.Drawing.Size(370, 18)
    Me.Label26.TabIndex = 212
    Me.Label26.Text = "Facility to print the final Tax Audit Report"
    Me.Label26.Visible = False
    '
    'Label25
    '
    Me.Label25.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Label25.ForeColor = System.Drawing.Color.Black
    Me.Label25.Location = New System.Drawing.Point(70, 163)
    Me.Label25.Name = "Label25"
    Me.Label25.Size = New System.Drawing.Size(370, 18)
    Me.Label25.TabIndex = 211
    Me.Label25.Text = "Option to convert XML file onto Excel report"
    Me.Label25.Visible = False
    '
    'Label24
    '
    Me.Label24.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Label24.ForeColor = System.Drawing.Color.Black
    Me.Label24.Location = New System.Drawing.Point(70, 135)
    Me.Label24.Name = "Label24"
    Me.Label24.Size = New System.Drawing.Size(370, 18)
    Me.Label24.TabIndex = 210
    Me.Label24.Text = "Tax Audit report u/s 92E (Transfer Pricing)" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
    Me.Label24.Visible = False
    '
    'Label23
    '
    Me.Label23.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Label23.ForeColor = System.Drawing.Color.Black
    Me.Label23.Location = New System.Drawing.Point(17, 126)
    Me.Label23.Name = "Label23"
    Me.Label23.Size = New System.Drawing.Size(370, 18)
    Me.Label23.TabIndex = 209
    Me.Label23.Text = "We are coming with the following features in upcoming versions:"
    Me.Label23.Visible = False
    '
    'Panel4
    '
    Me.Panel4.BackColor = System.Drawing.Color.LightBlue
    Me.Panel4.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
    Me.Panel4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Panel4.Location = New System.Drawing.Point(149, 1)
    Me.Panel4.Name = "Panel4"
    Me.Panel4.Size = New System.Drawing.Size(4, 444)
    Me.Panel4.TabIndex = 128
    '
    'chkDoNotShow
    '
    Me.chkDoNotShow.AutoSize = True
    Me.chkDoNotShow.Checked = True
    Me.chkDoNotShow.CheckState = System.Windows.Forms.CheckState.Checked
    Me.chkDoNotShow.Location = New System.Drawing.Point(563, 425)
    Me.chkDoNotShow.Name = "chkDoNotShow"
    Me.chkDoNotShow.Size = New System.Drawing.Size(220, 18)
    Me.chkDoNotShow.TabIndex = 233
    Me.chkDoNotShow.Text = "Show Template and Sample Screen"
    Me.chkDoNotShow.UseVisualStyleBackColor = True
    '
    'pctProcess
    '
    Me.pctProcess.Image = CType(resources.GetObject("pctProcess.Image"), System.Drawing.Image)
    Me.pctProcess.Location = New System.Drawing.Point(390, 240)
    Me.pctProcess.Name = "pctProcess"
    Me.pctProcess.Size = New System.Drawing.Size(82, 62)
    Me.pctProcess.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
    Me.pctProcess.TabIndex = 163
    Me.pctProcess.TabStop = False
    '
    'lblDownload
    '
    Me.lblDownload.Font = New System.Drawing.Font("Arial", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.lblDownload.Location = New System.Drawing.Point(245, 181)
    Me.lblDownload.Name = "lblDownload"
    Me.lblDownload.Size = New System.Drawing.Size(433, 37)
    Me.lblDownload.TabIndex = 160
    Me.lblDownload.Text = "Please wait checking for upgrade............."
    Me.lblDownload.Visible = False
    '
    'lblHeading
    '
    Me.lblHeading.BackColor = System.Drawing.Color.Transparent
    Me.lblHeading.Font = New System.Drawing.Font("Arial", 12.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.lblHeading.ForeColor = System.Drawing.Color.White
    Me.lblHeading.Location = New System.Drawing.Point(14, 5)
    Me.lblHeading.Name = "lblHeading"
    Me.lblHeading.Size = New System.Drawing.Size(358, 26)
    Me.lblHeading.TabIndex = 0
    Me.lblHeading.Text = "Terms of Use"
    '
    'pnlGeneInfo
    '
    Me.pnlGeneInfo.BackColor = System.Drawing.Color.Transparent
    Me.pnlGeneInfo.BackgroundImage = CType(resources.GetObject("pnlGeneInfo.BackgroundImage"), System.Drawing.Image)
    Me.pnlGeneInfo.Controls.Add(Me.lblHeading)
    Me.pnlGeneInfo.Location = New System.Drawing.Point(180, 13)
    Me.pnlGeneInfo.Name = "pnlGeneInfo"
    Me.pnlGeneInfo.Size = New System.Drawing.Size(463, 32)
    Me.pnlGeneInfo.TabIndex = 129
    '
    'lblDis1
    '
    Me.lblDis1.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.lblDis1.Location = New System.Drawing.Point(31, 11)
    Me.lblDis1.Name = "lblDis1"
    Me.lblDis1.Size = New System.Drawing.Size(545, 27)
    Me.lblDis1.TabIndex = 161
    Me.lblDis1.Text = "The Excel Template is created based on Income Tax forms."
    '
    'lblDis2
    '
    Me.lblDis2.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.lblDis2.Location = New System.Drawing.Point(31, 51)
    Me.lblDis2.Name = "lblDis2"
    Me.lblDis2.Size = New System.Drawing.Size(539, 27)
    Me.lblDis2.TabIndex = 163
    Me.lblDis2.Text = "The rules and validations are as defined by the Income Tax Department."
    '
    'lblDis3
    '
    Me.lblDis3.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.lblDis3.Location = New System.Drawing.Point(31, 93)
    Me.lblDis3.Name = "lblDis3"
    Me.lblDis3.Size = New System.Drawing.Size(536, 24)
    Me.lblDis3.TabIndex = 164
    Me.lblDis3.Text = "User has to register contact details to ensure timely information."
    '
    'Label1
    '
    Me.Label1.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Label1.Location = New System.Drawing.Point(31, 140)
    Me.Label1.Name = "Label1"
    Me.Label1.Size = New System.Drawing.Size(541, 22)
    Me.Label1.TabIndex = 162
    Me.Label1.Text = "Before creating an XML file, User has to ensure that latest version of applicatio" & _
    "n is being used."
    '
    'Label2
    '
    Me.Label2.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Label2.Location = New System.Drawing.Point(31, 189)
    Me.Label2.Name = "Label2"
    Me.Label2.Size = New System.Drawing.Size(544, 34)
    Me.Label2.TabIndex = 160
    Me.Label2.Text = "The Software, only reads, data provided in the Excel Template and performs certai" & _
    "n business logic and calculations."
    '
    'Label3
    '
    Me.Label3.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Label3.Location = New System.Drawing.Point(9, 318)
    Me.Label3.Name = "Label3"
    Me.Label3.Size = New System.Drawing.Size(561, 20)
    Me.Label3.TabIndex = 165
    Me.Label3.Text = "By clicking ""I Agree"",  you conform to the scope, limitations and  purpose of th" & _
    "e eFiling Tax Audit."
    '
    'pb1
    '
    Me.pb1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
    Me.pb1.Image = CType(resources.GetObject("pb1.Image"), System.Drawing.Image)
    Me.pb1.Location = New System.Drawing.Point(4, 14)
    Me.pb1.Margin = New System.Windows.Forms.Padding(0)
    Me.pb1.Name = "pb1"
    Me.pb1.Size = New System.Drawing.Size(11, 12)
    Me.pb1.TabIndex = 168
    Me.pb1.TabStop = False
    '
    'PictureBox1
    '
    Me.PictureBox1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
    Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
    Me.PictureBox1.Location = New System.Drawing.Point(4, 53)
    Me.PictureBox1.Margin = New System.Windows.Forms.Padding(0)
    Me.PictureBox1.Name = "PictureBox1"
    Me.PictureBox1.Size = New System.Drawing.Size(11, 12)
    Me.PictureBox1.TabIndex = 169
    Me.PictureBox1.TabStop = False
    '
    'PictureBox2
    '
    Me.PictureBox2.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
    Me.PictureBox2.Image = CType(resources.GetObject("PictureBox2.Image"), System.Drawing.Image)
    Me.PictureBox2.Location = New System.Drawing.Point(4, 96)
    Me.PictureBox2.Margin = New System.Windows.Forms.Padding(0)
    Me.PictureBox2.Name = "PictureBox2"
    Me.PictureBox2.Size = New System.Drawing.Size(11, 12)
    Me.PictureBox2.TabIndex = 170
    Me.PictureBox2.TabStop = False
    '
    'PictureBox3
    '
    Me.PictureBox3.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
    Me.PictureBox3.Image = CType(resources.GetObject("PictureBox3.Image"), System.Drawing.Image)
    Me.PictureBox3.Location = New System.Drawing.Point(4, 143)
    Me.PictureBox3.Margin = New System.Windows.Forms.Padding(0)
    Me.PictureBox3.Name = "PictureBox3"
    Me.PictureBox3.Size = New System.Drawing.Size(11, 12)
    Me.PictureBox3.TabIndex = 166
    Me.PictureBox3.TabStop = False
    '
    'PictureBox4
    '
    Me.PictureBox4.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
    Me.PictureBox4.Image = CType(resources.GetObject("PictureBox4.Image"), System.Drawing.Image)
    Me.PictureBox4.Location = New System.Drawing.Point(4, 192)
    Me.PictureBox4.Margin = New System.Windows.Forms.Padding(0)
    Me.PictureBox4.Name = "PictureBox4"
    Me.PictureBox4.Size = New System.Drawing.Size(11, 12)
    Me.PictureBox4.TabIndex = 167
    Me.PictureBox4.TabStop = False
    '
    'Label7
    '
    Me.Label7.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Label7.Location = New System.Drawing.Point(32, 251)
    Me.Label7.Name = "Label7"
    Me.Label7.Size = New System.Drawing.Size(544, 34)
    Me.Label7.TabIndex = 171
    Me.Label7.Text = "In case of unavailability of Internet connection, user has to login and check the" & _
    " latest version and download the same."
    '
    'lblLicence
    '
    Me.lblLicence.AutoSize = True
    Me.lblLicence.BackColor = System.Drawing.Color.Transparent
    Me.lblLicence.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.lblLicence.Location = New System.Drawing.Point(9, 348)
    Me.lblLicence.Name = "lblLicence"
    Me.lblLicence.Size = New System.Drawing.Size(96, 15)
    Me.lblLicence.TabIndex = 218
    Me.lblLicence.TabStop = True
    Me.lblLicence.Text = "Licensing Policy"
    '
    'PictureBox5
    '
    Me.PictureBox5.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
    Me.PictureBox5.Image = CType(resources.GetObject("PictureBox5.Image"), System.Drawing.Image)
    Me.PictureBox5.Location = New System.Drawing.Point(4, 256)
    Me.PictureBox5.Margin = New System.Windows.Forms.Padding(0)
    Me.PictureBox5.Name = "PictureBox5"
    Me.PictureBox5.Size = New System.Drawing.Size(11, 12)
    Me.PictureBox5.TabIndex = 172
    Me.PictureBox5.TabStop = False
    '
    'pnlInstructions
    '
    Me.pnlInstructions.BackColor = System.Drawing.Color.White
    Me.pnlInstructions.Controls.Add(Me.PictureBox5)
    Me.pnlInstructions.Controls.Add(Me.lblLicence)
    Me.pnlInstructions.Controls.Add(Me.Label7)
    Me.pnlInstructions.Controls.Add(Me.PictureBox4)
    Me.pnlInstructions.Controls.Add(Me.PictureBox3)
    Me.pnlInstructions.Controls.Add(Me.PictureBox2)
    Me.pnlInstructions.Controls.Add(Me.PictureBox1)
    Me.pnlInstructions.Controls.Add(Me.pb1)
    Me.pnlInstructions.Controls.Add(Me.Label3)
    Me.pnlInstructions.Controls.Add(Me.Label2)
    Me.pnlInstructions.Controls.Add(Me.Label1)
    Me.pnlInstructions.Controls.Add(Me.lblDis3)
    Me.pnlInstructions.Controls.Add(Me.lblDis2)
    Me.pnlInstructions.Controls.Add(Me.lblDis1)
    Me.pnlInstructions.Location = New System.Drawing.Point(181, 51)
    Me.pnlInstructions.Name = "pnlInstructions"
    Me.pnlInstructions.Size = New System.Drawing.Size(602, 372)
    Me.pnlInstructions.TabIndex = 162
    '
    'lblReleaseNote
    '
    Me.lblReleaseNote.AutoSize = True
    Me.lblReleaseNote.Location = New System.Drawing.Point(29, 423)
    Me.lblReleaseNote.Name = "lblReleaseNote"
    Me.lblReleaseNote.Size = New System.Drawing.Size(79, 14)
    Me.lblReleaseNote.TabIndex = 239
    Me.lblReleaseNote.TabStop = True
    Me.lblReleaseNote.Text = "Release Note"
    Me.lblReleaseNote.Visible = False
    '
    'lblFeatures
    '
    Me.lblFeatures.AutoSize = True
    Me.lblFeatures.Location = New System.Drawing.Point(28, 399)
    Me.lblFeatures.Name = "lblFeatures"
    Me.lblFeatures.Size = New System.Drawing.Size(56, 14)
    Me.lblFeatures.TabIndex = 247
    Me.lblFeatures.TabStop = True
    Me.lblFeatures.Text = "Features"
    Me.lblFeatures.Visible = False
    '
    'btnAccept
    '
    Me.btnAccept.BackColor = System.Drawing.Color.Transparent
    Me.btnAccept.BackgroundImage = CType(resources.GetObject("btnAccept.BackgroundImage"), System.Drawing.Image)
    Me.btnAccept.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
    Me.btnAccept.Cursor = System.Windows.Forms.Cursors.Default
    Me.btnAccept.FlatAppearance.BorderSize = 0
    Me.btnAccept.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.btnAccept.ForeColor = System.Drawing.Color.Black
    Me.btnAccept.Location = New System.Drawing.Point(597, 447)
    Me.btnAccept.Name = "btnAccept"
    Me.btnAccept.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.btnAccept.Size = New System.Drawing.Size(87, 34)
    Me.btnAccept.TabIndex = 132
    Me.btnAccept.Text = "I Agree"
    Me.btnAccept.UseVisualStyleBackColor = False
    '
    'btnCancel
    '
    Me.btnCancel.BackColor = System.Drawing.Color.Transparent
    Me.btnCancel.BackgroundImage = CType(resources.GetObject("btnCancel.BackgroundImage"), System.Drawing.Image)
    Me.btnCancel.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
    Me.btnCancel.Cursor = System.Windows.Forms.Cursors.Default
    Me.btnCancel.FlatAppearance.BorderColor = System.Drawing.Color.White
    Me.btnCancel.FlatAppearance.BorderSize = 0
    Me.btnCancel.FlatAppearance.MouseDownBackColor = System.Drawing.Color.White
    Me.btnCancel.FlatAppearance.MouseOverBackColor = System.Drawing.Color.White
    Me.btnCancel.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.btnCancel.ForeColor = System.Drawing.Color.Black
    Me.btnCancel.Location = New System.Drawing.Point(691, 447)
    Me.btnCancel.Name = "btnCancel"
    Me.btnCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.btnCancel.Size = New System.Drawing.Size(87, 34)
    Me.btnCancel.TabIndex = 133
    Me.btnCancel.Text = "E&xit"
    Me.btnCancel.UseVisualStyleBackColor = False
    '
    'Button1
    '
    Me.Button1.BackColor = System.Drawing.Color.Transparent
    Me.Button1.BackgroundImage = CType(resources.GetObject("Button1.BackgroundImage"), System.Drawing.Image)
    Me.Button1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
    Me.Button1.Cursor = System.Windows.Forms.Cursors.Default
    Me.Button1.FlatAppearance.BorderSize = 0
    Me.Button1.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Button1.ForeColor = System.Drawing.Color.Black
    Me.Button1.Location = New System.Drawing.Point(537, 388)
    Me.Button1.Name = "Button1"
    Me.Button1.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.Button1.Size = New System.Drawing.Size(87, 34)
    Me.Button1.TabIndex = 210
    Me.Button1.Text = "Not in use"
    Me.Button1.UseVisualStyleBackColor = False
    Me.Button1.Visible = False
    '
    'lblLatestVersion
    '
    Me.lblLatestVersion.AutoSize = True
    Me.lblLatestVersion.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.lblLatestVersion.ForeColor = System.Drawing.Color.Red
    Me.lblLatestVersion.Location = New System.Drawing.Point(350, 24)
    Me.lblLatestVersion.Name = "lblLatestVersion"
    Me.lblLatestVersion.Size = New System.Drawing.Size(43, 15)
    Me.lblLatestVersion.TabIndex = 207
    Me.lblLatestVersion.Text = "status"
    '
    'Label10
    '
    Me.Label10.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Label10.ForeColor = System.Drawing.Color.Red
    Me.Label10.Location = New System.Drawing.Point(12, 24)
    Me.Label10.Name = "Label10"
    Me.Label10.Size = New System.Drawing.Size(341, 18)
    Me.Label10.TabIndex = 208
    Me.Label10.Text = "You are using an older version. Please upgrade to version"
    '
    'btnDownload
    '
    Me.btnDownload.BackColor = System.Drawing.Color.Transparent
    Me.btnDownload.BackgroundImage = CType(resources.GetObject("btnDownload.BackgroundImage"), System.Drawing.Image)
    Me.btnDownload.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
    Me.btnDownload.Cursor = System.Windows.Forms.Cursors.Default
    Me.btnDownload.FlatAppearance.BorderSize = 0
    Me.btnDownload.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.btnDownload.ForeColor = System.Drawing.Color.Black
    Me.btnDownload.Location = New System.Drawing.Point(434, 47)
    Me.btnDownload.Name = "btnDownload"
    Me.btnDownload.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.btnDownload.Size = New System.Drawing.Size(87, 34)
    Me.btnDownload.TabIndex = 209
    Me.btnDownload.Text = "Download"
    Me.btnDownload.UseVisualStyleBackColor = False
    '
    'btnUpgrade
    '
    Me.btnUpgrade.BackColor = System.Drawing.Color.Transparent
    Me.btnUpgrade.BackgroundImage = CType(resources.GetObject("btnUpgrade.BackgroundImage"), System.Drawing.Image)
    Me.btnUpgrade.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
    Me.btnUpgrade.Cursor = System.Windows.Forms.Cursors.Default
    Me.btnUpgrade.Enabled = False
    Me.btnUpgrade.FlatAppearance.BorderSize = 0
    Me.btnUpgrade.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.btnUpgrade.ForeColor = System.Drawing.Color.Black
    Me.btnUpgrade.Location = New System.Drawing.Point(529, 46)
    Me.btnUpgrade.Name = "btnUpgrade"
    Me.btnUpgrade.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.btnUpgrade.Size = New System.Drawing.Size(87, 34)
    Me.btnUpgrade.TabIndex = 210
    Me.btnUpgrade.Text = "Upgrade"
    Me.btnUpgrade.UseVisualStyleBackColor = False
    '
    'Label21
    '
    Me.Label21.AutoSize = True
    Me.Label21.Location = New System.Drawing.Point(541, 83)
    Me.Label21.Name = "Label21"
    Me.Label21.Size = New System.Drawing.Size(75, 14)
    Me.Label21.TabIndex = 212
    Me.Label21.Text = "Location  8,4"
    Me.Label21.Visible = False
    '
    'grpUpgrade
    '
    Me.grpUpgrade.Controls.Add(Me.Label21)
    Me.grpUpgrade.Controls.Add(Me.btnUpgrade)
    Me.grpUpgrade.Controls.Add(Me.btnDownload)
    Me.grpUpgrade.Controls.Add(Me.Label10)
    Me.grpUpgrade.Controls.Add(Me.lblLatestVersion)
    Me.grpUpgrade.Location = New System.Drawing.Point(8, 4)
    Me.grpUpgrade.Name = "grpUpgrade"
    Me.grpUpgrade.Size = New System.Drawing.Size(630, 111)
    Me.grpUpgrade.TabIndex = 211
    Me.grpUpgrade.TabStop = False
    Me.grpUpgrade.Text = "Upgrade"
    Me.grpUpgrade.Visible = False
    '
    'lblRegister
    '
    Me.lblRegister.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.lblRegister.ForeColor = System.Drawing.Color.Black
    Me.lblRegister.Location = New System.Drawing.Point(12, 20)
    Me.lblRegister.Name = "lblRegister"
    Me.lblRegister.Size = New System.Drawing.Size(370, 18)
    Me.lblRegister.TabIndex = 208
    Me.lblRegister.Text = "It is mandatory to register your product.Click ""Register"" to continue."
    Me.lblRegister.Visible = False
    '
    'btnRegister
    '
    Me.btnRegister.BackColor = System.Drawing.Color.Transparent
    Me.btnRegister.BackgroundImage = CType(resources.GetObject("btnRegister.BackgroundImage"), System.Drawing.Image)
    Me.btnRegister.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
    Me.btnRegister.Cursor = System.Windows.Forms.Cursors.Default
    Me.btnRegister.FlatAppearance.BorderSize = 0
    Me.btnRegister.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.btnRegister.ForeColor = System.Drawing.Color.Black
    Me.btnRegister.Location = New System.Drawing.Point(532, 384)
    Me.btnRegister.Name = "btnRegister"
    Me.btnRegister.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.btnRegister.Size = New System.Drawing.Size(87, 34)
    Me.btnRegister.TabIndex = 210
    Me.btnRegister.Text = "Register"
    Me.btnRegister.UseVisualStyleBackColor = False
    '
    'Label8
    '
    Me.Label8.AutoSize = True
    Me.Label8.Location = New System.Drawing.Point(541, 11)
    Me.Label8.Name = "Label8"
    Me.Label8.Size = New System.Drawing.Size(75, 14)
    Me.Label8.TabIndex = 211
    Me.Label8.Text = "Location  8,4"
    Me.Label8.Visible = False
    '
    'Panel2
    '
    Me.Panel2.BackColor = System.Drawing.Color.White
    Me.Panel2.Controls.Add(Me.Label16)
    Me.Panel2.Controls.Add(Me.Label13)
    Me.Panel2.Controls.Add(Me.Label14)
    Me.Panel2.Controls.Add(Me.lblFileSelection)
    Me.Panel2.Controls.Add(Me.TextBox1)
    Me.Panel2.Controls.Add(Me.Label11)
    Me.Panel2.ForeColor = System.Drawing.Color.Black
    Me.Panel2.Location = New System.Drawing.Point(6, 46)
    Me.Panel2.Name = "Panel2"
    Me.Panel2.Size = New System.Drawing.Size(618, 239)
    Me.Panel2.TabIndex = 213
    '
    'Label15
    '
    Me.Label15.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Label15.ForeColor = System.Drawing.Color.Red
    Me.Label15.Location = New System.Drawing.Point(9, 18)
    Me.Label15.Name = "Label15"
    Me.Label15.Size = New System.Drawing.Size(452, 28)
    Me.Label15.TabIndex = 212
    Me.Label15.Text = "You are not registered user."
    '
    'Label11
    '
    Me.Label11.AutoSize = True
    Me.Label11.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Label11.Location = New System.Drawing.Point(68, 199)
    Me.Label11.Name = "Label11"
    Me.Label11.Size = New System.Drawing.Size(155, 15)
    Me.Label11.TabIndex = 136
    Me.Label11.Text = "Customer registration link"
    '
    'TextBox1
    '
    Me.TextBox1.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.TextBox1.Location = New System.Drawing.Point(240, 197)
    Me.TextBox1.Name = "TextBox1"
    Me.TextBox1.ReadOnly = True
    Me.TextBox1.Size = New System.Drawing.Size(316, 21)
    Me.TextBox1.TabIndex = 138
    Me.TextBox1.Text = "www.vendor.example/cusregtion/customerregistration.aspx"
    '
    'lblFileSelection
    '
    Me.lblFileSelection.AutoSize = True
    Me.lblFileSelection.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.lblFileSelection.Location = New System.Drawing.Point(11, 16)
    Me.lblFileSelection.Name = "lblFileSelection"
    Me.lblFileSelection.Size = New System.Drawing.Size(398, 15)
    Me.lblFileSelection.TabIndex = 139
    Me.lblFileSelection.Text = ">>  Register your product for timely Upgrades / Notifications / Support"
    '
    'Label14
    '
    Me.Label14.AutoSize = True
    Me.Label14.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Label14.Location = New System.Drawing.Point(11, 51)
    Me.Label14.Name = "Label14"
    Me.Label14.Size = New System.Drawing.Size(332, 15)
    Me.Label14.TabIndex = 140
    Me.Label14.Text = ">>  On successful Registration, a key would be generated"
    '
    'Label13
    '
    Me.Label13.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Label13.Location = New System.Drawing.Point(11, 85)
    Me.Label13.Name = "Label13"
    Me.Label13.Size = New System.Drawing.Size(580, 42)
    Me.Label13.TabIndex = 141
    Me.Label13.Text = ">>  To complete the registration process, paste the key in 'Registration Key' fiel" & _
    "d and click 'Register' " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "       to continue"
    '
    'Label16
    '
    Me.Label16.AutoSize = True
    Me.Label16.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Label16.Location = New System.Drawing.Point(13, 170)
    Me.Label16.Name = "Label16"
    Me.Label16.Size = New System.Drawing.Size(276, 15)
    Me.Label16.TabIndex = 142
    Me.Label16.Text = ">>  Alterenatively use below link for registration"
    '
    'Label12
    '
    Me.Label12.AutoSize = True
    Me.Label12.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Label12.ForeColor = System.Drawing.Color.Black
    Me.Label12.Location = New System.Drawing.Point(243, 303)
    Me.Label12.Name = "Label12"
    Me.Label12.Size = New System.Drawing.Size(270, 15)
    Me.Label12.TabIndex = 214
    Me.Label12.Text = "Please Click on Submit to proceed registration"
    '
    'lblRegkey
    '
    Me.lblRegkey.AutoSize = True
    Me.lblRegkey.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.lblRegkey.ForeColor = System.Drawing.Color.Black
    Me.lblRegkey.Location = New System.Drawing.Point(8, 353)
    Me.lblRegkey.Name = "lblRegkey"
    Me.lblRegkey.Size = New System.Drawing.Size(100, 15)
    Me.lblRegkey.TabIndex = 215
    Me.lblRegkey.Text = "Registration Key"
    '
    'txtRegistrationKey
    '
    Me.txtRegistrationKey.Location = New System.Drawing.Point(123, 351)
    Me.txtRegistrationKey.Name = "txtRegistrationKey"
    Me.txtRegistrationKey.Size = New System.Drawing.Size(496, 20)
    Me.txtRegistrationKey.TabIndex = 216
    '
    'btnSubmit
    '
    Me.btnSubmit.BackColor = System.Drawing.Color.Transparent
    Me.btnSubmit.BackgroundImage = CType(resources.GetObject("btnSubmit.BackgroundImage"), System.Drawing.Image)
    Me.btnSubmit.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
    Me.btnSubmit.Cursor = System.Windows.Forms.Cursors.Default
    Me.btnSubmit.FlatAppearance.BorderSize = 0
    Me.btnSubmit.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.btnSubmit.ForeColor = System.Drawing.Color.Black
    Me.btnSubmit.Location = New System.Drawing.Point(530, 293)
    Me.btnSubmit.Name = "btnSubmit"
    Me.btnSubmit.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.btnSubmit.Size = New System.Drawing.Size(87, 34)
    Me.btnSubmit.TabIndex = 217
    Me.btnSubmit.Text = "&Submit"
    Me.btnSubmit.UseVisualStyleBackColor = False
    '
    'lblPrivacy
    '
    Me.lblPrivacy.AutoSize = True
    Me.lblPrivacy.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.lblPrivacy.Location = New System.Drawing.Point(10, 412)
    Me.lblPrivacy.Name = "lblPrivacy"
    Me.lblPrivacy.Size = New System.Drawing.Size(80, 15)
    Me.lblPrivacy.TabIndex = 219
    Me.lblPrivacy.TabStop = True
    Me.lblPrivacy.Text = "Privacy Policy"
    '
    'grpRegistration
    '
    Me.grpRegistration.Controls.Add(Me.lblPrivacy)
    Me.grpRegistration.Controls.Add(Me.btnSubmit)
    Me.grpRegistration.Controls.Add(Me.txtRegistrationKey)
    Me.grpRegistration.Controls.Add(Me.lblRegkey)
    Me.grpRegistration.Controls.Add(Me.Label12)
    Me.grpRegistration.Controls.Add(Me.Panel2)
    Me.grpRegistration.Controls.Add(Me.Label15)
    Me.grpRegistration.Controls.Add(Me.Label8)
    Me.grpRegistration.Controls.Add(Me.btnRegister)
    Me.grpRegistration.Controls.Add(Me.lblRegister)
    Me.grpRegistration.Location = New System.Drawing.Point(8, 4)
    Me.grpRegistration.Name = "grpRegistration"
    Me.grpRegistration.Size = New System.Drawing.Size(630, 432)
    Me.grpRegistration.TabIndex = 212
    Me.grpRegistration.TabStop = False
    Me.grpRegistration.Text = "Customer Registration"
    Me.grpRegistration.Visible = False
    '
    'Panel8
    '
    Me.Panel8.BackColor = System.Drawing.Color.Transparent
    Me.Panel8.BackgroundImage = CType(resources.GetObject("Panel8.BackgroundImage"), System.Drawing.Image)
    Me.Panel8.Controls.Add(Me.Label40)
    Me.Panel8.Location = New System.Drawing.Point(28, 12)
    Me.Panel8.Name = "Panel8"
    Me.Panel8.Size = New System.Drawing.Size(463, 32)
    Me.Panel8.TabIndex = 203
    '
    'Label40
    '
    Me.Label40.BackColor = System.Drawing.Color.Transparent
    Me.Label40.Font = New System.Drawing.Font("Arial", 12.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Label40.ForeColor = System.Drawing.Color.White
    Me.Label40.Location = New System.Drawing.Point(14, 5)
    Me.Label40.Name = "Label40"
    Me.Label40.Size = New System.Drawing.Size(228, 26)
    Me.Label40.TabIndex = 0
    Me.Label40.Text = "Template and Sample Files"
    '
    'Label30
    '
    Me.Label30.AutoSize = True
    Me.Label30.Location = New System.Drawing.Point(525, 18)
    Me.Label30.Name = "Label30"
    Me.Label30.Size = New System.Drawing.Size(87, 14)
    Me.Label30.TabIndex = 232
    Me.Label30.Text = "Location  151,1" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
    Me.Label30.Visible = False
    '
    'cmbAYExcel
    '
    Me.cmbAYExcel.FormattingEnabled = True
    Me.cmbAYExcel.Location = New System.Drawing.Point(158, 65)
    Me.cmbAYExcel.Name = "cmbAYExcel"
    Me.cmbAYExcel.Size = New System.Drawing.Size(112, 22)
    Me.cmbAYExcel.TabIndex = 1
    '
    'optSample
    '
    Me.optSample.AutoSize = True
    Me.optSample.Checked = True
    Me.optSample.Location = New System.Drawing.Point(158, 124)
    Me.optSample.Name = "optSample"
    Me.optSample.Size = New System.Drawing.Size(66, 18)
    Me.optSample.TabIndex = 233
    Me.optSample.TabStop = True
    Me.optSample.Text = "Sample"
    Me.optSample.UseVisualStyleBackColor = True
    '
    'optTemplate
    '
    Me.optTemplate.AutoSize = True
    Me.optTemplate.Location = New System.Drawing.Point(259, 125)
    Me.optTemplate.Name = "optTemplate"
    Me.optTemplate.Size = New System.Drawing.Size(76, 18)
    Me.optTemplate.TabIndex = 234
    Me.optTemplate.Text = "Template"
    Me.optTemplate.UseVisualStyleBackColor = True
    '
    'Label31
    '
    Me.Label31.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Label31.Location = New System.Drawing.Point(25, 69)
    Me.Label31.Name = "Label31"
    Me.Label31.Size = New System.Drawing.Size(120, 18)
    Me.Label31.TabIndex = 235
    Me.Label31.Text = "Assessment Year"
    '
    'Label32
    '
    Me.Label32.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Label32.Location = New System.Drawing.Point(25, 125)
    Me.Label32.Name = "Label32"
    Me.Label32.Size = New System.Drawing.Size(120, 18)
    Me.Label32.TabIndex = 236
    Me.Label32.Text = "Type"
    '
    'lblDescTemplate
    '
    Me.lblDescTemplate.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.lblDescTemplate.Location = New System.Drawing.Point(20, 375)
    Me.lblDescTemplate.Name = "lblDescTemplate"
    Me.lblDescTemplate.Size = New System.Drawing.Size(600, 64)
    Me.lblDescTemplate.TabIndex = 238
    '
    'dgExcelDetails
    '
    Me.dgExcelDetails.AllowUserToAddRows = False
    Me.dgExcelDetails.AllowUserToDeleteRows = False
    Me.dgExcelDetails.AllowUserToResizeRows = False
    Me.dgExcelDetails.BackgroundColor = System.Drawing.Color.White
    Me.dgExcelDetails.BorderStyle = System.Windows.Forms.BorderStyle.None
    Me.dgExcelDetails.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
    Me.dgExcelDetails.Location = New System.Drawing.Point(18, 180)
    Me.dgExcelDetails.MultiSelect = False
    Me.dgExcelDetails.Name = "dgExcelDetails"
    Me.dgExcelDetails.ReadOnly = True
    Me.dgExcelDetails.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
    Me.dgExcelDetails.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
    Me.dgExcelDetails.Size = New System.Drawing.Size(604, 163)
    Me.dgExcelDetails.TabIndex = 239
    '
    'pnlFeatures
    '
    Me.pnlFeatures.BackColor = System.Drawing.Color.White
    Me.pnlFeatures.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
    Me.pnlFeatures.Controls.Add(Me.GroupBox5)
    Me.pnlFeatures.Location = New System.Drawing.Point(151, 1)
    Me.pnlFeatures.Name = "pnlFeatures"
    Me.pnlFeatures.Size = New System.Drawing.Size(641, 402)
    Me.pnlFeatures.TabIndex = 246
    Me.pnlFeatures.Visible = False
    '
    'GroupBox5
    '
    Me.GroupBox5.Controls.Add(Me.lblClose)
    Me.GroupBox5.Controls.Add(Me.GroupBox13)
    Me.GroupBox5.Controls.Add(Me.GroupBox12)
    Me.GroupBox5.Controls.Add(Me.GroupBox2)
    Me.GroupBox5.Controls.Add(Me.GroupBox10)
    Me.GroupBox5.Location = New System.Drawing.Point(8, 7)
    Me.GroupBox5.Name = "GroupBox5"
    Me.GroupBox5.Size = New System.Drawing.Size(614, 392)
    Me.GroupBox5.TabIndex = 245
    Me.GroupBox5.TabStop = False
    '
    'GroupBox10
    '
    Me.GroupBox10.Controls.Add(Me.cmbFormNo2)
    Me.GroupBox10.Controls.Add(Me.Label20)
    Me.GroupBox10.Controls.Add(Me.Label33)
    Me.GroupBox10.Controls.Add(Me.cmbAY2)
    Me.GroupBox10.Controls.Add(Me.cmdGetNewExcel)
    Me.GroupBox10.Controls.Add(Me.cmdBrowseOldExcel)
    Me.GroupBox10.Controls.Add(Me.txtOlderExcelFile)
    Me.GroupBox10.Controls.Add(Me.Label34)
    Me.GroupBox10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.GroupBox10.Location = New System.Drawing.Point(5, 287)
    Me.GroupBox10.Name = "GroupBox10"
    Me.GroupBox10.Size = New System.Drawing.Size(603, 92)
    Me.GroupBox10.TabIndex = 245
    Me.GroupBox10.TabStop = False
    Me.GroupBox10.Text = "Excel To Excel"
    '
    'Label34
    '
    Me.Label34.AutoSize = True
    Me.Label34.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Label34.Location = New System.Drawing.Point(6, 62)
    Me.Label34.Name = "Label34"
    Me.Label34.Size = New System.Drawing.Size(102, 15)
    Me.Label34.TabIndex = 205
    Me.Label34.Text = "Select Excel File  "
    '
    'txtOlderExcelFile
    '
    Me.txtOlderExcelFile.BackColor = System.Drawing.Color.WhiteSmoke
    Me.txtOlderExcelFile.Enabled = False
    Me.txtOlderExcelFile.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.txtOlderExcelFile.Location = New System.Drawing.Point(108, 59)
    Me.txtOlderExcelFile.Name = "txtOlderExcelFile"
    Me.txtOlderExcelFile.Size = New System.Drawing.Size(474, 21)
    Me.txtOlderExcelFile.TabIndex = 206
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
    Me.cmdBrowseOldExcel.Location = New System.Drawing.Point(402, 19)
    Me.cmdBrowseOldExcel.Name = "cmdBrowseOldExcel"
    Me.cmdBrowseOldExcel.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.cmdBrowseOldExcel.Size = New System.Drawing.Size(86, 34)
    Me.cmdBrowseOldExcel.TabIndex = 207
    Me.cmdBrowseOldExcel.Text = "Browse"
    Me.cmdBrowseOldExcel.UseVisualStyleBackColor = False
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
    Me.cmdGetNewExcel.Location = New System.Drawing.Point(492, 19)
    Me.cmdGetNewExcel.Name = "cmdGetNewExcel"
    Me.cmdGetNewExcel.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.cmdGetNewExcel.Size = New System.Drawing.Size(90, 34)
    Me.cmdGetNewExcel.TabIndex = 208
    Me.cmdGetNewExcel.Text = "Get Excel"
    Me.cmdGetNewExcel.UseVisualStyleBackColor = False
    '
    'cmbAY2
    '
    Me.cmbAY2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
    Me.cmbAY2.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.cmbAY2.Location = New System.Drawing.Point(111, 27)
    Me.cmbAY2.Name = "cmbAY2"
    Me.cmbAY2.Size = New System.Drawing.Size(90, 23)
    Me.cmbAY2.TabIndex = 238
    '
    'Label33
    '
    Me.Label33.AutoSize = True
    Me.Label33.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Label33.Location = New System.Drawing.Point(7, 31)
    Me.Label33.Name = "Label33"
    Me.Label33.Size = New System.Drawing.Size(104, 15)
    Me.Label33.TabIndex = 239
    Me.Label33.Text = "Assessment Year"
    '
    'Label20
    '
    Me.Label20.AutoSize = True
    Me.Label20.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Label20.Location = New System.Drawing.Point(223, 32)
    Me.Label20.Name = "Label20"
    Me.Label20.Size = New System.Drawing.Size(58, 15)
    Me.Label20.TabIndex = 237
    Me.Label20.Text = "Form No."
    '
    'cmbFormNo2
    '
    Me.cmbFormNo2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
    Me.cmbFormNo2.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.cmbFormNo2.Location = New System.Drawing.Point(287, 28)
    Me.cmbFormNo2.Name = "cmbFormNo2"
    Me.cmbFormNo2.Size = New System.Drawing.Size(101, 23)
    Me.cmbFormNo2.TabIndex = 236
    '
    'GroupBox2
    '
    Me.GroupBox2.Controls.Add(Me.chkPrevYear)
    Me.GroupBox2.Controls.Add(Me.btnCreateExcel)
    Me.GroupBox2.Controls.Add(Me.btnBrowseXML)
    Me.GroupBox2.Controls.Add(Me.txtXMLFilePath)
    Me.GroupBox2.Controls.Add(Me.Label19)
    Me.GroupBox2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.GroupBox2.Location = New System.Drawing.Point(8, 113)
    Me.GroupBox2.Name = "GroupBox2"
    Me.GroupBox2.Size = New System.Drawing.Size(598, 96)
    Me.GroupBox2.TabIndex = 246
    Me.GroupBox2.TabStop = False
    Me.GroupBox2.Text = "XML To Excel"
    '
    'Label19
    '
    Me.Label19.AutoSize = True
    Me.Label19.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Label19.Location = New System.Drawing.Point(9, 28)
    Me.Label19.Name = "Label19"
    Me.Label19.Size = New System.Drawing.Size(96, 15)
    Me.Label19.TabIndex = 205
    Me.Label19.Text = "Select XML File  "
    '
    'txtXMLFilePath
    '
    Me.txtXMLFilePath.BackColor = System.Drawing.Color.WhiteSmoke
    Me.txtXMLFilePath.Enabled = False
    Me.txtXMLFilePath.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.txtXMLFilePath.Location = New System.Drawing.Point(108, 26)
    Me.txtXMLFilePath.Name = "txtXMLFilePath"
    Me.txtXMLFilePath.Size = New System.Drawing.Size(466, 21)
    Me.txtXMLFilePath.TabIndex = 206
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
    Me.btnBrowseXML.Location = New System.Drawing.Point(397, 53)
    Me.btnBrowseXML.Name = "btnBrowseXML"
    Me.btnBrowseXML.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.btnBrowseXML.Size = New System.Drawing.Size(87, 34)
    Me.btnBrowseXML.TabIndex = 207
    Me.btnBrowseXML.Text = "Browse"
    Me.btnBrowseXML.UseVisualStyleBackColor = False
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
    Me.btnCreateExcel.Location = New System.Drawing.Point(487, 53)
    Me.btnCreateExcel.Name = "btnCreateExcel"
    Me.btnCreateExcel.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.btnCreateExcel.Size = New System.Drawing.Size(87, 34)
    Me.btnCreateExcel.TabIndex = 209
    Me.btnCreateExcel.Text = "Create Excel"
    Me.btnCreateExcel.UseVisualStyleBackColor = False
    '
    'chkPrevYear
    '
    Me.chkPrevYear.AutoSize = True
    Me.chkPrevYear.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.chkPrevYear.Location = New System.Drawing.Point(91, 63)
    Me.chkPrevYear.Name = "chkPrevYear"
    Me.chkPrevYear.Size = New System.Drawing.Size(293, 17)
    Me.chkPrevYear.TabIndex = 247
    Me.chkPrevYear.Text = "Convert Previous Year XML file to Latest Excel Template"
    Me.chkPrevYear.UseVisualStyleBackColor = True
    '
    'GroupBox12
    '
    Me.GroupBox12.BackColor = System.Drawing.Color.WhiteSmoke
    Me.GroupBox12.Controls.Add(Me.Label18)
    Me.GroupBox12.Location = New System.Drawing.Point(8, 15)
    Me.GroupBox12.Name = "GroupBox12"
    Me.GroupBox12.Size = New System.Drawing.Size(598, 92)
    Me.GroupBox12.TabIndex = 247
    Me.GroupBox12.TabStop = False
    '
    'Label18
    '
    Me.Label18.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Label18.ForeColor = System.Drawing.Color.Black
    Me.Label18.Location = New System.Drawing.Point(13, 16)
    Me.Label18.Name = "Label18"
    Me.Label18.Size = New System.Drawing.Size(575, 63)
    Me.Label18.TabIndex = 209
    Me.Label18.Text = resources.GetString("Label18.Text")
    '
    'GroupBox13
    '
    Me.GroupBox13.BackColor = System.Drawing.Color.WhiteSmoke
    Me.GroupBox13.Controls.Add(Me.Label17)
    Me.GroupBox13.Location = New System.Drawing.Point(8, 217)
    Me.GroupBox13.Name = "GroupBox13"
    Me.GroupBox13.Size = New System.Drawing.Size(598, 63)
    Me.GroupBox13.TabIndex = 248
    Me.GroupBox13.TabStop = False
    '
    'Label17
    '
    Me.Label17.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Label17.ForeColor = System.Drawing.Color.Black
    Me.Label17.Location = New System.Drawing.Point(12, 17)
    Me.Label17.Name = "Label17"
    Me.Label17.Size = New System.Drawing.Size(565, 33)
    Me.Label17.TabIndex = 209
    Me.Label17.Text = "> In case of any change in Excel Template, by using this option you can copy your" & _
    " existing older version" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "   of excel data onto the" & _
    " latest excel Template."
    '
    'lblClose
    '
    Me.lblClose.AutoSize = True
    Me.lblClose.Location = New System.Drawing.Point(562, 1)
    Me.lblClose.Name = "lblClose"
    Me.lblClose.Size = New System.Drawing.Size(39, 14)
    Me.lblClose.TabIndex = 249
    Me.lblClose.TabStop = True
    Me.lblClose.Text = "Close"
    '
    'pnlTemplate
    '
    Me.pnlTemplate.BackColor = System.Drawing.Color.White
    Me.pnlTemplate.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
    Me.pnlTemplate.Controls.Add(Me.dgExcelDetails)
    Me.pnlTemplate.Controls.Add(Me.lblDescTemplate)
    Me.pnlTemplate.Controls.Add(Me.Label32)
    Me.pnlTemplate.Controls.Add(Me.Label31)
    Me.pnlTemplate.Controls.Add(Me.optTemplate)
    Me.pnlTemplate.Controls.Add(Me.optSample)
    Me.pnlTemplate.Controls.Add(Me.cmbAYExcel)
    Me.pnlTemplate.Controls.Add(Me.Label30)
    Me.pnlTemplate.Controls.Add(Me.Panel8)
    Me.pnlTemplate.Location = New System.Drawing.Point(151, 1)
    Me.pnlTemplate.Name = "pnlTemplate"
    Me.pnlTemplate.Size = New System.Drawing.Size(641, 446)
    Me.pnlTemplate.TabIndex = 242
    Me.pnlTemplate.Visible = False
    '
    'pbMISAZO
    '
    Me.pbMISAZO.BackColor = System.Drawing.Color.White
    Me.pbMISAZO.BackgroundImage = CType(resources.GetObject("pbMISAZO.BackgroundImage"), System.Drawing.Image)
    Me.pbMISAZO.Location = New System.Drawing.Point(-2, 1)
    Me.pbMISAZO.Name = "pbMISAZO"
    Me.pbMISAZO.Size = New System.Drawing.Size(150, 442)
    Me.pbMISAZO.TabIndex = 164
    Me.pbMISAZO.TabStop = False
    '
    'frmGeneralInfo
    '
    Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 14.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.BackColor = System.Drawing.Color.White
    Me.ClientSize = New System.Drawing.Size(792, 542)
    Me.Controls.Add(Me.pnlFeatures)
    Me.Controls.Add(Me.lblFeatures)
    Me.Controls.Add(Me.pnlTemplate)
    Me.Controls.Add(Me.pnlFirstScreen)
    Me.Controls.Add(Me.lblReleaseNote)
    Me.Controls.Add(Me.pbMISAZO)
    Me.Controls.Add(Me.btnCancel)
    Me.Controls.Add(Me.btnAccept)
    Me.Controls.Add(Me.Panel4)
    Me.Controls.Add(Me.lblDownload)
    Me.Controls.Add(Me.pnlInstructions)
    Me.Controls.Add(Me.pnlGeneInfo)
    Me.Controls.Add(Me.chkDoNotShow)
    Me.Controls.Add(Me.pctProcess)
    Me.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
    Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
    Me.MaximizeBox = False
    Me.MinimizeBox = False
    Me.Name = "frmGeneralInfo"
    Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
    Me.Text = "eFiling Tax Audit"
    Me.pnlFirstScreen.ResumeLayout(False)
    Me.pnlFirstScreen.PerformLayout()
    Me.grpAction.ResumeLayout(False)
    Me.grpAction.PerformLayout()
    Me.grpCreateExcel.ResumeLayout(False)
    Me.grpCreateExcel.PerformLayout()
    Me.grpCreateXML.ResumeLayout(False)
    Me.grpCreateXML.PerformLayout()
    Me.grpDesc.ResumeLayout(False)
    Me.grpPrint.ResumeLayout(False)
    Me.grpPrint.PerformLayout()
    CType(Me.pctProcess, System.ComponentModel.ISupportInitialize).EndInit()
    Me.pnlGeneInfo.ResumeLayout(False)
    CType(Me.pb1, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.PictureBox5, System.ComponentModel.ISupportInitialize).EndInit()
    Me.pnlInstructions.ResumeLayout(False)
    Me.pnlInstructions.PerformLayout()
    Me.grpUpgrade.ResumeLayout(False)
    Me.grpUpgrade.PerformLayout()
    Me.Panel2.ResumeLayout(False)
    Me.Panel2.PerformLayout()
    Me.grpRegistration.ResumeLayout(False)
    Me.grpRegistration.PerformLayout()
    Me.Panel8.ResumeLayout(False)
    CType(Me.dgExcelDetails, System.ComponentModel.ISupportInitialize).EndInit()
    Me.pnlFeatures.ResumeLayout(False)
    Me.GroupBox5.ResumeLayout(False)
    Me.GroupBox5.PerformLayout()
    Me.GroupBox10.ResumeLayout(False)
    Me.GroupBox10.PerformLayout()
    Me.GroupBox2.ResumeLayout(False)
    Me.GroupBox2.PerformLayout()
    Me.GroupBox12.ResumeLayout(False)
    Me.GroupBox13.ResumeLayout(False)
    Me.pnlTemplate.ResumeLayout(False)
    Me.pnlTemplate.PerformLayout()
    CType(Me.pbMISAZO, System.ComponentModel.ISupportInitialize).EndInit()
    Me.ResumeLayout(False)
    Me.PerformLayout()

  End Sub

End Class
