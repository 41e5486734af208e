<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Main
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
        Me.components = New System.ComponentModel.Container()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.numChannelNumber = New System.Windows.Forms.NumericUpDown()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.btnClearText = New System.Windows.Forms.Button()
        Me.numPageNumber = New System.Windows.Forms.NumericUpDown()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.numEEPROMValue = New System.Windows.Forms.NumericUpDown()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.numEEPROMAddress = New System.Windows.Forms.NumericUpDown()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.cmbDecHex = New System.Windows.Forms.ComboBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.btnSendCommand = New System.Windows.Forms.Button()
        Me.cmbCommand = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.numNodeAddress = New System.Windows.Forms.NumericUpDown()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.numCommPort = New System.Windows.Forms.NumericUpDown()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.SerialPort1 = New System.IO.Ports.SerialPort(Me.components)
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.txtEvents = New System.Windows.Forms.TextBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.txtCommandSent = New System.Windows.Forms.TextBox()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.txtResponseReceived = New System.Windows.Forms.TextBox()
        Me.GroupBox1.SuspendLayout()
        CType(Me.numChannelNumber, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numPageNumber, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numEEPROMValue, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numEEPROMAddress, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numNodeAddress, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numCommPort, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.numChannelNumber)
        Me.GroupBox1.Controls.Add(Me.Label8)
        Me.GroupBox1.Controls.Add(Me.btnClearText)
        Me.GroupBox1.Controls.Add(Me.numPageNumber)
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Controls.Add(Me.numEEPROMValue)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.numEEPROMAddress)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.cmbDecHex)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.btnSendCommand)
        Me.GroupBox1.Controls.Add(Me.cmbCommand)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.numNodeAddress)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.numCommPort)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 22)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(265, 532)
        Me.GroupBox1.TabIndex = 2
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Select"
        '
        'numChannelNumber
        '
        Me.numChannelNumber.Location = New System.Drawing.Point(9, 238)
        Me.numChannelNumber.Maximum = New Decimal(New Integer() {8, 0, 0, 0})
        Me.numChannelNumber.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.numChannelNumber.Name = "numChannelNumber"
        Me.numChannelNumber.Size = New System.Drawing.Size(101, 20)
        Me.numChannelNumber.TabIndex = 23
        Me.numChannelNumber.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(6, 222)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(86, 13)
        Me.Label8.TabIndex = 24
        Me.Label8.Text = "Channel Number"
        '
        'btnClearText
        '
        Me.btnClearText.Location = New System.Drawing.Point(157, 505)
        Me.btnClearText.Name = "btnClearText"
        Me.btnClearText.Size = New System.Drawing.Size(99, 21)
        Me.btnClearText.TabIndex = 22
        Me.btnClearText.Text = "Clear Text"
        Me.btnClearText.UseVisualStyleBackColor = True
        '
        'numPageNumber
        '
        Me.numPageNumber.Location = New System.Drawing.Point(9, 199)
        Me.numPageNumber.Maximum = New Decimal(New Integer() {8191, 0, 0, 0})
        Me.numPageNumber.Name = "numPageNumber"
        Me.numPageNumber.Size = New System.Drawing.Size(101, 20)
        Me.numPageNumber.TabIndex = 20
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(6, 183)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(72, 13)
        Me.Label7.TabIndex = 21
        Me.Label7.Text = "Page Number"
        '
        'numEEPROMValue
        '
        Me.numEEPROMValue.Location = New System.Drawing.Point(9, 160)
        Me.numEEPROMValue.Maximum = New Decimal(New Integer() {65535, 0, 0, 0})
        Me.numEEPROMValue.Name = "numEEPROMValue"
        Me.numEEPROMValue.Size = New System.Drawing.Size(101, 20)
        Me.numEEPROMValue.TabIndex = 18
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(6, 144)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(83, 13)
        Me.Label6.TabIndex = 19
        Me.Label6.Text = "EEPROM Value"
        '
        'numEEPROMAddress
        '
        Me.numEEPROMAddress.Increment = New Decimal(New Integer() {2, 0, 0, 0})
        Me.numEEPROMAddress.Location = New System.Drawing.Point(9, 121)
        Me.numEEPROMAddress.Maximum = New Decimal(New Integer() {1024, 0, 0, 0})
        Me.numEEPROMAddress.Name = "numEEPROMAddress"
        Me.numEEPROMAddress.Size = New System.Drawing.Size(101, 20)
        Me.numEEPROMAddress.TabIndex = 16
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(6, 105)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(94, 13)
        Me.Label5.TabIndex = 17
        Me.Label5.Text = "EEPROM Address"
        '
        'cmbDecHex
        '
        Me.cmbDecHex.FormattingEnabled = True
        Me.cmbDecHex.Location = New System.Drawing.Point(9, 277)
        Me.cmbDecHex.Name = "cmbDecHex"
        Me.cmbDecHex.Size = New System.Drawing.Size(101, 21)
        Me.cmbDecHex.TabIndex = 3
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(6, 261)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(69, 13)
        Me.Label4.TabIndex = 15
        Me.Label4.Text = "Decimal/Hex"
        '
        'btnSendCommand
        '
        Me.btnSendCommand.Location = New System.Drawing.Point(157, 360)
        Me.btnSendCommand.Name = "btnSendCommand"
        Me.btnSendCommand.Size = New System.Drawing.Size(99, 21)
        Me.btnSendCommand.TabIndex = 4
        Me.btnSendCommand.Text = "Send Command"
        Me.btnSendCommand.UseVisualStyleBackColor = True
        '
        'cmbCommand
        '
        Me.cmbCommand.FormattingEnabled = True
        Me.cmbCommand.Location = New System.Drawing.Point(9, 317)
        Me.cmbCommand.MaxDropDownItems = 16
        Me.cmbCommand.Name = "cmbCommand"
        Me.cmbCommand.Size = New System.Drawing.Size(247, 21)
        Me.cmbCommand.TabIndex = 2
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(6, 301)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(54, 13)
        Me.Label3.TabIndex = 12
        Me.Label3.Text = "Command"
        '
        'numNodeAddress
        '
        Me.numNodeAddress.Location = New System.Drawing.Point(9, 82)
        Me.numNodeAddress.Maximum = New Decimal(New Integer() {65534, 0, 0, 0})
        Me.numNodeAddress.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.numNodeAddress.Name = "numNodeAddress"
        Me.numNodeAddress.Size = New System.Drawing.Size(101, 20)
        Me.numNodeAddress.TabIndex = 1
        Me.numNodeAddress.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(6, 66)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(74, 13)
        Me.Label2.TabIndex = 8
        Me.Label2.Text = "Node Address"
        '
        'numCommPort
        '
        Me.numCommPort.Location = New System.Drawing.Point(9, 43)
        Me.numCommPort.Maximum = New Decimal(New Integer() {255, 0, 0, 0})
        Me.numCommPort.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.numCommPort.Name = "numCommPort"
        Me.numCommPort.Size = New System.Drawing.Size(101, 20)
        Me.numCommPort.TabIndex = 0
        Me.numCommPort.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(6, 27)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(58, 13)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "Comm Port"
        '
        'SerialPort1
        '
        Me.SerialPort1.BaudRate = 921600
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.txtEvents)
        Me.GroupBox2.Location = New System.Drawing.Point(283, 336)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(497, 218)
        Me.GroupBox2.TabIndex = 4
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Events"
        '
        'txtEvents
        '
        Me.txtEvents.Location = New System.Drawing.Point(6, 19)
        Me.txtEvents.Multiline = True
        Me.txtEvents.Name = "txtEvents"
        Me.txtEvents.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtEvents.Size = New System.Drawing.Size(485, 193)
        Me.txtEvents.TabIndex = 4
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.txtCommandSent)
        Me.GroupBox3.Location = New System.Drawing.Point(283, 22)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(497, 72)
        Me.GroupBox3.TabIndex = 5
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Command Bytes Sent"
        '
        'txtCommandSent
        '
        Me.txtCommandSent.Location = New System.Drawing.Point(6, 19)
        Me.txtCommandSent.Multiline = True
        Me.txtCommandSent.Name = "txtCommandSent"
        Me.txtCommandSent.Size = New System.Drawing.Size(485, 47)
        Me.txtCommandSent.TabIndex = 8
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.txtResponseReceived)
        Me.GroupBox4.Location = New System.Drawing.Point(283, 100)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(497, 230)
        Me.GroupBox4.TabIndex = 6
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Response Bytes Received"
        '
        'txtResponseReceived
        '
        Me.txtResponseReceived.Location = New System.Drawing.Point(6, 19)
        Me.txtResponseReceived.Multiline = True
        Me.txtResponseReceived.Name = "txtResponseReceived"
        Me.txtResponseReceived.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtResponseReceived.Size = New System.Drawing.Size(485, 201)
        Me.txtResponseReceived.TabIndex = 9
        '
        'Main
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(792, 566)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Name = "Main"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Node Commands"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.numChannelNumber, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numPageNumber, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numEEPROMValue, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numEEPROMAddress, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numNodeAddress, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numCommPort, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents numNodeAddress As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents numCommPort As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents cmbCommand As System.Windows.Forms.ComboBox
    Friend WithEvents SerialPort1 As System.IO.Ports.SerialPort
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents txtEvents As System.Windows.Forms.TextBox
    Friend WithEvents btnSendCommand As System.Windows.Forms.Button
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents txtCommandSent As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents txtResponseReceived As System.Windows.Forms.TextBox
    Friend WithEvents cmbDecHex As System.Windows.Forms.ComboBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents numEEPROMAddress As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents numEEPROMValue As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents numPageNumber As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents btnClearText As System.Windows.Forms.Button
    Friend WithEvents numChannelNumber As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label8 As System.Windows.Forms.Label

End Class
