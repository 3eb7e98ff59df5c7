<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class DiaDEWSettings
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DiaDEWSettings))
        Me.btnHelp = New System.Windows.Forms.Button()
        Me.grpCDevice = New System.Windows.Forms.GroupBox()
        Me.btnDeviceMan = New System.Windows.Forms.Button()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtCommPort = New System.Windows.Forms.TextBox()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.chkShowPrivate = New System.Windows.Forms.CheckBox()
        Me.btnTest = New System.Windows.Forms.Button()
        Me.chkUsePassive = New System.Windows.Forms.CheckBox()
        Me.txtFTPSite = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.grpMode = New System.Windows.Forms.GroupBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.nudMethod = New System.Windows.Forms.NumericUpDown()
        Me.btnInitialize = New System.Windows.Forms.Button()
        Me.txtSRNo = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtCustNo = New System.Windows.Forms.TextBox()
        Me.lblMode = New System.Windows.Forms.Label()
        Me.btnActivate = New System.Windows.Forms.Button()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.cboDevice = New System.Windows.Forms.ComboBox()
        Me.lblMessage = New System.Windows.Forms.Label()
        Me.grpCDevice.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.grpMode.SuspendLayout()
        CType(Me.nudMethod, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnHelp
        '
        Me.btnHelp.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnHelp.Location = New System.Drawing.Point(303, 252)
        Me.btnHelp.Name = "btnHelp"
        Me.btnHelp.Size = New System.Drawing.Size(18, 23)
        Me.btnHelp.TabIndex = 20
        Me.btnHelp.Text = "?"
        '
        'grpCDevice
        '
        Me.grpCDevice.Controls.Add(Me.btnDeviceMan)
        Me.grpCDevice.Controls.Add(Me.Label4)
        Me.grpCDevice.Controls.Add(Me.txtCommPort)
        Me.grpCDevice.Location = New System.Drawing.Point(13, 191)
        Me.grpCDevice.Name = "grpCDevice"
        Me.grpCDevice.Size = New System.Drawing.Size(307, 50)
        Me.grpCDevice.TabIndex = 17
        Me.grpCDevice.TabStop = False
        Me.grpCDevice.Text = "Collection Device (optional)"
        '
        'btnDeviceMan
        '
        Me.btnDeviceMan.Location = New System.Drawing.Point(8, 18)
        Me.btnDeviceMan.Name = "btnDeviceMan"
        Me.btnDeviceMan.Size = New System.Drawing.Size(118, 20)
        Me.btnDeviceMan.TabIndex = 5
        Me.btnDeviceMan.Text = "&Device Manager"
        Me.btnDeviceMan.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(157, 22)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(101, 13)
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "Data Collection Port"
        '
        'txtCommPort
        '
        Me.txtCommPort.Location = New System.Drawing.Point(270, 19)
        Me.txtCommPort.Name = "txtCommPort"
        Me.txtCommPort.Size = New System.Drawing.Size(29, 20)
        Me.txtCommPort.TabIndex = 7
        '
        'OK_Button
        '
        Me.OK_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.OK_Button.Enabled = False
        Me.OK_Button.Location = New System.Drawing.Point(235, 252)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(67, 23)
        Me.OK_Button.TabIndex = 18
        Me.OK_Button.Text = "&Save"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.chkShowPrivate)
        Me.GroupBox3.Controls.Add(Me.btnTest)
        Me.GroupBox3.Controls.Add(Me.chkUsePassive)
        Me.GroupBox3.Controls.Add(Me.txtFTPSite)
        Me.GroupBox3.Controls.Add(Me.Label1)
        Me.GroupBox3.Location = New System.Drawing.Point(12, 12)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(306, 72)
        Me.GroupBox3.TabIndex = 15
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Host Connection"
        '
        'chkShowPrivate
        '
        Me.chkShowPrivate.AutoSize = True
        Me.chkShowPrivate.Location = New System.Drawing.Point(9, 43)
        Me.chkShowPrivate.Name = "chkShowPrivate"
        Me.chkShowPrivate.Size = New System.Drawing.Size(89, 17)
        Me.chkShowPrivate.TabIndex = 6
        Me.chkShowPrivate.Text = "Show Private"
        Me.chkShowPrivate.UseVisualStyleBackColor = True
        '
        'btnTest
        '
        Me.btnTest.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnTest.Location = New System.Drawing.Point(233, 43)
        Me.btnTest.Name = "btnTest"
        Me.btnTest.Size = New System.Drawing.Size(67, 23)
        Me.btnTest.TabIndex = 5
        Me.btnTest.Text = "&Test"
        '
        'chkUsePassive
        '
        Me.chkUsePassive.AutoSize = True
        Me.chkUsePassive.Location = New System.Drawing.Point(104, 45)
        Me.chkUsePassive.Name = "chkUsePassive"
        Me.chkUsePassive.Size = New System.Drawing.Size(85, 17)
        Me.chkUsePassive.TabIndex = 2
        Me.chkUsePassive.Text = "Use Passive"
        Me.chkUsePassive.UseVisualStyleBackColor = True
        '
        'txtFTPSite
        '
        Me.txtFTPSite.Location = New System.Drawing.Point(90, 19)
        Me.txtFTPSite.Name = "txtFTPSite"
        Me.txtFTPSite.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtFTPSite.Size = New System.Drawing.Size(210, 20)
        Me.txtFTPSite.TabIndex = 1
        Me.txtFTPSite.Text = "0.0.0.0"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(6, 21)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(51, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "FTP Site:"
        '
        'grpMode
        '
        Me.grpMode.Controls.Add(Me.Label3)
        Me.grpMode.Controls.Add(Me.nudMethod)
        Me.grpMode.Controls.Add(Me.btnInitialize)
        Me.grpMode.Controls.Add(Me.txtSRNo)
        Me.grpMode.Controls.Add(Me.Label2)
        Me.grpMode.Controls.Add(Me.txtCustNo)
        Me.grpMode.Controls.Add(Me.lblMode)
        Me.grpMode.Controls.Add(Me.btnActivate)
        Me.grpMode.Controls.Add(Me.Label5)
        Me.grpMode.Controls.Add(Me.cboDevice)
        Me.grpMode.Enabled = False
        Me.grpMode.Location = New System.Drawing.Point(12, 90)
        Me.grpMode.Name = "grpMode"
        Me.grpMode.Size = New System.Drawing.Size(308, 95)
        Me.grpMode.TabIndex = 16
        Me.grpMode.TabStop = False
        Me.grpMode.Text = "Mode Settings"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(158, 46)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(49, 13)
        Me.Label3.TabIndex = 6
        Me.Label3.Text = "Method: "
        '
        'nudMethod
        '
        Me.nudMethod.Location = New System.Drawing.Point(239, 44)
        Me.nudMethod.Maximum = New Decimal(New Integer() {7, 0, 0, 0})
        Me.nudMethod.Name = "nudMethod"
        Me.nudMethod.Size = New System.Drawing.Size(34, 20)
        Me.nudMethod.TabIndex = 7
        '
        'btnInitialize
        '
        Me.btnInitialize.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnInitialize.Enabled = False
        Me.btnInitialize.Location = New System.Drawing.Point(233, 65)
        Me.btnInitialize.Name = "btnInitialize"
        Me.btnInitialize.Size = New System.Drawing.Size(67, 23)
        Me.btnInitialize.TabIndex = 9
        Me.btnInitialize.Text = "&Initialize"
        '
        'txtSRNo
        '
        Me.txtSRNo.Location = New System.Drawing.Point(90, 43)
        Me.txtSRNo.Name = "txtSRNo"
        Me.txtSRNo.Size = New System.Drawing.Size(61, 20)
        Me.txtSRNo.TabIndex = 5
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(6, 46)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(51, 13)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "Salesrep:"
        '
        'txtCustNo
        '
        Me.txtCustNo.Location = New System.Drawing.Point(91, 19)
        Me.txtCustNo.Name = "txtCustNo"
        Me.txtCustNo.Size = New System.Drawing.Size(61, 20)
        Me.txtCustNo.TabIndex = 1
        Me.txtCustNo.Text = "000000"
        '
        'lblMode
        '
        Me.lblMode.AutoSize = True
        Me.lblMode.Location = New System.Drawing.Point(6, 22)
        Me.lblMode.Name = "lblMode"
        Me.lblMode.Size = New System.Drawing.Size(61, 13)
        Me.lblMode.TabIndex = 0
        Me.lblMode.Text = "Customer#:"
        '
        'btnActivate
        '
        Me.btnActivate.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnActivate.Location = New System.Drawing.Point(161, 65)
        Me.btnActivate.Name = "btnActivate"
        Me.btnActivate.Size = New System.Drawing.Size(67, 23)
        Me.btnActivate.TabIndex = 8
        Me.btnActivate.Text = "&Activate"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(158, 22)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(75, 13)
        Me.Label5.TabIndex = 2
        Me.Label5.Text = "Device Code: "
        '
        'cboDevice
        '
        Me.cboDevice.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDevice.FormattingEnabled = True
        Me.cboDevice.Items.AddRange(New Object() {"0", "A", "B", "C", "D", "E", "F", "G", "H", "I", "J", "K", "L", "M", "N", "O", "P", "Q", "R", "S", "T", "U", "V", "W", "X", "Y", "Z", "1", "2", "3", "4", "5", "6", "7", "8", "9"})
        Me.cboDevice.Location = New System.Drawing.Point(239, 19)
        Me.cboDevice.Name = "cboDevice"
        Me.cboDevice.Size = New System.Drawing.Size(61, 21)
        Me.cboDevice.TabIndex = 3
        '
        'lblMessage
        '
        Me.lblMessage.ForeColor = System.Drawing.Color.Red
        Me.lblMessage.Location = New System.Drawing.Point(12, 244)
        Me.lblMessage.Name = "lblMessage"
        Me.lblMessage.Size = New System.Drawing.Size(210, 36)
        Me.lblMessage.TabIndex = 21
        Me.lblMessage.Text = "."
        '
        'DiaDEWSettings
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(339, 285)
        Me.Controls.Add(Me.lblMessage)
        Me.Controls.Add(Me.btnHelp)
        Me.Controls.Add(Me.grpCDevice)
        Me.Controls.Add(Me.OK_Button)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.grpMode)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "DiaDEWSettings"
        Me.Text = "DEW - Initial Settings"
        Me.grpCDevice.ResumeLayout(False)
        Me.grpCDevice.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.grpMode.ResumeLayout(False)
        Me.grpMode.PerformLayout()
        CType(Me.nudMethod, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnHelp As System.Windows.Forms.Button
    Friend WithEvents grpCDevice As System.Windows.Forms.GroupBox
    Friend WithEvents btnDeviceMan As System.Windows.Forms.Button
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtCommPort As System.Windows.Forms.TextBox
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents chkShowPrivate As System.Windows.Forms.CheckBox
    Friend WithEvents btnTest As System.Windows.Forms.Button
    Friend WithEvents chkUsePassive As System.Windows.Forms.CheckBox
    Friend WithEvents txtFTPSite As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents grpMode As System.Windows.Forms.GroupBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents nudMethod As System.Windows.Forms.NumericUpDown
    Friend WithEvents btnInitialize As System.Windows.Forms.Button
    Friend WithEvents txtSRNo As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtCustNo As System.Windows.Forms.TextBox
    Friend WithEvents lblMode As System.Windows.Forms.Label
    Friend WithEvents btnActivate As System.Windows.Forms.Button
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents cboDevice As System.Windows.Forms.ComboBox
    Friend WithEvents lblMessage As System.Windows.Forms.Label
End Class
