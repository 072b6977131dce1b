<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.pnlTemplate11 = New System.Windows.Forms.Panel()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.btn29BSample = New System.Windows.Forms.Button()
        Me.btn29BTemp = New System.Windows.Forms.Button()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.btn3CBSample = New System.Windows.Forms.Button()
        Me.btn3CBTemp = New System.Windows.Forms.Button()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.btn3CASample = New System.Windows.Forms.Button()
        Me.btn3CATemp = New System.Windows.Forms.Button()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Panel5 = New System.Windows.Forms.Panel()
        Me.cmbAYExcel1 = New System.Windows.Forms.ComboBox()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.pnlTemplate11.SuspendLayout()
        Me.Panel5.SuspendLayout()
        Me.SuspendLayout()
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(106, 159)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(116, 24)
        Me.Button2.TabIndex = 14
        Me.Button2.Text = "Create from dt"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(109, 119)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(113, 24)
        Me.Button1.TabIndex = 15
        Me.Button1.Text = "Create from ds"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Button3
        '
        Me.Button3.Location = New System.Drawing.Point(109, 203)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(116, 24)
        Me.Button3.TabIndex = 16
        Me.Button3.Text = "xml to DS"
        Me.Button3.UseVisualStyleBackColor = True
        '
        'pnlTemplate11
        '
        Me.pnlTemplate11.BackColor = System.Drawing.Color.White
        Me.pnlTemplate11.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.pnlTemplate11.Controls.Add(Me.Label20)
        Me.pnlTemplate11.Controls.Add(Me.Panel2)
        Me.pnlTemplate11.Controls.Add(Me.Panel3)
        Me.pnlTemplate11.Controls.Add(Me.Label9)
        Me.pnlTemplate11.Controls.Add(Me.Label11)
        Me.pnlTemplate11.Controls.Add(Me.btn29BSample)
        Me.pnlTemplate11.Controls.Add(Me.btn29BTemp)
        Me.pnlTemplate11.Controls.Add(Me.Label12)
        Me.pnlTemplate11.Controls.Add(Me.Label13)
        Me.pnlTemplate11.Controls.Add(Me.Label14)
        Me.pnlTemplate11.Controls.Add(Me.btn3CBSample)
        Me.pnlTemplate11.Controls.Add(Me.btn3CBTemp)
        Me.pnlTemplate11.Controls.Add(Me.Label15)
        Me.pnlTemplate11.Controls.Add(Me.Label16)
        Me.pnlTemplate11.Controls.Add(Me.Label17)
        Me.pnlTemplate11.Controls.Add(Me.btn3CASample)
        Me.pnlTemplate11.Controls.Add(Me.btn3CATemp)
        Me.pnlTemplate11.Controls.Add(Me.Label18)
        Me.pnlTemplate11.Controls.Add(Me.Panel5)
        Me.pnlTemplate11.Location = New System.Drawing.Point(12, 12)
        Me.pnlTemplate11.Name = "pnlTemplate11"
        Me.pnlTemplate11.Size = New System.Drawing.Size(641, 442)
        Me.pnlTemplate11.TabIndex = 235
        Me.pnlTemplate11.Visible = False
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(525, 18)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(81, 13)
        Me.Label20.TabIndex = 232
        Me.Label20.Text = "Location  151,1" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.Label20.Visible = False
        '
        'Panel2
        '
        Me.Panel2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel2.Location = New System.Drawing.Point(5, 290)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(527, 3)
        Me.Panel2.TabIndex = 231
        '
        'Panel3
        '
        Me.Panel3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel3.Location = New System.Drawing.Point(5, 159)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(527, 3)
        Me.Panel3.TabIndex = 230
        '
        'Label9
        '
        Me.Label9.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(29, 314)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(120, 18)
        Me.Label9.TabIndex = 229
        Me.Label9.Text = "Form 29B"
        '
        'Label11
        '
        Me.Label11.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.Location = New System.Drawing.Point(215, 386)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(95, 18)
        Me.Label11.TabIndex = 227
        Me.Label11.Text = "Sample File"
        '
        'btn29BSample
        '
        Me.btn29BSample.BackColor = System.Drawing.Color.Transparent
        Me.btn29BSample.BackgroundImage = CType(resources.GetObject("btn29BSample.BackgroundImage"), System.Drawing.Image)
        Me.btn29BSample.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.btn29BSample.Cursor = System.Windows.Forms.Cursors.Default
        Me.btn29BSample.FlatAppearance.BorderSize = 0
        Me.btn29BSample.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn29BSample.ForeColor = System.Drawing.Color.Black
        Me.btn29BSample.Location = New System.Drawing.Point(537, 372)
        Me.btn29BSample.Name = "btn29BSample"
        Me.btn29BSample.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btn29BSample.Size = New System.Drawing.Size(87, 34)
        Me.btn29BSample.TabIndex = 226
        Me.btn29BSample.Text = "Open"
        Me.btn29BSample.UseVisualStyleBackColor = False
        '
        'btn29BTemp
        '
        Me.btn29BTemp.BackColor = System.Drawing.Color.Transparent
        Me.btn29BTemp.BackgroundImage = CType(resources.GetObject("btn29BTemp.BackgroundImage"), System.Drawing.Image)
        Me.btn29BTemp.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.btn29BTemp.Cursor = System.Windows.Forms.Cursors.Default
        Me.btn29BTemp.FlatAppearance.BorderSize = 0
        Me.btn29BTemp.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn29BTemp.ForeColor = System.Drawing.Color.Black
        Me.btn29BTemp.Location = New System.Drawing.Point(537, 332)
        Me.btn29BTemp.Name = "btn29BTemp"
        Me.btn29BTemp.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btn29BTemp.Size = New System.Drawing.Size(87, 34)
        Me.btn29BTemp.TabIndex = 225
        Me.btn29BTemp.Text = "Open"
        Me.btn29BTemp.UseVisualStyleBackColor = False
        '
        'Label12
        '
        Me.Label12.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.Location = New System.Drawing.Point(215, 338)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(95, 18)
        Me.Label12.TabIndex = 223
        Me.Label12.Text = "Template File"
        '
        'Label13
        '
        Me.Label13.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.Location = New System.Drawing.Point(29, 183)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(120, 18)
        Me.Label13.TabIndex = 222
        Me.Label13.Text = "Form 3CB-3CD"
        '
        'Label14
        '
        Me.Label14.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.Location = New System.Drawing.Point(215, 242)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(95, 18)
        Me.Label14.TabIndex = 220
        Me.Label14.Text = "Sample File"
        '
        'btn3CBSample
        '
        Me.btn3CBSample.BackColor = System.Drawing.Color.Transparent
        Me.btn3CBSample.BackgroundImage = CType(resources.GetObject("btn3CBSample.BackgroundImage"), System.Drawing.Image)
        Me.btn3CBSample.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.btn3CBSample.Cursor = System.Windows.Forms.Cursors.Default
        Me.btn3CBSample.FlatAppearance.BorderSize = 0
        Me.btn3CBSample.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn3CBSample.ForeColor = System.Drawing.Color.Black
        Me.btn3CBSample.Location = New System.Drawing.Point(537, 241)
        Me.btn3CBSample.Name = "btn3CBSample"
        Me.btn3CBSample.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btn3CBSample.Size = New System.Drawing.Size(87, 34)
        Me.btn3CBSample.TabIndex = 219
        Me.btn3CBSample.Text = "Open"
        Me.btn3CBSample.UseVisualStyleBackColor = False
        '
        'btn3CBTemp
        '
        Me.btn3CBTemp.BackColor = System.Drawing.Color.Transparent
        Me.btn3CBTemp.BackgroundImage = CType(resources.GetObject("btn3CBTemp.BackgroundImage"), System.Drawing.Image)
        Me.btn3CBTemp.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.btn3CBTemp.Cursor = System.Windows.Forms.Cursors.Default
        Me.btn3CBTemp.FlatAppearance.BorderSize = 0
        Me.btn3CBTemp.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn3CBTemp.ForeColor = System.Drawing.Color.Black
        Me.btn3CBTemp.Location = New System.Drawing.Point(537, 201)
        Me.btn3CBTemp.Name = "btn3CBTemp"
        Me.btn3CBTemp.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btn3CBTemp.Size = New System.Drawing.Size(87, 34)
        Me.btn3CBTemp.TabIndex = 218
        Me.btn3CBTemp.Text = "Open"
        Me.btn3CBTemp.UseVisualStyleBackColor = False
        '
        'Label15
        '
        Me.Label15.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label15.Location = New System.Drawing.Point(215, 201)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(95, 18)
        Me.Label15.TabIndex = 216
        Me.Label15.Text = "Template File"
        '
        'Label16
        '
        Me.Label16.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label16.Location = New System.Drawing.Point(29, 59)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(120, 18)
        Me.Label16.TabIndex = 215
        Me.Label16.Text = "Form 3CA-3CD"
        '
        'Label17
        '
        Me.Label17.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label17.Location = New System.Drawing.Point(215, 125)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(95, 18)
        Me.Label17.TabIndex = 213
        Me.Label17.Text = "Sample File"
        '
        'btn3CASample
        '
        Me.btn3CASample.BackColor = System.Drawing.Color.Transparent
        Me.btn3CASample.BackgroundImage = CType(resources.GetObject("btn3CASample.BackgroundImage"), System.Drawing.Image)
        Me.btn3CASample.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.btn3CASample.Cursor = System.Windows.Forms.Cursors.Default
        Me.btn3CASample.FlatAppearance.BorderSize = 0
        Me.btn3CASample.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn3CASample.ForeColor = System.Drawing.Color.Black
        Me.btn3CASample.Location = New System.Drawing.Point(537, 117)
        Me.btn3CASample.Name = "btn3CASample"
        Me.btn3CASample.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btn3CASample.Size = New System.Drawing.Size(87, 34)
        Me.btn3CASample.TabIndex = 212
        Me.btn3CASample.Text = "Open"
        Me.btn3CASample.UseVisualStyleBackColor = False
        '
        'btn3CATemp
        '
        Me.btn3CATemp.BackColor = System.Drawing.Color.Transparent
        Me.btn3CATemp.BackgroundImage = CType(resources.GetObject("btn3CATemp.BackgroundImage"), System.Drawing.Image)
        Me.btn3CATemp.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.btn3CATemp.Cursor = System.Windows.Forms.Cursors.Default
        Me.btn3CATemp.FlatAppearance.BorderSize = 0
        Me.btn3CATemp.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn3CATemp.ForeColor = System.Drawing.Color.Black
        Me.btn3CATemp.Location = New System.Drawing.Point(537, 77)
        Me.btn3CATemp.Name = "btn3CATemp"
        Me.btn3CATemp.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btn3CATemp.Size = New System.Drawing.Size(87, 34)
        Me.btn3CATemp.TabIndex = 211
        Me.btn3CATemp.Text = "Open"
        Me.btn3CATemp.UseVisualStyleBackColor = False
        '
        'Label18
        '
        Me.Label18.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label18.Location = New System.Drawing.Point(215, 86)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(95, 18)
        Me.Label18.TabIndex = 209
        Me.Label18.Text = "Template File"
        '
        'Panel5
        '
        Me.Panel5.BackColor = System.Drawing.Color.Transparent
        Me.Panel5.BackgroundImage = CType(resources.GetObject("Panel5.BackgroundImage"), System.Drawing.Image)
        Me.Panel5.Controls.Add(Me.cmbAYExcel1)
        Me.Panel5.Controls.Add(Me.Label19)
        Me.Panel5.Location = New System.Drawing.Point(28, 12)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(463, 32)
        Me.Panel5.TabIndex = 203
        '
        'cmbAYExcel1
        '
        Me.cmbAYExcel1.FormattingEnabled = True
        Me.cmbAYExcel1.Location = New System.Drawing.Point(318, 5)
        Me.cmbAYExcel1.Name = "cmbAYExcel1"
        Me.cmbAYExcel1.Size = New System.Drawing.Size(112, 21)
        Me.cmbAYExcel1.TabIndex = 1
        '
        'Label19
        '
        Me.Label19.BackColor = System.Drawing.Color.Transparent
        Me.Label19.Font = New System.Drawing.Font("Arial", 12.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label19.ForeColor = System.Drawing.Color.White
        Me.Label19.Location = New System.Drawing.Point(14, 5)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(228, 26)
        Me.Label19.TabIndex = 0
        Me.Label19.Text = "Template and Sample Files"
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(838, 486)
        Me.Controls.Add(Me.pnlTemplate11)
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.Button2)
        Me.Name = "Form1"
        Me.Text = "Form1"
        Me.pnlTemplate11.ResumeLayout(False)
        Me.pnlTemplate11.PerformLayout()
        Me.Panel5.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Private WithEvents Button2 As System.Windows.Forms.Button
    Private WithEvents Button1 As System.Windows.Forms.Button
    Private WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents pnlTemplate11 As System.Windows.Forms.Panel
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Public WithEvents btn29BSample As System.Windows.Forms.Button
    Public WithEvents btn29BTemp As System.Windows.Forms.Button
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Public WithEvents btn3CBSample As System.Windows.Forms.Button
    Public WithEvents btn3CBTemp As System.Windows.Forms.Button
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Public WithEvents btn3CASample As System.Windows.Forms.Button
    Public WithEvents btn3CATemp As System.Windows.Forms.Button
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Panel5 As System.Windows.Forms.Panel
    Friend WithEvents cmbAYExcel1 As System.Windows.Forms.ComboBox
    Friend WithEvents Label19 As System.Windows.Forms.Label
End Class
