<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ConnMOM200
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
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TXTEndRecValue = New System.Windows.Forms.TextBox()
        Me.TXTStartRecValue = New System.Windows.Forms.TextBox()
        Me.TXTNumValue = New System.Windows.Forms.TextBox()
        Me.BTNDataValue = New System.Windows.Forms.Button()
        Me.BTNNumValue = New System.Windows.Forms.Button()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.TXTEndRecCurve = New System.Windows.Forms.TextBox()
        Me.TXTStartRecCurve = New System.Windows.Forms.TextBox()
        Me.TXTNumCurve = New System.Windows.Forms.TextBox()
        Me.BTNDataCurve = New System.Windows.Forms.Button()
        Me.BTNNumCurve = New System.Windows.Forms.Button()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.cmBoxBaudrate = New System.Windows.Forms.ComboBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.LBLOpen2 = New System.Windows.Forms.Label()
        Me.LBLClose = New System.Windows.Forms.Label()
        Me.LBLOpen1 = New System.Windows.Forms.Label()
        Me.BTNClose = New System.Windows.Forms.Button()
        Me.CmBoxPort = New System.Windows.Forms.ComboBox()
        Me.BTNOpen = New System.Windows.Forms.Button()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.TXTVer = New System.Windows.Forms.TextBox()
        Me.BTNVer = New System.Windows.Forms.Button()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.TXTEndRecValue)
        Me.GroupBox1.Controls.Add(Me.TXTStartRecValue)
        Me.GroupBox1.Controls.Add(Me.TXTNumValue)
        Me.GroupBox1.Controls.Add(Me.BTNDataValue)
        Me.GroupBox1.Controls.Add(Me.BTNNumValue)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 141)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.GroupBox1.Size = New System.Drawing.Size(353, 133)
        Me.GroupBox1.TabIndex = 6
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "مقادیر اهم"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(297, 103)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(46, 13)
        Me.Label2.TabIndex = 11
        Me.Label2.Text = "تا رکورد"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(296, 81)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(46, 13)
        Me.Label1.TabIndex = 10
        Me.Label1.Text = "از رکورد"
        '
        'TXTEndRecValue
        '
        Me.TXTEndRecValue.Location = New System.Drawing.Point(239, 100)
        Me.TXTEndRecValue.Name = "TXTEndRecValue"
        Me.TXTEndRecValue.Size = New System.Drawing.Size(51, 20)
        Me.TXTEndRecValue.TabIndex = 9
        Me.TXTEndRecValue.Text = "3"
        '
        'TXTStartRecValue
        '
        Me.TXTStartRecValue.Location = New System.Drawing.Point(239, 77)
        Me.TXTStartRecValue.Name = "TXTStartRecValue"
        Me.TXTStartRecValue.Size = New System.Drawing.Size(51, 20)
        Me.TXTStartRecValue.TabIndex = 8
        Me.TXTStartRecValue.Text = "1"
        '
        'TXTNumValue
        '
        Me.TXTNumValue.Location = New System.Drawing.Point(109, 25)
        Me.TXTNumValue.Name = "TXTNumValue"
        Me.TXTNumValue.Size = New System.Drawing.Size(71, 20)
        Me.TXTNumValue.TabIndex = 7
        '
        'BTNDataValue
        '
        Me.BTNDataValue.Location = New System.Drawing.Point(57, 93)
        Me.BTNDataValue.Name = "BTNDataValue"
        Me.BTNDataValue.Size = New System.Drawing.Size(161, 26)
        Me.BTNDataValue.TabIndex = 6
        Me.BTNDataValue.Text = "خواندن  مقادیر اهم ذخیره شده"
        Me.BTNDataValue.UseVisualStyleBackColor = True
        '
        'BTNNumValue
        '
        Me.BTNNumValue.Location = New System.Drawing.Point(192, 25)
        Me.BTNNumValue.Name = "BTNNumValue"
        Me.BTNNumValue.Size = New System.Drawing.Size(151, 26)
        Me.BTNNumValue.TabIndex = 5
        Me.BTNNumValue.Text = "تعداد  مقادیر اهم ذخیره شده"
        Me.BTNNumValue.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Label3)
        Me.GroupBox2.Controls.Add(Me.Label4)
        Me.GroupBox2.Controls.Add(Me.TXTEndRecCurve)
        Me.GroupBox2.Controls.Add(Me.TXTStartRecCurve)
        Me.GroupBox2.Controls.Add(Me.TXTNumCurve)
        Me.GroupBox2.Controls.Add(Me.BTNDataCurve)
        Me.GroupBox2.Controls.Add(Me.BTNNumCurve)
        Me.GroupBox2.Location = New System.Drawing.Point(9, 280)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.GroupBox2.Size = New System.Drawing.Size(356, 139)
        Me.GroupBox2.TabIndex = 7
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "منحنی اهم"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(300, 107)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(46, 13)
        Me.Label3.TabIndex = 15
        Me.Label3.Text = "تا رکورد"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(297, 85)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(49, 13)
        Me.Label4.TabIndex = 14
        Me.Label4.Text = "از رکورد "
        '
        'TXTEndRecCurve
        '
        Me.TXTEndRecCurve.Location = New System.Drawing.Point(243, 104)
        Me.TXTEndRecCurve.Name = "TXTEndRecCurve"
        Me.TXTEndRecCurve.Size = New System.Drawing.Size(51, 20)
        Me.TXTEndRecCurve.TabIndex = 13
        Me.TXTEndRecCurve.Text = "3"
        '
        'TXTStartRecCurve
        '
        Me.TXTStartRecCurve.Location = New System.Drawing.Point(243, 81)
        Me.TXTStartRecCurve.Name = "TXTStartRecCurve"
        Me.TXTStartRecCurve.Size = New System.Drawing.Size(51, 20)
        Me.TXTStartRecCurve.TabIndex = 12
        Me.TXTStartRecCurve.Text = "1"
        '
        'TXTNumCurve
        '
        Me.TXTNumCurve.Location = New System.Drawing.Point(112, 25)
        Me.TXTNumCurve.Name = "TXTNumCurve"
        Me.TXTNumCurve.Size = New System.Drawing.Size(70, 20)
        Me.TXTNumCurve.TabIndex = 10
        '
        'BTNDataCurve
        '
        Me.BTNDataCurve.Location = New System.Drawing.Point(59, 98)
        Me.BTNDataCurve.Name = "BTNDataCurve"
        Me.BTNDataCurve.Size = New System.Drawing.Size(161, 26)
        Me.BTNDataCurve.TabIndex = 9
        Me.BTNDataCurve.Text = "خواندن  منحنی اهم ذخیره شده"
        Me.BTNDataCurve.UseVisualStyleBackColor = True
        '
        'BTNNumCurve
        '
        Me.BTNNumCurve.Location = New System.Drawing.Point(194, 25)
        Me.BTNNumCurve.Name = "BTNNumCurve"
        Me.BTNNumCurve.Size = New System.Drawing.Size(151, 26)
        Me.BTNNumCurve.TabIndex = 8
        Me.BTNNumCurve.Text = "تعداد  منحنی اهم ذخیره شده"
        Me.BTNNumCurve.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.cmBoxBaudrate)
        Me.GroupBox3.Controls.Add(Me.Label6)
        Me.GroupBox3.Controls.Add(Me.Label5)
        Me.GroupBox3.Controls.Add(Me.LBLOpen2)
        Me.GroupBox3.Controls.Add(Me.LBLClose)
        Me.GroupBox3.Controls.Add(Me.LBLOpen1)
        Me.GroupBox3.Controls.Add(Me.BTNClose)
        Me.GroupBox3.Controls.Add(Me.CmBoxPort)
        Me.GroupBox3.Controls.Add(Me.BTNOpen)
        Me.GroupBox3.Location = New System.Drawing.Point(12, 22)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.GroupBox3.Size = New System.Drawing.Size(353, 111)
        Me.GroupBox3.TabIndex = 8
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "تنظیمات پورت"
        '
        'cmBoxBaudrate
        '
        Me.cmBoxBaudrate.FormattingEnabled = True
        Me.cmBoxBaudrate.Location = New System.Drawing.Point(160, 45)
        Me.cmBoxBaudrate.Name = "cmBoxBaudrate"
        Me.cmBoxBaudrate.Size = New System.Drawing.Size(118, 21)
        Me.cmBoxBaudrate.TabIndex = 12
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(285, 23)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(36, 13)
        Me.Label6.TabIndex = 11
        Me.Label6.Text = "شماره"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(285, 48)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(36, 13)
        Me.Label5.TabIndex = 11
        Me.Label5.Text = "سرعت"
        '
        'LBLOpen2
        '
        Me.LBLOpen2.AutoSize = True
        Me.LBLOpen2.Location = New System.Drawing.Point(41, 54)
        Me.LBLOpen2.Name = "LBLOpen2"
        Me.LBLOpen2.Size = New System.Drawing.Size(91, 13)
        Me.LBLOpen2.TabIndex = 5
        Me.LBLOpen2.Text = "پورت باز نمی شود"
        Me.LBLOpen2.Visible = False
        '
        'LBLClose
        '
        Me.LBLClose.AutoSize = True
        Me.LBLClose.Location = New System.Drawing.Point(60, 75)
        Me.LBLClose.Name = "LBLClose"
        Me.LBLClose.Size = New System.Drawing.Size(72, 13)
        Me.LBLClose.TabIndex = 4
        Me.LBLClose.Text = "پورت بسته شد"
        Me.LBLClose.Visible = False
        '
        'LBLOpen1
        '
        Me.LBLOpen1.AutoSize = True
        Me.LBLOpen1.Location = New System.Drawing.Point(68, 54)
        Me.LBLOpen1.Name = "LBLOpen1"
        Me.LBLOpen1.Size = New System.Drawing.Size(63, 13)
        Me.LBLOpen1.TabIndex = 3
        Me.LBLOpen1.Text = "پورت باز شد"
        Me.LBLOpen1.Visible = False
        '
        'BTNClose
        '
        Me.BTNClose.Location = New System.Drawing.Point(160, 78)
        Me.BTNClose.Name = "BTNClose"
        Me.BTNClose.Size = New System.Drawing.Size(82, 24)
        Me.BTNClose.TabIndex = 2
        Me.BTNClose.Text = "بستن پورت"
        Me.BTNClose.UseVisualStyleBackColor = True
        '
        'CmBoxPort
        '
        Me.CmBoxPort.FormattingEnabled = True
        Me.CmBoxPort.Location = New System.Drawing.Point(160, 19)
        Me.CmBoxPort.Name = "CmBoxPort"
        Me.CmBoxPort.Size = New System.Drawing.Size(118, 21)
        Me.CmBoxPort.TabIndex = 1
        '
        'BTNOpen
        '
        Me.BTNOpen.Location = New System.Drawing.Point(262, 78)
        Me.BTNOpen.Name = "BTNOpen"
        Me.BTNOpen.Size = New System.Drawing.Size(82, 24)
        Me.BTNOpen.TabIndex = 0
        Me.BTNOpen.Text = "باز کردن پورت"
        Me.BTNOpen.UseVisualStyleBackColor = True
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.TXTVer)
        Me.GroupBox4.Controls.Add(Me.BTNVer)
        Me.GroupBox4.Location = New System.Drawing.Point(12, 425)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.GroupBox4.Size = New System.Drawing.Size(355, 93)
        Me.GroupBox4.TabIndex = 9
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "ویرایش برنامه میرو اهم متر"
        '
        'TXTVer
        '
        Me.TXTVer.AccessibleRole = System.Windows.Forms.AccessibleRole.TitleBar
        Me.TXTVer.Location = New System.Drawing.Point(109, 47)
        Me.TXTVer.Name = "TXTVer"
        Me.TXTVer.Size = New System.Drawing.Size(71, 20)
        Me.TXTVer.TabIndex = 16
        '
        'BTNVer
        '
        Me.BTNVer.Location = New System.Drawing.Point(192, 43)
        Me.BTNVer.Name = "BTNVer"
        Me.BTNVer.Size = New System.Drawing.Size(151, 24)
        Me.BTNVer.TabIndex = 0
        Me.BTNVer.Text = "خواندن ویرایش"
        Me.BTNVer.UseVisualStyleBackColor = True
        '
        'ConnMOM200
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(377, 541)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Name = "ConnMOM200"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.Text = " ارتباط با میکرو اهم متر"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents TXTNumValue As System.Windows.Forms.TextBox
    Friend WithEvents BTNDataValue As System.Windows.Forms.Button
    Friend WithEvents BTNNumValue As System.Windows.Forms.Button
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents TXTNumCurve As System.Windows.Forms.TextBox
    Friend WithEvents BTNDataCurve As System.Windows.Forms.Button
    Friend WithEvents BTNNumCurve As System.Windows.Forms.Button
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents BTNOpen As System.Windows.Forms.Button
    Friend WithEvents CmBoxPort As System.Windows.Forms.ComboBox
    Friend WithEvents BTNClose As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TXTEndRecValue As System.Windows.Forms.TextBox
    Friend WithEvents TXTStartRecValue As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents TXTEndRecCurve As System.Windows.Forms.TextBox
    Friend WithEvents TXTStartRecCurve As System.Windows.Forms.TextBox
    Friend WithEvents LBLOpen2 As System.Windows.Forms.Label
    Friend WithEvents LBLClose As System.Windows.Forms.Label
    Friend WithEvents LBLOpen1 As System.Windows.Forms.Label
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents BTNVer As System.Windows.Forms.Button
    Friend WithEvents TXTVer As System.Windows.Forms.TextBox
    Friend WithEvents cmBoxBaudrate As System.Windows.Forms.ComboBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
End Class
