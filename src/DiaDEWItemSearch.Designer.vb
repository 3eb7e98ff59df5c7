Imports Microsoft.VisualBasic
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DiaDEWItemSearch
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DiaDEWItemSearch))
    Me.GroupBox1 = New System.Windows.Forms.GroupBox
    Me.chkContains = New System.Windows.Forms.CheckBox
    Me.Label4 = New System.Windows.Forms.Label
    Me.txtUPC = New System.Windows.Forms.TextBox
    Me.Label3 = New System.Windows.Forms.Label
    Me.Label2 = New System.Windows.Forms.Label
    Me.Label1 = New System.Windows.Forms.Label
    Me.txtStatus = New System.Windows.Forms.TextBox
    Me.txtItem = New System.Windows.Forms.TextBox
    Me.txtItemNo = New System.Windows.Forms.TextBox
    Me.btnFind = New System.Windows.Forms.Button
    Me.dgItems = New System.Windows.Forms.DataGridView
    Me.btnCancel = New System.Windows.Forms.Button
    Me.lblMessage = New System.Windows.Forms.Label
    Me.btnHelp = New System.Windows.Forms.Button
    Me.GroupBox1.SuspendLayout()
    CType(Me.dgItems, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.SuspendLayout()
    '
    'GroupBox1
    '
    Me.GroupBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.GroupBox1.Controls.Add(Me.chkContains)
    Me.GroupBox1.Controls.Add(Me.Label4)
    Me.GroupBox1.Controls.Add(Me.txtUPC)
    Me.GroupBox1.Controls.Add(Me.Label3)
    Me.GroupBox1.Controls.Add(Me.Label2)
    Me.GroupBox1.Controls.Add(Me.Label1)
    Me.GroupBox1.Controls.Add(Me.txtStatus)
    Me.GroupBox1.Controls.Add(Me.txtItem)
    Me.GroupBox1.Controls.Add(Me.txtItemNo)
    Me.GroupBox1.Controls.Add(Me.btnFind)
    Me.GroupBox1.Location = New System.Drawing.Point(8, 8)
    Me.GroupBox1.Name = "GroupBox1"
    Me.GroupBox1.Size = New System.Drawing.Size(586, 55)
    Me.GroupBox1.TabIndex = 0
    Me.GroupBox1.TabStop = False
    '
    'chkContains
    '
    Me.chkContains.AutoSize = True
    Me.chkContains.Location = New System.Drawing.Point(107, 9)
    Me.chkContains.Name = "chkContains"
    Me.chkContains.Size = New System.Drawing.Size(67, 17)
    Me.chkContains.TabIndex = 9
    Me.chkContains.Text = "Contains"
    Me.chkContains.UseVisualStyleBackColor = True
    '
    'Label4
    '
    Me.Label4.AutoSize = True
    Me.Label4.Location = New System.Drawing.Point(332, 9)
    Me.Label4.Name = "Label4"
    Me.Label4.Size = New System.Drawing.Size(56, 13)
    Me.Label4.TabIndex = 3
    Me.Label4.Text = "Scancode"
    '
    'txtUPC
    '
    Me.txtUPC.Location = New System.Drawing.Point(326, 30)
    Me.txtUPC.Name = "txtUPC"
    Me.txtUPC.Size = New System.Drawing.Size(170, 20)
    Me.txtUPC.TabIndex = 7
    '
    'Label3
    '
    Me.Label3.AutoSize = True
    Me.Label3.Location = New System.Drawing.Point(265, 9)
    Me.Label3.Name = "Label3"
    Me.Label3.Size = New System.Drawing.Size(37, 13)
    Me.Label3.TabIndex = 2
    Me.Label3.Text = "Status"
    '
    'Label2
    '
    Me.Label2.AutoSize = True
    Me.Label2.Location = New System.Drawing.Point(6, 9)
    Me.Label2.Name = "Label2"
    Me.Label2.Size = New System.Drawing.Size(83, 13)
    Me.Label2.TabIndex = 0
    Me.Label2.Text = "Item Description"
    '
    'Label1
    '
    Me.Label1.AutoSize = True
    Me.Label1.Location = New System.Drawing.Point(187, 9)
    Me.Label1.Name = "Label1"
    Me.Label1.Size = New System.Drawing.Size(47, 13)
    Me.Label1.TabIndex = 1
    Me.Label1.Text = "Item No."
    '
    'txtStatus
    '
    Me.txtStatus.Location = New System.Drawing.Point(259, 30)
    Me.txtStatus.Name = "txtStatus"
    Me.txtStatus.Size = New System.Drawing.Size(61, 20)
    Me.txtStatus.TabIndex = 6
    '
    'txtItem
    '
    Me.txtItem.Location = New System.Drawing.Point(4, 30)
    Me.txtItem.Name = "txtItem"
    Me.txtItem.Size = New System.Drawing.Size(170, 20)
    Me.txtItem.TabIndex = 4
    '
    'txtItemNo
    '
    Me.txtItemNo.Location = New System.Drawing.Point(180, 30)
    Me.txtItemNo.Name = "txtItemNo"
    Me.txtItemNo.Size = New System.Drawing.Size(68, 20)
    Me.txtItemNo.TabIndex = 5
    '
    'btnFind
    '
    Me.btnFind.Location = New System.Drawing.Point(521, 28)
    Me.btnFind.Name = "btnFind"
    Me.btnFind.Size = New System.Drawing.Size(49, 23)
    Me.btnFind.TabIndex = 8
    Me.btnFind.Text = "&Find"
    Me.btnFind.UseVisualStyleBackColor = True
    '
    'dgItems
    '
    Me.dgItems.AllowUserToAddRows = False
    Me.dgItems.AllowUserToDeleteRows = False
    Me.dgItems.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                Or System.Windows.Forms.AnchorStyles.Left) _
                Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.dgItems.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
    Me.dgItems.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
    Me.dgItems.Location = New System.Drawing.Point(8, 69)
    Me.dgItems.Name = "dgItems"
    Me.dgItems.ReadOnly = True
    Me.dgItems.RowHeadersVisible = False
    Me.dgItems.Size = New System.Drawing.Size(586, 297)
    Me.dgItems.TabIndex = 1
    '
    'btnCancel
    '
    Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.btnCancel.Location = New System.Drawing.Point(524, 372)
    Me.btnCancel.Name = "btnCancel"
    Me.btnCancel.Size = New System.Drawing.Size(50, 22)
    Me.btnCancel.TabIndex = 4
    Me.btnCancel.Text = "E&xit"
    Me.btnCancel.UseVisualStyleBackColor = True
    '
    'lblMessage
    '
    Me.lblMessage.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
    Me.lblMessage.AutoSize = True
    Me.lblMessage.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.lblMessage.ForeColor = System.Drawing.Color.Red
    Me.lblMessage.Location = New System.Drawing.Point(9, 376)
    Me.lblMessage.Name = "lblMessage"
    Me.lblMessage.Size = New System.Drawing.Size(121, 13)
    Me.lblMessage.TabIndex = 5
    Me.lblMessage.Text = "Message goes here."
    '
    'btnHelp
    '
    Me.btnHelp.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.btnHelp.Location = New System.Drawing.Point(576, 371)
    Me.btnHelp.Name = "btnHelp"
    Me.btnHelp.Size = New System.Drawing.Size(18, 23)
    Me.btnHelp.TabIndex = 17
    Me.btnHelp.Text = "?"
    '
    'DiaDEWItemSearch
    '
    Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.ClientSize = New System.Drawing.Size(600, 400)
    Me.Controls.Add(Me.btnHelp)
    Me.Controls.Add(Me.lblMessage)
    Me.Controls.Add(Me.btnCancel)
    Me.Controls.Add(Me.GroupBox1)
    Me.Controls.Add(Me.dgItems)
    Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
    Me.Name = "DiaDEWItemSearch"
    Me.Text = "CALRODOR Express - Item Search"
    Me.GroupBox1.ResumeLayout(False)
    Me.GroupBox1.PerformLayout()
    CType(Me.dgItems, System.ComponentModel.ISupportInitialize).EndInit()
    Me.ResumeLayout(False)
    Me.PerformLayout()

  End Sub
  Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
  Friend WithEvents Label4 As System.Windows.Forms.Label
  Friend WithEvents txtUPC As System.Windows.Forms.TextBox
  Friend WithEvents Label3 As System.Windows.Forms.Label
  Friend WithEvents Label2 As System.Windows.Forms.Label
  Friend WithEvents Label1 As System.Windows.Forms.Label
  Friend WithEvents txtStatus As System.Windows.Forms.TextBox
  Friend WithEvents txtItem As System.Windows.Forms.TextBox
  Friend WithEvents txtItemNo As System.Windows.Forms.TextBox
  Friend WithEvents btnFind As System.Windows.Forms.Button
  Friend WithEvents dgItems As System.Windows.Forms.DataGridView
  Friend WithEvents btnCancel As System.Windows.Forms.Button
  Friend WithEvents lblMessage As System.Windows.Forms.Label
  Friend WithEvents chkContains As System.Windows.Forms.CheckBox
  Friend WithEvents btnHelp As System.Windows.Forms.Button
End Class
