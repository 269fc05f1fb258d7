<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
    Inherits System.Windows.Forms.Form

    'Form 는 Dispose를 재정의하여 구성 요소 목록을 정리합니다.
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

    'Windows Form 디자이너에 필요합니다.
    Private components As System.ComponentModel.IContainer

    '참고: 다음 프로시저는 Windows Form 디자이너에 필요합니다.
    '수정하려면 Windows Form 디자이너를 사용하십시오.  
    '코드 편집기를 사용하여 수정하지 마십시오.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.btnConnect = New System.Windows.Forms.Button()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.txtServerName = New System.Windows.Forms.TextBox()
        Me.cmbProgID = New System.Windows.Forms.ComboBox()
        Me.txtUpdateRate = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtValue4 = New System.Windows.Forms.TextBox()
        Me.txtValue3 = New System.Windows.Forms.TextBox()
        Me.txtValue2 = New System.Windows.Forms.TextBox()
        Me.txtValue1 = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.lblItemName = New System.Windows.Forms.Label()
        Me.txtQuality1 = New System.Windows.Forms.TextBox()
        Me.txtQuality2 = New System.Windows.Forms.TextBox()
        Me.txtQuality3 = New System.Windows.Forms.TextBox()
        Me.txtQuality4 = New System.Windows.Forms.TextBox()
        Me.txtTimestamp4 = New System.Windows.Forms.TextBox()
        Me.txtTimestamp3 = New System.Windows.Forms.TextBox()
        Me.txtTimestamp2 = New System.Windows.Forms.TextBox()
        Me.txtTimestamp1 = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.txtWrite1 = New System.Windows.Forms.TextBox()
        Me.txtWrite2 = New System.Windows.Forms.TextBox()
        Me.txtWrite3 = New System.Windows.Forms.TextBox()
        Me.txtWrite4 = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.BtnASyncWrite = New System.Windows.Forms.Button()
        Me.btnSyncWrite = New System.Windows.Forms.Button()
        Me.btnDisConnect = New System.Windows.Forms.Button()
        Me.CmbType = New System.Windows.Forms.ComboBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.timSyncRead = New System.Windows.Forms.Timer(Me.components)
        Me.timAsyncRead = New System.Windows.Forms.Timer(Me.components)
        Me.SuspendLayout()
        '
        'btnConnect
        '
        Me.btnConnect.Location = New System.Drawing.Point(277, 12)
        Me.btnConnect.Name = "btnConnect"
        Me.btnConnect.Size = New System.Drawing.Size(114, 45)
        Me.btnConnect.TabIndex = 2
        Me.btnConnect.Text = "Connect"
        Me.btnConnect.UseVisualStyleBackColor = True
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(13, 15)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(67, 12)
        Me.Label7.TabIndex = 20
        Me.Label7.Text = "ServerName"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtServerName
        '
        Me.txtServerName.Location = New System.Drawing.Point(84, 12)
        Me.txtServerName.Name = "txtServerName"
        Me.txtServerName.Size = New System.Drawing.Size(179, 19)
        Me.txtServerName.TabIndex = 19
        '
        'cmbProgID
        '
        Me.cmbProgID.FormattingEnabled = True
        Me.cmbProgID.Location = New System.Drawing.Point(84, 37)
        Me.cmbProgID.Name = "cmbProgID"
        Me.cmbProgID.Size = New System.Drawing.Size(179, 20)
        Me.cmbProgID.TabIndex = 17
        '
        'txtUpdateRate
        '
        Me.txtUpdateRate.Location = New System.Drawing.Point(84, 63)
        Me.txtUpdateRate.Name = "txtUpdateRate"
        Me.txtUpdateRate.Size = New System.Drawing.Size(179, 19)
        Me.txtUpdateRate.TabIndex = 18
        Me.txtUpdateRate.Text = "1000"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(13, 66)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(65, 12)
        Me.Label2.TabIndex = 16
        Me.Label2.Text = "UpdateRate"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(39, 41)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(39, 12)
        Me.Label1.TabIndex = 15
        Me.Label1.Text = "ProgID"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtValue4
        '
        Me.txtValue4.Enabled = False
        Me.txtValue4.Location = New System.Drawing.Point(320, 149)
        Me.txtValue4.Name = "txtValue4"
        Me.txtValue4.ReadOnly = True
        Me.txtValue4.Size = New System.Drawing.Size(71, 19)
        Me.txtValue4.TabIndex = 29
        '
        'txtValue3
        '
        Me.txtValue3.Enabled = False
        Me.txtValue3.Location = New System.Drawing.Point(243, 149)
        Me.txtValue3.Name = "txtValue3"
        Me.txtValue3.ReadOnly = True
        Me.txtValue3.Size = New System.Drawing.Size(71, 19)
        Me.txtValue3.TabIndex = 28
        '
        'txtValue2
        '
        Me.txtValue2.Enabled = False
        Me.txtValue2.Location = New System.Drawing.Point(166, 149)
        Me.txtValue2.Name = "txtValue2"
        Me.txtValue2.ReadOnly = True
        Me.txtValue2.Size = New System.Drawing.Size(71, 19)
        Me.txtValue2.TabIndex = 26
        '
        'txtValue1
        '
        Me.txtValue1.Enabled = False
        Me.txtValue1.Location = New System.Drawing.Point(89, 149)
        Me.txtValue1.Name = "txtValue1"
        Me.txtValue1.ReadOnly = True
        Me.txtValue1.Size = New System.Drawing.Size(71, 19)
        Me.txtValue1.TabIndex = 24
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(246, 131)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(67, 12)
        Me.Label6.TabIndex = 30
        Me.Label6.Text = "U01.F01.T03"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(323, 131)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(67, 12)
        Me.Label5.TabIndex = 27
        Me.Label5.Text = "U01.F01.T04"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(169, 131)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(67, 12)
        Me.Label4.TabIndex = 25
        Me.Label4.Text = "U01.F01.T02"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblItemName
        '
        Me.lblItemName.AutoSize = True
        Me.lblItemName.Location = New System.Drawing.Point(92, 131)
        Me.lblItemName.Name = "lblItemName"
        Me.lblItemName.Size = New System.Drawing.Size(67, 12)
        Me.lblItemName.TabIndex = 23
        Me.lblItemName.Text = "U01.F01.T01"
        Me.lblItemName.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtQuality1
        '
        Me.txtQuality1.Enabled = False
        Me.txtQuality1.Location = New System.Drawing.Point(89, 174)
        Me.txtQuality1.Name = "txtQuality1"
        Me.txtQuality1.ReadOnly = True
        Me.txtQuality1.Size = New System.Drawing.Size(71, 19)
        Me.txtQuality1.TabIndex = 31
        '
        'txtQuality2
        '
        Me.txtQuality2.Enabled = False
        Me.txtQuality2.Location = New System.Drawing.Point(166, 174)
        Me.txtQuality2.Name = "txtQuality2"
        Me.txtQuality2.ReadOnly = True
        Me.txtQuality2.Size = New System.Drawing.Size(71, 19)
        Me.txtQuality2.TabIndex = 32
        '
        'txtQuality3
        '
        Me.txtQuality3.Enabled = False
        Me.txtQuality3.Location = New System.Drawing.Point(243, 174)
        Me.txtQuality3.Name = "txtQuality3"
        Me.txtQuality3.ReadOnly = True
        Me.txtQuality3.Size = New System.Drawing.Size(71, 19)
        Me.txtQuality3.TabIndex = 33
        '
        'txtQuality4
        '
        Me.txtQuality4.Enabled = False
        Me.txtQuality4.Location = New System.Drawing.Point(320, 174)
        Me.txtQuality4.Name = "txtQuality4"
        Me.txtQuality4.ReadOnly = True
        Me.txtQuality4.Size = New System.Drawing.Size(71, 19)
        Me.txtQuality4.TabIndex = 34
        '
        'txtTimestamp4
        '
        Me.txtTimestamp4.Enabled = False
        Me.txtTimestamp4.Location = New System.Drawing.Point(320, 200)
        Me.txtTimestamp4.Name = "txtTimestamp4"
        Me.txtTimestamp4.ReadOnly = True
        Me.txtTimestamp4.Size = New System.Drawing.Size(71, 19)
        Me.txtTimestamp4.TabIndex = 38
        '
        'txtTimestamp3
        '
        Me.txtTimestamp3.Enabled = False
        Me.txtTimestamp3.Location = New System.Drawing.Point(243, 200)
        Me.txtTimestamp3.Name = "txtTimestamp3"
        Me.txtTimestamp3.ReadOnly = True
        Me.txtTimestamp3.Size = New System.Drawing.Size(71, 19)
        Me.txtTimestamp3.TabIndex = 37
        '
        'txtTimestamp2
        '
        Me.txtTimestamp2.Enabled = False
        Me.txtTimestamp2.Location = New System.Drawing.Point(166, 200)
        Me.txtTimestamp2.Name = "txtTimestamp2"
        Me.txtTimestamp2.ReadOnly = True
        Me.txtTimestamp2.Size = New System.Drawing.Size(71, 19)
        Me.txtTimestamp2.TabIndex = 36
        '
        'txtTimestamp1
        '
        Me.txtTimestamp1.Enabled = False
        Me.txtTimestamp1.Location = New System.Drawing.Point(89, 200)
        Me.txtTimestamp1.Name = "txtTimestamp1"
        Me.txtTimestamp1.ReadOnly = True
        Me.txtTimestamp1.Size = New System.Drawing.Size(71, 19)
        Me.txtTimestamp1.TabIndex = 35
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(49, 152)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(34, 12)
        Me.Label3.TabIndex = 39
        Me.Label3.Text = "Value"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(20, 177)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(63, 12)
        Me.Label8.TabIndex = 40
        Me.Label8.Text = "QualityFlag"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(25, 203)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(58, 12)
        Me.Label9.TabIndex = 41
        Me.Label9.Text = "TimeTamp"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtWrite1
        '
        Me.txtWrite1.Enabled = False
        Me.txtWrite1.Location = New System.Drawing.Point(89, 225)
        Me.txtWrite1.Name = "txtWrite1"
        Me.txtWrite1.Size = New System.Drawing.Size(71, 19)
        Me.txtWrite1.TabIndex = 43
        '
        'txtWrite2
        '
        Me.txtWrite2.Enabled = False
        Me.txtWrite2.Location = New System.Drawing.Point(166, 225)
        Me.txtWrite2.Name = "txtWrite2"
        Me.txtWrite2.Size = New System.Drawing.Size(71, 19)
        Me.txtWrite2.TabIndex = 44
        '
        'txtWrite3
        '
        Me.txtWrite3.Enabled = False
        Me.txtWrite3.Location = New System.Drawing.Point(243, 225)
        Me.txtWrite3.Name = "txtWrite3"
        Me.txtWrite3.Size = New System.Drawing.Size(71, 19)
        Me.txtWrite3.TabIndex = 45
        '
        'txtWrite4
        '
        Me.txtWrite4.Enabled = False
        Me.txtWrite4.Location = New System.Drawing.Point(320, 225)
        Me.txtWrite4.Name = "txtWrite4"
        Me.txtWrite4.Size = New System.Drawing.Size(71, 19)
        Me.txtWrite4.TabIndex = 46
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(49, 228)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(31, 12)
        Me.Label10.TabIndex = 47
        Me.Label10.Text = "Write"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'BtnASyncWrite
        '
        Me.BtnASyncWrite.Enabled = False
        Me.BtnASyncWrite.Location = New System.Drawing.Point(277, 257)
        Me.BtnASyncWrite.Name = "BtnASyncWrite"
        Me.BtnASyncWrite.Size = New System.Drawing.Size(114, 44)
        Me.BtnASyncWrite.TabIndex = 49
        Me.BtnASyncWrite.Text = "ASyncWrite"
        Me.BtnASyncWrite.UseVisualStyleBackColor = True
        '
        'btnSyncWrite
        '
        Me.btnSyncWrite.Enabled = False
        Me.btnSyncWrite.Location = New System.Drawing.Point(157, 257)
        Me.btnSyncWrite.Name = "btnSyncWrite"
        Me.btnSyncWrite.Size = New System.Drawing.Size(114, 44)
        Me.btnSyncWrite.TabIndex = 48
        Me.btnSyncWrite.Text = "SyncWrite"
        Me.btnSyncWrite.UseVisualStyleBackColor = True
        '
        'btnDisConnect
        '
        Me.btnDisConnect.Enabled = False
        Me.btnDisConnect.Location = New System.Drawing.Point(277, 63)
        Me.btnDisConnect.Name = "btnDisConnect"
        Me.btnDisConnect.Size = New System.Drawing.Size(114, 45)
        Me.btnDisConnect.TabIndex = 50
        Me.btnDisConnect.Text = "DisConnect"
        Me.btnDisConnect.UseVisualStyleBackColor = True
        '
        'CmbType
        '
        Me.CmbType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbType.FormattingEnabled = True
        Me.CmbType.Items.AddRange(New Object() {"SyncRead", "AsyncRead", "Subscription"})
        Me.CmbType.Location = New System.Drawing.Point(84, 88)
        Me.CmbType.Name = "CmbType"
        Me.CmbType.Size = New System.Drawing.Size(179, 20)
        Me.CmbType.TabIndex = 52
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(20, 91)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(56, 12)
        Me.Label11.TabIndex = 53
        Me.Label11.Text = "ReadType"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'timSyncRead
        '
        Me.timSyncRead.Interval = 1000
        '
        'timAsyncRead
        '
        Me.timAsyncRead.Interval = 1000
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(407, 317)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.CmbType)
        Me.Controls.Add(Me.btnDisConnect)
        Me.Controls.Add(Me.BtnASyncWrite)
        Me.Controls.Add(Me.btnSyncWrite)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.txtWrite4)
        Me.Controls.Add(Me.txtWrite3)
        Me.Controls.Add(Me.txtWrite2)
        Me.Controls.Add(Me.txtWrite1)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.txtTimestamp4)
        Me.Controls.Add(Me.txtTimestamp3)
        Me.Controls.Add(Me.txtTimestamp2)
        Me.Controls.Add(Me.txtTimestamp1)
        Me.Controls.Add(Me.txtQuality4)
        Me.Controls.Add(Me.txtQuality3)
        Me.Controls.Add(Me.txtQuality2)
        Me.Controls.Add(Me.txtQuality1)
        Me.Controls.Add(Me.txtValue4)
        Me.Controls.Add(Me.txtValue3)
        Me.Controls.Add(Me.txtValue2)
        Me.Controls.Add(Me.txtValue1)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.lblItemName)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.txtServerName)
        Me.Controls.Add(Me.cmbProgID)
        Me.Controls.Add(Me.txtUpdateRate)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.btnConnect)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Form1"
        Me.Text = "sample"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnConnect As System.Windows.Forms.Button
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents txtServerName As System.Windows.Forms.TextBox
    Friend WithEvents cmbProgID As System.Windows.Forms.ComboBox
    Friend WithEvents txtUpdateRate As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtValue4 As System.Windows.Forms.TextBox
    Friend WithEvents txtValue3 As System.Windows.Forms.TextBox
    Friend WithEvents txtValue2 As System.Windows.Forms.TextBox
    Friend WithEvents txtValue1 As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents lblItemName As System.Windows.Forms.Label
    Friend WithEvents txtQuality1 As System.Windows.Forms.TextBox
    Friend WithEvents txtQuality2 As System.Windows.Forms.TextBox
    Friend WithEvents txtQuality3 As System.Windows.Forms.TextBox
    Friend WithEvents txtQuality4 As System.Windows.Forms.TextBox
    Friend WithEvents txtTimestamp4 As System.Windows.Forms.TextBox
    Friend WithEvents txtTimestamp3 As System.Windows.Forms.TextBox
    Friend WithEvents txtTimestamp2 As System.Windows.Forms.TextBox
    Friend WithEvents txtTimestamp1 As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents txtWrite1 As System.Windows.Forms.TextBox
    Friend WithEvents txtWrite2 As System.Windows.Forms.TextBox
    Friend WithEvents txtWrite3 As System.Windows.Forms.TextBox
    Friend WithEvents txtWrite4 As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents BtnASyncWrite As System.Windows.Forms.Button
    Friend WithEvents btnSyncWrite As System.Windows.Forms.Button
    Friend WithEvents btnDisConnect As System.Windows.Forms.Button
    Friend WithEvents CmbType As System.Windows.Forms.ComboBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents timSyncRead As System.Windows.Forms.Timer
    Friend WithEvents timAsyncRead As System.Windows.Forms.Timer

End Class
