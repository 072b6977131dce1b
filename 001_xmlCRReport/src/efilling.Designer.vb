<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class efilling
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(efilling))
        Me.btnPrint = New System.Windows.Forms.Button
        Me.btnBrowse = New System.Windows.Forms.Button
        Me.txtBrowseXML = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.btnExit = New System.Windows.Forms.Button
        Me.lblWait = New System.Windows.Forms.Label
        Me.CachedrptCertificateTraces4 = New CachedrptCertificateTraces
        Me.CachedrptCertificateTraces29B1 = New CachedrptCertificateTraces29B
        Me.CachedrptCertificateTraces29B2 = New CachedrptCertificateTraces29B
        Me.CachedrptCertificateTraces29B3 = New CachedrptCertificateTraces29B
        Me.CachedrptCertificateTraces29B4 = New CachedrptCertificateTraces29B
        Me.CachedrptCertificateTraces3CEB1 = New CachedrptCertificateTraces3CEB
        Me.SuspendLayout()
        '
        'btnPrint
        '
        Me.btnPrint.BackColor = System.Drawing.Color.Transparent
        Me.btnPrint.BackgroundImage = CType(resources.GetObject("btnPrint.BackgroundImage"), System.Drawing.Image)
        Me.btnPrint.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.btnPrint.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnPrint.Location = New System.Drawing.Point(525, 101)
        Me.btnPrint.Name = "btnPrint"
        Me.btnPrint.Size = New System.Drawing.Size(87, 34)
        Me.btnPrint.TabIndex = 2
        Me.btnPrint.Text = "&Print Report"
        Me.btnPrint.UseVisualStyleBackColor = False
        '
        'btnBrowse
        '
        Me.btnBrowse.BackColor = System.Drawing.Color.Transparent
        Me.btnBrowse.BackgroundImage = CType(resources.GetObject("btnBrowse.BackgroundImage"), System.Drawing.Image)
        Me.btnBrowse.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.btnBrowse.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnBrowse.Location = New System.Drawing.Point(632, 21)
        Me.btnBrowse.Name = "btnBrowse"
        Me.btnBrowse.Size = New System.Drawing.Size(87, 34)
        Me.btnBrowse.TabIndex = 1
        Me.btnBrowse.Text = "Browse"
        Me.btnBrowse.UseVisualStyleBackColor = False
        '
        'txtBrowseXML
        '
        Me.txtBrowseXML.Location = New System.Drawing.Point(133, 27)
        Me.txtBrowseXML.Name = "txtBrowseXML"
        Me.txtBrowseXML.Size = New System.Drawing.Size(479, 20)
        Me.txtBrowseXML.TabIndex = 3
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Arial Narrow", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(9, 32)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(86, 16)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "Select the XML file"
        '
        'btnExit
        '
        Me.btnExit.BackColor = System.Drawing.Color.Transparent
        Me.btnExit.BackgroundImage = CType(resources.GetObject("btnExit.BackgroundImage"), System.Drawing.Image)
        Me.btnExit.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.btnExit.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnExit.Location = New System.Drawing.Point(632, 101)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.Size = New System.Drawing.Size(87, 34)
        Me.btnExit.TabIndex = 3
        Me.btnExit.Text = "E&xit"
        Me.btnExit.UseVisualStyleBackColor = False
        '
        'lblWait
        '
        Me.lblWait.Font = New System.Drawing.Font("Arial Narrow", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblWait.ForeColor = System.Drawing.Color.Black
        Me.lblWait.Location = New System.Drawing.Point(379, 59)
        Me.lblWait.Name = "lblWait"
        Me.lblWait.Size = New System.Drawing.Size(233, 23)
        Me.lblWait.TabIndex = 6
        Me.lblWait.Text = "Please wait for few seconds..."
        Me.lblWait.Visible = False
        '
        'CachedrptCertificateTraces4
        '
        Me.CachedrptCertificateTraces4.CacheTimeOut = System.TimeSpan.Parse("02:10:00")
        Me.CachedrptCertificateTraces4.IsCacheable = True
        Me.CachedrptCertificateTraces4.ShareDBLogonInfo = False
        '
        'CachedrptCertificateTraces29B1
        '
        Me.CachedrptCertificateTraces29B1.CacheTimeOut = System.TimeSpan.Parse("02:10:00")
        Me.CachedrptCertificateTraces29B1.IsCacheable = True
        Me.CachedrptCertificateTraces29B1.ShareDBLogonInfo = False
        '
        'CachedrptCertificateTraces29B2
        '
        Me.CachedrptCertificateTraces29B2.CacheTimeOut = System.TimeSpan.Parse("02:10:00")
        Me.CachedrptCertificateTraces29B2.IsCacheable = True
        Me.CachedrptCertificateTraces29B2.ShareDBLogonInfo = False
        '
        'CachedrptCertificateTraces29B3
        '
        Me.CachedrptCertificateTraces29B3.CacheTimeOut = System.TimeSpan.Parse("02:10:00")
        Me.CachedrptCertificateTraces29B3.IsCacheable = True
        Me.CachedrptCertificateTraces29B3.ShareDBLogonInfo = False
        '
        'CachedrptCertificateTraces29B4
        '
        Me.CachedrptCertificateTraces29B4.CacheTimeOut = System.TimeSpan.Parse("02:10:00")
        Me.CachedrptCertificateTraces29B4.IsCacheable = True
        Me.CachedrptCertificateTraces29B4.ShareDBLogonInfo = False
        '
        'CachedrptCertificateTraces3CEB1
        '
        Me.CachedrptCertificateTraces3CEB1.CacheTimeOut = System.TimeSpan.Parse("02:10:00")
        Me.CachedrptCertificateTraces3CEB1.IsCacheable = True
        Me.CachedrptCertificateTraces3CEB1.ShareDBLogonInfo = False
        '
        'efilling
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.ClientSize = New System.Drawing.Size(731, 140)
        Me.Controls.Add(Me.btnExit)
        Me.Controls.Add(Me.btnPrint)
        Me.Controls.Add(Me.lblWait)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txtBrowseXML)
        Me.Controls.Add(Me.btnBrowse)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "efilling"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "eFiling-Print"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnPrint As System.Windows.Forms.Button
    Friend WithEvents btnBrowse As System.Windows.Forms.Button
    Friend WithEvents txtBrowseXML As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btnExit As System.Windows.Forms.Button
    Friend WithEvents CachedrptCertificateTraces4 As CachedrptCertificateTraces
    Friend WithEvents lblWait As System.Windows.Forms.Label
    Friend WithEvents CachedrptCertificateTraces29B1 As CachedrptCertificateTraces29B
    Friend WithEvents CachedrptCertificateTraces29B2 As CachedrptCertificateTraces29B
    Friend WithEvents CachedrptCertificateTraces29B3 As CachedrptCertificateTraces29B
    Friend WithEvents CachedrptCertificateTraces29B4 As CachedrptCertificateTraces29B
    Friend WithEvents CachedrptCertificateTraces3CEB1 As CachedrptCertificateTraces3CEB
End Class
