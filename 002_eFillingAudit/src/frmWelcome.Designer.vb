<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmWelcome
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmWelcome))
        Me.grpTermsNCondition = New System.Windows.Forms.GroupBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.pnlInstructions = New System.Windows.Forms.Panel()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.PictureBox5 = New System.Windows.Forms.PictureBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.PictureBox4 = New System.Windows.Forms.PictureBox()
        Me.PictureBox3 = New System.Windows.Forms.PictureBox()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.pb1 = New System.Windows.Forms.PictureBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lblDis2 = New System.Windows.Forms.Label()
        Me.lblDis1 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.lblLicence = New System.Windows.Forms.LinkLabel()
        Me.cmdExit = New System.Windows.Forms.Button()
        Me.cmdAgree = New System.Windows.Forms.Button()
        Me.pbMISAZO = New System.Windows.Forms.PictureBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.WebBrowser1 = New System.Windows.Forms.WebBrowser()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.lblReleaseNotes = New System.Windows.Forms.LinkLabel()
        Me.lblInternetConnMessage = New System.Windows.Forms.Label()
        Me.lblSupport = New System.Windows.Forms.LinkLabel()
        Me.lblHeader = New System.Windows.Forms.Label()
        Me.grpUpgrade = New System.Windows.Forms.GroupBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.lblLatestVersion = New System.Windows.Forms.Label()
        Me.lblOldVersionMessage = New System.Windows.Forms.Label()
        Me.cmdDownload = New System.Windows.Forms.Button()
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
        Me.grpRegistration = New System.Windows.Forms.GroupBox()
        Me.cmdSubmit = New System.Windows.Forms.Button()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.lblPrivacy = New System.Windows.Forms.LinkLabel()
        Me.txtRegistrationKey = New System.Windows.Forms.TextBox()
        Me.lblRegkey = New System.Windows.Forms.Label()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.lblFileSelection = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Userstatus1 = New eFillingAudit.Userstatus()
        Me.grpTermsNCondition.SuspendLayout()
        Me.pnlInstructions.SuspendLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pb1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbMISAZO, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.grpUpgrade.SuspendLayout()
        Me.grpRegistration.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'grpTermsNCondition
        '
        Me.grpTermsNCondition.BackColor = System.Drawing.Color.Transparent
        Me.grpTermsNCondition.Controls.Add(Me.Label5)
        Me.grpTermsNCondition.Controls.Add(Me.pnlInstructions)
        Me.grpTermsNCondition.Controls.Add(Me.Label3)
        Me.grpTermsNCondition.Controls.Add(Me.lblLicence)
        Me.grpTermsNCondition.Location = New System.Drawing.Point(204, 148)
        Me.grpTermsNCondition.Name = "grpTermsNCondition"
        Me.grpTermsNCondition.Size = New System.Drawing.Size(770, 452)
        Me.grpTermsNCondition.TabIndex = 166
        Me.grpTermsNCondition.TabStop = False
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(619, 429)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(142, 13)
        Me.Label5.TabIndex = 175
        Me.Label5.Text = "Group box Location 204,148"
        Me.Label5.Visible = False
        '
        'pnlInstructions
        '
        Me.pnlInstructions.BackColor = System.Drawing.Color.White
        Me.pnlInstructions.Controls.Add(Me.PictureBox2)
        Me.pnlInstructions.Controls.Add(Me.Label14)
        Me.pnlInstructions.Controls.Add(Me.PictureBox5)
        Me.pnlInstructions.Controls.Add(Me.Label7)
        Me.pnlInstructions.Controls.Add(Me.PictureBox4)
        Me.pnlInstructions.Controls.Add(Me.PictureBox3)
        Me.pnlInstructions.Controls.Add(Me.PictureBox1)
        Me.pnlInstructions.Controls.Add(Me.pb1)
        Me.pnlInstructions.Controls.Add(Me.Label2)
        Me.pnlInstructions.Controls.Add(Me.Label1)
        Me.pnlInstructions.Controls.Add(Me.lblDis2)
        Me.pnlInstructions.Controls.Add(Me.lblDis1)
        Me.pnlInstructions.Location = New System.Drawing.Point(19, 38)
        Me.pnlInstructions.Name = "pnlInstructions"
        Me.pnlInstructions.Size = New System.Drawing.Size(742, 255)
        Me.pnlInstructions.TabIndex = 167
        '
        'PictureBox2
        '
        Me.PictureBox2.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.PictureBox2.Image = CType(resources.GetObject("PictureBox2.Image"), System.Drawing.Image)
        Me.PictureBox2.Location = New System.Drawing.Point(9, 223)
        Me.PictureBox2.Margin = New System.Windows.Forms.Padding(0)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(11, 12)
        Me.PictureBox2.TabIndex = 174
        Me.PictureBox2.TabStop = False
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.Location = New System.Drawing.Point(31, 223)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(702, 15)
        Me.Label14.TabIndex = 173
        Me.Label14.Text = "Firewall/Antivirus should allow direct access to CyvaVio License server/In" & _
    "come Tax website and TRACES website"
        '
        'PictureBox5
        '
        Me.PictureBox5.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.PictureBox5.Image = CType(resources.GetObject("PictureBox5.Image"), System.Drawing.Image)
        Me.PictureBox5.Location = New System.Drawing.Point(9, 153)
        Me.PictureBox5.Margin = New System.Windows.Forms.Padding(0)
        Me.PictureBox5.Name = "PictureBox5"
        Me.PictureBox5.Size = New System.Drawing.Size(11, 12)
        Me.PictureBox5.TabIndex = 172
        Me.PictureBox5.TabStop = False
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(32, 153)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(669, 15)
        Me.Label7.TabIndex = 171
        Me.Label7.Text = "In case of unavailability of Internet connection, user has to login and check the" & _
    " latest version and download the same."
        '
        'PictureBox4
        '
        Me.PictureBox4.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.PictureBox4.Image = CType(resources.GetObject("PictureBox4.Image"), System.Drawing.Image)
        Me.PictureBox4.Location = New System.Drawing.Point(9, 189)
        Me.PictureBox4.Margin = New System.Windows.Forms.Padding(0)
        Me.PictureBox4.Name = "PictureBox4"
        Me.PictureBox4.Size = New System.Drawing.Size(11, 12)
        Me.PictureBox4.TabIndex = 167
        Me.PictureBox4.TabStop = False
        '
        'PictureBox3
        '
        Me.PictureBox3.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.PictureBox3.Image = CType(resources.GetObject("PictureBox3.Image"), System.Drawing.Image)
        Me.PictureBox3.Location = New System.Drawing.Point(9, 111)
        Me.PictureBox3.Margin = New System.Windows.Forms.Padding(0)
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.Size = New System.Drawing.Size(11, 12)
        Me.PictureBox3.TabIndex = 166
        Me.PictureBox3.TabStop = False
        '
        'PictureBox1
        '
        Me.PictureBox1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(9, 69)
        Me.PictureBox1.Margin = New System.Windows.Forms.Padding(0)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(11, 12)
        Me.PictureBox1.TabIndex = 169
        Me.PictureBox1.TabStop = False
        '
        'pb1
        '
        Me.pb1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.pb1.Image = CType(resources.GetObject("pb1.Image"), System.Drawing.Image)
        Me.pb1.Location = New System.Drawing.Point(9, 27)
        Me.pb1.Margin = New System.Windows.Forms.Padding(0)
        Me.pb1.Name = "pb1"
        Me.pb1.Size = New System.Drawing.Size(11, 12)
        Me.pb1.TabIndex = 168
        Me.pb1.TabStop = False
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(31, 189)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(661, 15)
        Me.Label2.TabIndex = 160
        Me.Label2.Text = "The Software, only reads, data provided in the Excel Template and performs certai" & _
    "n business logic and calculations."
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(31, 111)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(539, 15)
        Me.Label1.TabIndex = 162
        Me.Label1.Text = "Before creating an XML file, User has to ensure that latest version of applicatio" & _
    "n is being used."
        '
        'lblDis2
        '
        Me.lblDis2.AutoSize = True
        Me.lblDis2.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDis2.Location = New System.Drawing.Point(31, 69)
        Me.lblDis2.Name = "lblDis2"
        Me.lblDis2.Size = New System.Drawing.Size(410, 15)
        Me.lblDis2.TabIndex = 163
        Me.lblDis2.Text = "The rules and validations are as defined by the Income Tax Department."
        '
        'lblDis1
        '
        Me.lblDis1.AutoSize = True
        Me.lblDis1.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDis1.Location = New System.Drawing.Point(31, 27)
        Me.lblDis1.Name = "lblDis1"
        Me.lblDis1.Size = New System.Drawing.Size(340, 15)
        Me.lblDis1.TabIndex = 161
        Me.lblDis1.Text = "The Excel Template is created based on Income Tax forms."
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(32, 396)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(561, 20)
        Me.Label3.TabIndex = 165
        Me.Label3.Text = "By clicking ""I Agree"",  you conform to the scope, limitations and  purpose of th" & _
    "e eFiling Tax Audit."
        '
        'lblLicence
        '
        Me.lblLicence.AutoSize = True
        Me.lblLicence.BackColor = System.Drawing.Color.Transparent
        Me.lblLicence.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLicence.Location = New System.Drawing.Point(32, 426)
        Me.lblLicence.Name = "lblLicence"
        Me.lblLicence.Size = New System.Drawing.Size(96, 15)
        Me.lblLicence.TabIndex = 181
        Me.lblLicence.TabStop = True
        Me.lblLicence.Text = "Licensing Policy"
        '
        'cmdExit
        '
        Me.cmdExit.BackColor = System.Drawing.Color.Transparent
        Me.cmdExit.BackgroundImage = CType(resources.GetObject("cmdExit.BackgroundImage"), System.Drawing.Image)
        Me.cmdExit.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.cmdExit.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdExit.FlatAppearance.BorderColor = System.Drawing.Color.White
        Me.cmdExit.FlatAppearance.BorderSize = 0
        Me.cmdExit.FlatAppearance.MouseDownBackColor = System.Drawing.Color.White
        Me.cmdExit.FlatAppearance.MouseOverBackColor = System.Drawing.Color.White
        Me.cmdExit.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdExit.ForeColor = System.Drawing.Color.Black
        Me.cmdExit.Location = New System.Drawing.Point(884, 618)
        Me.cmdExit.Name = "cmdExit"
        Me.cmdExit.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdExit.Size = New System.Drawing.Size(87, 34)
        Me.cmdExit.TabIndex = 172
        Me.cmdExit.Text = "E&xit"
        Me.cmdExit.UseVisualStyleBackColor = False
        '
        'cmdAgree
        '
        Me.cmdAgree.BackColor = System.Drawing.Color.Transparent
        Me.cmdAgree.BackgroundImage = CType(resources.GetObject("cmdAgree.BackgroundImage"), System.Drawing.Image)
        Me.cmdAgree.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.cmdAgree.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdAgree.FlatAppearance.BorderSize = 0
        Me.cmdAgree.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdAgree.ForeColor = System.Drawing.Color.Black
        Me.cmdAgree.Location = New System.Drawing.Point(790, 618)
        Me.cmdAgree.Name = "cmdAgree"
        Me.cmdAgree.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdAgree.Size = New System.Drawing.Size(87, 34)
        Me.cmdAgree.TabIndex = 171
        Me.cmdAgree.Text = "I &Agree"
        Me.cmdAgree.UseVisualStyleBackColor = False
        '
        'pbMISAZO
        '
        Me.pbMISAZO.BackColor = System.Drawing.Color.White
        Me.pbMISAZO.BackgroundImage = CType(resources.GetObject("pbMISAZO.BackgroundImage"), System.Drawing.Image)
        Me.pbMISAZO.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pbMISAZO.Location = New System.Drawing.Point(4, 4)
        Me.pbMISAZO.Name = "pbMISAZO"
        Me.pbMISAZO.Size = New System.Drawing.Size(973, 93)
        Me.pbMISAZO.TabIndex = 167
        Me.pbMISAZO.TabStop = False
        '
        'Panel1
        '
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel1.Controls.Add(Me.WebBrowser1)
        Me.Panel1.Location = New System.Drawing.Point(3, 148)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(195, 459)
        Me.Panel1.TabIndex = 176
        '
        'WebBrowser1
        '
        Me.WebBrowser1.Location = New System.Drawing.Point(3, 3)
        Me.WebBrowser1.MinimumSize = New System.Drawing.Size(20, 20)
        Me.WebBrowser1.Name = "WebBrowser1"
        Me.WebBrowser1.Size = New System.Drawing.Size(190, 449)
        Me.WebBrowser1.TabIndex = 175
        '
        'Panel4
        '
        Me.Panel4.BackColor = System.Drawing.Color.LightGray
        Me.Panel4.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel4.Controls.Add(Me.lblReleaseNotes)
        Me.Panel4.Controls.Add(Me.lblInternetConnMessage)
        Me.Panel4.Controls.Add(Me.lblSupport)
        Me.Panel4.Controls.Add(Me.lblHeader)
        Me.Panel4.Location = New System.Drawing.Point(4, 98)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(973, 51)
        Me.Panel4.TabIndex = 208
        '
        'lblReleaseNotes
        '
        Me.lblReleaseNotes.AutoSize = True
        Me.lblReleaseNotes.Location = New System.Drawing.Point(4, 9)
        Me.lblReleaseNotes.Name = "lblReleaseNotes"
        Me.lblReleaseNotes.Size = New System.Drawing.Size(77, 13)
        Me.lblReleaseNotes.TabIndex = 215
        Me.lblReleaseNotes.TabStop = True
        Me.lblReleaseNotes.Text = "Release Notes"
        '
        'lblInternetConnMessage
        '
        Me.lblInternetConnMessage.AutoSize = True
        Me.lblInternetConnMessage.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblInternetConnMessage.ForeColor = System.Drawing.Color.Black
        Me.lblInternetConnMessage.Location = New System.Drawing.Point(5, 26)
        Me.lblInternetConnMessage.Name = "lblInternetConnMessage"
        Me.lblInternetConnMessage.Size = New System.Drawing.Size(171, 16)
        Me.lblInternetConnMessage.TabIndex = 174
        Me.lblInternetConnMessage.Text = "Internet connection found"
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
        'lblHeader
        '
        Me.lblHeader.BackColor = System.Drawing.Color.Transparent
        Me.lblHeader.Font = New System.Drawing.Font("Arial", 12.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblHeader.ForeColor = System.Drawing.Color.Black
        Me.lblHeader.Location = New System.Drawing.Point(3, 9)
        Me.lblHeader.Name = "lblHeader"
        Me.lblHeader.Size = New System.Drawing.Size(963, 26)
        Me.lblHeader.TabIndex = 0
        Me.lblHeader.Text = "Terms of Use"
        Me.lblHeader.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'grpUpgrade
        '
        Me.grpUpgrade.Controls.Add(Me.Label4)
        Me.grpUpgrade.Controls.Add(Me.lblLatestVersion)
        Me.grpUpgrade.Controls.Add(Me.lblOldVersionMessage)
        Me.grpUpgrade.ForeColor = System.Drawing.Color.Red
        Me.grpUpgrade.Location = New System.Drawing.Point(204, 148)
        Me.grpUpgrade.Name = "grpUpgrade"
        Me.grpUpgrade.Size = New System.Drawing.Size(770, 452)
        Me.grpUpgrade.TabIndex = 210
        Me.grpUpgrade.TabStop = False
        Me.grpUpgrade.Visible = False
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(619, 16)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(142, 13)
        Me.Label4.TabIndex = 174
        Me.Label4.Text = "Group box Location 204,148"
        Me.Label4.Visible = False
        '
        'lblLatestVersion
        '
        Me.lblLatestVersion.AutoSize = True
        Me.lblLatestVersion.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLatestVersion.ForeColor = System.Drawing.Color.Red
        Me.lblLatestVersion.Location = New System.Drawing.Point(471, 24)
        Me.lblLatestVersion.Name = "lblLatestVersion"
        Me.lblLatestVersion.Size = New System.Drawing.Size(40, 19)
        Me.lblLatestVersion.TabIndex = 173
        Me.lblLatestVersion.Text = "1.01"
        '
        'lblOldVersionMessage
        '
        Me.lblOldVersionMessage.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOldVersionMessage.ForeColor = System.Drawing.Color.Red
        Me.lblOldVersionMessage.Location = New System.Drawing.Point(21, 24)
        Me.lblOldVersionMessage.Name = "lblOldVersionMessage"
        Me.lblOldVersionMessage.Size = New System.Drawing.Size(452, 18)
        Me.lblOldVersionMessage.TabIndex = 172
        Me.lblOldVersionMessage.Text = "You are using an older version. Please upgrade to version "
        '
        'cmdDownload
        '
        Me.cmdDownload.BackColor = System.Drawing.Color.Transparent
        Me.cmdDownload.BackgroundImage = CType(resources.GetObject("cmdDownload.BackgroundImage"), System.Drawing.Image)
        Me.cmdDownload.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.cmdDownload.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdDownload.FlatAppearance.BorderSize = 0
        Me.cmdDownload.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdDownload.ForeColor = System.Drawing.Color.Black
        Me.cmdDownload.Location = New System.Drawing.Point(696, 618)
        Me.cmdDownload.Name = "cmdDownload"
        Me.cmdDownload.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdDownload.Size = New System.Drawing.Size(87, 34)
        Me.cmdDownload.TabIndex = 211
        Me.cmdDownload.Text = "&Download"
        Me.cmdDownload.UseVisualStyleBackColor = False
        Me.cmdDownload.Visible = False
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Location = New System.Drawing.Point(204, 599)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(777, 13)
        Me.ProgressBar1.TabIndex = 212
        Me.ProgressBar1.Visible = False
        '
        'grpRegistration
        '
        Me.grpRegistration.Controls.Add(Me.cmdSubmit)
        Me.grpRegistration.Controls.Add(Me.Label12)
        Me.grpRegistration.Controls.Add(Me.lblPrivacy)
        Me.grpRegistration.Controls.Add(Me.txtRegistrationKey)
        Me.grpRegistration.Controls.Add(Me.lblRegkey)
        Me.grpRegistration.Controls.Add(Me.Panel2)
        Me.grpRegistration.Controls.Add(Me.Label8)
        Me.grpRegistration.Controls.Add(Me.Label6)
        Me.grpRegistration.ForeColor = System.Drawing.Color.Red
        Me.grpRegistration.Location = New System.Drawing.Point(204, 148)
        Me.grpRegistration.Name = "grpRegistration"
        Me.grpRegistration.Size = New System.Drawing.Size(770, 452)
        Me.grpRegistration.TabIndex = 214
        Me.grpRegistration.TabStop = False
        Me.grpRegistration.Visible = False
        '
        'cmdSubmit
        '
        Me.cmdSubmit.BackColor = System.Drawing.Color.Transparent
        Me.cmdSubmit.BackgroundImage = CType(resources.GetObject("cmdSubmit.BackgroundImage"), System.Drawing.Image)
        Me.cmdSubmit.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.cmdSubmit.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdSubmit.FlatAppearance.BorderSize = 0
        Me.cmdSubmit.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdSubmit.ForeColor = System.Drawing.Color.Black
        Me.cmdSubmit.Location = New System.Drawing.Point(662, 304)
        Me.cmdSubmit.Name = "cmdSubmit"
        Me.cmdSubmit.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdSubmit.Size = New System.Drawing.Size(87, 34)
        Me.cmdSubmit.TabIndex = 184
        Me.cmdSubmit.Text = "&Submit"
        Me.cmdSubmit.UseVisualStyleBackColor = False
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.ForeColor = System.Drawing.Color.Black
        Me.Label12.Location = New System.Drawing.Point(376, 311)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(270, 15)
        Me.Label12.TabIndex = 183
        Me.Label12.Text = "Please Click on Submit to proceed registration"
        '
        'lblPrivacy
        '
        Me.lblPrivacy.AutoSize = True
        Me.lblPrivacy.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPrivacy.Location = New System.Drawing.Point(19, 428)
        Me.lblPrivacy.Name = "lblPrivacy"
        Me.lblPrivacy.Size = New System.Drawing.Size(80, 15)
        Me.lblPrivacy.TabIndex = 182
        Me.lblPrivacy.TabStop = True
        Me.lblPrivacy.Text = "Privacy Policy"
        '
        'txtRegistrationKey
        '
        Me.txtRegistrationKey.Location = New System.Drawing.Point(137, 373)
        Me.txtRegistrationKey.Name = "txtRegistrationKey"
        Me.txtRegistrationKey.Size = New System.Drawing.Size(439, 20)
        Me.txtRegistrationKey.TabIndex = 180
        '
        'lblRegkey
        '
        Me.lblRegkey.AutoSize = True
        Me.lblRegkey.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRegkey.ForeColor = System.Drawing.Color.Black
        Me.lblRegkey.Location = New System.Drawing.Point(22, 375)
        Me.lblRegkey.Name = "lblRegkey"
        Me.lblRegkey.Size = New System.Drawing.Size(100, 15)
        Me.lblRegkey.TabIndex = 177
        Me.lblRegkey.Text = "Registration Key"
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.White
        Me.Panel2.Controls.Add(Me.Label13)
        Me.Panel2.Controls.Add(Me.TextBox1)
        Me.Panel2.Controls.Add(Me.Label9)
        Me.Panel2.Controls.Add(Me.Label10)
        Me.Panel2.Controls.Add(Me.Label11)
        Me.Panel2.Controls.Add(Me.lblFileSelection)
        Me.Panel2.ForeColor = System.Drawing.Color.Black
        Me.Panel2.Location = New System.Drawing.Point(18, 55)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(735, 241)
        Me.Panel2.TabIndex = 176
        '
        'Label13
        '
        Me.Label13.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.Location = New System.Drawing.Point(14, 96)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(711, 21)
        Me.Label13.TabIndex = 138
        Me.Label13.Text = ">>  To complete the registration process, paste the key in 'Registration Key' fiel" & _
    "d and click 'Register' to continue"
        '
        'TextBox1
        '
        Me.TextBox1.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBox1.Location = New System.Drawing.Point(243, 192)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.ReadOnly = True
        Me.TextBox1.Size = New System.Drawing.Size(316, 21)
        Me.TextBox1.TabIndex = 137
        Me.TextBox1.Text = "www.tellania.example/cusregtion/customerregistration.aspx"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(62, 194)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(155, 15)
        Me.Label9.TabIndex = 136
        Me.Label9.Text = "Customer registration link"
        '
        'Label10
        '
        Me.Label10.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.Location = New System.Drawing.Point(14, 157)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(591, 21)
        Me.Label10.TabIndex = 135
        Me.Label10.Text = ">>  Alterenatively use below link for registration"
        '
        'Label11
        '
        Me.Label11.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.Location = New System.Drawing.Point(14, 62)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(708, 17)
        Me.Label11.TabIndex = 135
        Me.Label11.Text = ">>  On successful Registration, a key would be generated"
        '
        'lblFileSelection
        '
        Me.lblFileSelection.AutoSize = True
        Me.lblFileSelection.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFileSelection.Location = New System.Drawing.Point(14, 27)
        Me.lblFileSelection.Name = "lblFileSelection"
        Me.lblFileSelection.Size = New System.Drawing.Size(398, 15)
        Me.lblFileSelection.TabIndex = 135
        Me.lblFileSelection.Text = ">>  Register your product for timely Upgrades / Notifications / Support"
        '
        'Label8
        '
        Me.Label8.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.ForeColor = System.Drawing.Color.Red
        Me.Label8.Location = New System.Drawing.Point(14, 24)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(452, 28)
        Me.Label8.TabIndex = 175
        Me.Label8.Text = "You are not registered user."
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(611, 16)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(142, 13)
        Me.Label6.TabIndex = 174
        Me.Label6.Text = "Group box Location 204,148"
        Me.Label6.Visible = False
        '
        'Userstatus1
        '
        Me.Userstatus1.BackColor = System.Drawing.Color.White
        Me.Userstatus1.BackgroundImage = CType(resources.GetObject("Userstatus1.BackgroundImage"), System.Drawing.Image)
        Me.Userstatus1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Userstatus1.Location = New System.Drawing.Point(-1, 613)
        Me.Userstatus1.Name = "Userstatus1"
        Me.Userstatus1.Size = New System.Drawing.Size(991, 43)
        Me.Userstatus1.TabIndex = 175
        '
        'frmWelcome
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(981, 657)
        Me.Controls.Add(Me.grpRegistration)
        Me.Controls.Add(Me.ProgressBar1)
        Me.Controls.Add(Me.cmdDownload)
        Me.Controls.Add(Me.grpUpgrade)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.Panel4)
        Me.Controls.Add(Me.cmdExit)
        Me.Controls.Add(Me.cmdAgree)
        Me.Controls.Add(Me.pbMISAZO)
        Me.Controls.Add(Me.Userstatus1)
        Me.Controls.Add(Me.grpTermsNCondition)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "frmWelcome"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "eFiling Tax Audit"
        Me.grpTermsNCondition.ResumeLayout(False)
        Me.grpTermsNCondition.PerformLayout()
        Me.pnlInstructions.ResumeLayout(False)
        Me.pnlInstructions.PerformLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pb1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbMISAZO, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.Panel4.ResumeLayout(False)
        Me.Panel4.PerformLayout()
        Me.grpUpgrade.ResumeLayout(False)
        Me.grpUpgrade.PerformLayout()
        Me.grpRegistration.ResumeLayout(False)
        Me.grpRegistration.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents grpTermsNCondition As System.Windows.Forms.GroupBox
    Friend WithEvents pnlInstructions As System.Windows.Forms.Panel
    Friend WithEvents PictureBox5 As System.Windows.Forms.PictureBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents PictureBox4 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox3 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents pb1 As System.Windows.Forms.PictureBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lblDis2 As System.Windows.Forms.Label
    Friend WithEvents lblDis1 As System.Windows.Forms.Label
    Friend WithEvents pbMISAZO As System.Windows.Forms.PictureBox
    Public WithEvents cmdExit As System.Windows.Forms.Button
    Public WithEvents cmdAgree As System.Windows.Forms.Button
    Friend WithEvents Userstatus1 As eFillingAudit.Userstatus
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents WebBrowser1 As System.Windows.Forms.WebBrowser
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents lblSupport As System.Windows.Forms.LinkLabel
    Friend WithEvents lblHeader As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents grpUpgrade As System.Windows.Forms.GroupBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents lblLatestVersion As System.Windows.Forms.Label
    Friend WithEvents lblOldVersionMessage As System.Windows.Forms.Label
    Public WithEvents cmdDownload As System.Windows.Forms.Button
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents lblInternetConnMessage As System.Windows.Forms.Label
    Friend WithEvents lblLicence As System.Windows.Forms.LinkLabel
    Friend WithEvents lblReleaseNotes As System.Windows.Forms.LinkLabel
    Friend WithEvents grpRegistration As System.Windows.Forms.GroupBox
    Public WithEvents cmdSubmit As System.Windows.Forms.Button
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents lblPrivacy As System.Windows.Forms.LinkLabel
    Friend WithEvents txtRegistrationKey As System.Windows.Forms.TextBox
    Friend WithEvents lblRegkey As System.Windows.Forms.Label
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents lblFileSelection As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
End Class
