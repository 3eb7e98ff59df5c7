<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmDEWMain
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
        Me.btnNewOrder = New System.Windows.Forms.Button()
        Me.btnEditOrder = New System.Windows.Forms.Button()
        Me.btnHistory = New System.Windows.Forms.Button()
        Me.btnPassthrough = New System.Windows.Forms.Button()
        Me.btnTelxon = New System.Windows.Forms.Button()
        Me.btnSendOrders = New System.Windows.Forms.Button()
        Me.btnUpdateFiles = New System.Windows.Forms.Button()
        Me.btnScanner = New System.Windows.Forms.Button()
        Me.btnBluetooth = New System.Windows.Forms.Button()
        Me.btnHost = New System.Windows.Forms.Button()
        Me.btnModeSettings = New System.Windows.Forms.Button()
        Me.btnSettings = New System.Windows.Forms.Button()
        Me.lblOrders = New System.Windows.Forms.Label()
        Me.lstOrders = New System.Windows.Forms.ListBox()
        Me.picConnection = New System.Windows.Forms.PictureBox()
        Me.ssMain = New System.Windows.Forms.StatusStrip()
        Me.lblStatus = New System.Windows.Forms.ToolStripStatusLabel()
        CType(Me.picConnection, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ssMain.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnNewOrder
        '
        Me.btnNewOrder.Location = New System.Drawing.Point(12, 12)
        Me.btnNewOrder.Name = "btnNewOrder"
        Me.btnNewOrder.Size = New System.Drawing.Size(140, 26)
        Me.btnNewOrder.TabIndex = 0
        Me.btnNewOrder.Text = "New Order"
        Me.btnNewOrder.UseVisualStyleBackColor = True
        '
        'btnEditOrder
        '
        Me.btnEditOrder.Location = New System.Drawing.Point(12, 44)
        Me.btnEditOrder.Name = "btnEditOrder"
        Me.btnEditOrder.Size = New System.Drawing.Size(140, 26)
        Me.btnEditOrder.TabIndex = 1
        Me.btnEditOrder.Text = "Edit Order"
        Me.btnEditOrder.UseVisualStyleBackColor = True
        '
        'btnHistory
        '
        Me.btnHistory.Location = New System.Drawing.Point(12, 76)
        Me.btnHistory.Name = "btnHistory"
        Me.btnHistory.Size = New System.Drawing.Size(140, 26)
        Me.btnHistory.TabIndex = 2
        Me.btnHistory.Text = "Order History"
        Me.btnHistory.UseVisualStyleBackColor = True
        '
        'btnPassthrough
        '
        Me.btnPassthrough.Location = New System.Drawing.Point(12, 108)
        Me.btnPassthrough.Name = "btnPassthrough"
        Me.btnPassthrough.Size = New System.Drawing.Size(140, 26)
        Me.btnPassthrough.TabIndex = 3
        Me.btnPassthrough.Text = "Pass-through"
        Me.btnPassthrough.UseVisualStyleBackColor = True
        '
        'btnTelxon
        '
        Me.btnTelxon.Location = New System.Drawing.Point(12, 140)
        Me.btnTelxon.Name = "btnTelxon"
        Me.btnTelxon.Size = New System.Drawing.Size(140, 26)
        Me.btnTelxon.TabIndex = 4
        Me.btnTelxon.Text = "Telxon Import"
        Me.btnTelxon.UseVisualStyleBackColor = True
        '
        'btnSendOrders
        '
        Me.btnSendOrders.Location = New System.Drawing.Point(12, 172)
        Me.btnSendOrders.Name = "btnSendOrders"
        Me.btnSendOrders.Size = New System.Drawing.Size(140, 26)
        Me.btnSendOrders.TabIndex = 5
        Me.btnSendOrders.Text = "Send Orders"
        Me.btnSendOrders.UseVisualStyleBackColor = True
        '
        'btnUpdateFiles
        '
        Me.btnUpdateFiles.Location = New System.Drawing.Point(12, 204)
        Me.btnUpdateFiles.Name = "btnUpdateFiles"
        Me.btnUpdateFiles.Size = New System.Drawing.Size(140, 26)
        Me.btnUpdateFiles.TabIndex = 6
        Me.btnUpdateFiles.Text = "Update Files"
        Me.btnUpdateFiles.UseVisualStyleBackColor = True
        '
        'btnScanner
        '
        Me.btnScanner.Location = New System.Drawing.Point(12, 236)
        Me.btnScanner.Name = "btnScanner"
        Me.btnScanner.Size = New System.Drawing.Size(140, 26)
        Me.btnScanner.TabIndex = 7
        Me.btnScanner.Text = "Collection Device"
        Me.btnScanner.UseVisualStyleBackColor = True
        '
        'btnBluetooth
        '
        Me.btnBluetooth.Location = New System.Drawing.Point(12, 268)
        Me.btnBluetooth.Name = "btnBluetooth"
        Me.btnBluetooth.Size = New System.Drawing.Size(140, 26)
        Me.btnBluetooth.TabIndex = 8
        Me.btnBluetooth.Text = "Bluetooth"
        Me.btnBluetooth.UseVisualStyleBackColor = True
        '
        'btnHost
        '
        Me.btnHost.Location = New System.Drawing.Point(12, 300)
        Me.btnHost.Name = "btnHost"
        Me.btnHost.Size = New System.Drawing.Size(140, 26)
        Me.btnHost.TabIndex = 9
        Me.btnHost.Text = "Host Connection"
        Me.btnHost.UseVisualStyleBackColor = True
        '
        'btnModeSettings
        '
        Me.btnModeSettings.Location = New System.Drawing.Point(12, 332)
        Me.btnModeSettings.Name = "btnModeSettings"
        Me.btnModeSettings.Size = New System.Drawing.Size(140, 26)
        Me.btnModeSettings.TabIndex = 10
        Me.btnModeSettings.Text = "Mode Settings"
        Me.btnModeSettings.UseVisualStyleBackColor = True
        '
        'btnSettings
        '
        Me.btnSettings.Location = New System.Drawing.Point(12, 364)
        Me.btnSettings.Name = "btnSettings"
        Me.btnSettings.Size = New System.Drawing.Size(140, 26)
        Me.btnSettings.TabIndex = 11
        Me.btnSettings.Text = "Initial Settings"
        Me.btnSettings.UseVisualStyleBackColor = True
        '
        'lblOrders
        '
        Me.lblOrders.AutoSize = True
        Me.lblOrders.Location = New System.Drawing.Point(170, 12)
        Me.lblOrders.Name = "lblOrders"
        Me.lblOrders.Text = "Pending orders"
        '
        'lstOrders
        '
        Me.lstOrders.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lstOrders.Location = New System.Drawing.Point(170, 32)
        Me.lstOrders.Name = "lstOrders"
        Me.lstOrders.Size = New System.Drawing.Size(300, 356)
        Me.lstOrders.TabIndex = 12
        '
        'picConnection
        '
        Me.picConnection.Location = New System.Drawing.Point(454, 10)
        Me.picConnection.Name = "picConnection"
        Me.picConnection.Size = New System.Drawing.Size(16, 16)
        Me.picConnection.TabStop = False
        '
        'ssMain
        '
        Me.ssMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.lblStatus})
        Me.ssMain.Name = "ssMain"
        '
        'lblStatus
        '
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Spring = True
        Me.lblStatus.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'FrmDEWMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(484, 420)
        Me.Controls.Add(Me.btnNewOrder)
        Me.Controls.Add(Me.btnEditOrder)
        Me.Controls.Add(Me.btnHistory)
        Me.Controls.Add(Me.btnPassthrough)
        Me.Controls.Add(Me.btnTelxon)
        Me.Controls.Add(Me.btnSendOrders)
        Me.Controls.Add(Me.btnUpdateFiles)
        Me.Controls.Add(Me.btnScanner)
        Me.Controls.Add(Me.btnBluetooth)
        Me.Controls.Add(Me.btnHost)
        Me.Controls.Add(Me.btnModeSettings)
        Me.Controls.Add(Me.btnSettings)
        Me.Controls.Add(Me.lblOrders)
        Me.Controls.Add(Me.lstOrders)
        Me.Controls.Add(Me.picConnection)
        Me.Controls.Add(Me.ssMain)
        Me.Name = "FrmDEWMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        CType(Me.picConnection, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ssMain.ResumeLayout(False)
        Me.ssMain.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnNewOrder As System.Windows.Forms.Button
    Friend WithEvents btnEditOrder As System.Windows.Forms.Button
    Friend WithEvents btnHistory As System.Windows.Forms.Button
    Friend WithEvents btnPassthrough As System.Windows.Forms.Button
    Friend WithEvents btnTelxon As System.Windows.Forms.Button
    Friend WithEvents btnSendOrders As System.Windows.Forms.Button
    Friend WithEvents btnUpdateFiles As System.Windows.Forms.Button
    Friend WithEvents btnScanner As System.Windows.Forms.Button
    Friend WithEvents btnBluetooth As System.Windows.Forms.Button
    Friend WithEvents btnHost As System.Windows.Forms.Button
    Friend WithEvents btnModeSettings As System.Windows.Forms.Button
    Friend WithEvents btnSettings As System.Windows.Forms.Button
    Friend WithEvents lblOrders As System.Windows.Forms.Label
    Friend WithEvents lstOrders As System.Windows.Forms.ListBox
    Friend WithEvents picConnection As System.Windows.Forms.PictureBox
    Friend WithEvents ssMain As System.Windows.Forms.StatusStrip
    Friend WithEvents lblStatus As System.Windows.Forms.ToolStripStatusLabel
End Class
