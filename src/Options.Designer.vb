<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Options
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
    Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel
    Me.OK_Button = New System.Windows.Forms.Button
    Me.Cancel_Button = New System.Windows.Forms.Button
    Me.bPurge = New System.Windows.Forms.Button
    Me.bhelp = New System.Windows.Forms.Button
    Me.bAbout = New System.Windows.Forms.Button
    Me.Label2 = New System.Windows.Forms.Label
    Me.workHoursBackgroundColor = New LaMarvin.Windows.Forms.ColorPicker
    Me.Label1 = New System.Windows.Forms.Label
    Me.Label3 = New System.Windows.Forms.Label
    Me.workFontColor = New LaMarvin.Windows.Forms.ColorPicker
    Me.noonBackgroundColor = New LaMarvin.Windows.Forms.ColorPicker
    Me.noonFontColor = New LaMarvin.Windows.Forms.ColorPicker
    Me.Label4 = New System.Windows.Forms.Label
    Me.Label5 = New System.Windows.Forms.Label
    Me.UIwebServiceTimeout = New System.Windows.Forms.NumericUpDown
    Me.CheckBox1 = New System.Windows.Forms.CheckBox
    Me.CheckBox2 = New System.Windows.Forms.CheckBox
    Me.Label6 = New System.Windows.Forms.Label
    Me.selectedRowFontColor = New LaMarvin.Windows.Forms.ColorPicker
    Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel
    Me.TableLayoutPanel1.SuspendLayout()
    CType(Me.UIwebServiceTimeout, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.TableLayoutPanel2.SuspendLayout()
    Me.SuspendLayout()
    '
    'TableLayoutPanel1
    '
    Me.TableLayoutPanel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.TableLayoutPanel1.ColumnCount = 2
    Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
    Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
    Me.TableLayoutPanel1.Controls.Add(Me.OK_Button, 0, 0)
    Me.TableLayoutPanel1.Controls.Add(Me.Cancel_Button, 1, 0)
    Me.TableLayoutPanel1.Location = New System.Drawing.Point(189, 287)
    Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
    Me.TableLayoutPanel1.RowCount = 1
    Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
    Me.TableLayoutPanel1.Size = New System.Drawing.Size(159, 29)
    Me.TableLayoutPanel1.TabIndex = 0
    '
    'OK_Button
    '
    Me.OK_Button.Anchor = System.Windows.Forms.AnchorStyles.None
    Me.OK_Button.Location = New System.Drawing.Point(6, 3)
    Me.OK_Button.Name = "OK_Button"
    Me.OK_Button.Size = New System.Drawing.Size(67, 23)
    Me.OK_Button.TabIndex = 0
    Me.OK_Button.Text = "&Save"
    '
    'Cancel_Button
    '
    Me.Cancel_Button.Anchor = System.Windows.Forms.AnchorStyles.None
    Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
    Me.Cancel_Button.Location = New System.Drawing.Point(82, 3)
    Me.Cancel_Button.Name = "Cancel_Button"
    Me.Cancel_Button.Size = New System.Drawing.Size(74, 23)
    Me.Cancel_Button.TabIndex = 1
    Me.Cancel_Button.Text = "&Don't Save"
    '
    'bPurge
    '
    Me.bPurge.Location = New System.Drawing.Point(21, 84)
    Me.bPurge.Name = "bPurge"
    Me.bPurge.Size = New System.Drawing.Size(214, 23)
    Me.bPurge.TabIndex = 4
    Me.bPurge.Text = "Purge Time Zone Map Cache"
    Me.bPurge.UseVisualStyleBackColor = True
    '
    'bhelp
    '
    Me.bhelp.Location = New System.Drawing.Point(273, 13)
    Me.bhelp.Name = "bhelp"
    Me.bhelp.Size = New System.Drawing.Size(75, 23)
    Me.bhelp.TabIndex = 9
    Me.bhelp.Text = "&Help"
    Me.bhelp.UseVisualStyleBackColor = True
    '
    'bAbout
    '
    Me.bAbout.Location = New System.Drawing.Point(273, 43)
    Me.bAbout.Name = "bAbout"
    Me.bAbout.Size = New System.Drawing.Size(75, 23)
    Me.bAbout.TabIndex = 10
    Me.bAbout.Text = "&About"
    Me.bAbout.UseVisualStyleBackColor = True
    '
    'Label2
    '
    Me.Label2.AutoSize = True
    Me.Label2.Location = New System.Drawing.Point(28, 56)
    Me.Label2.Name = "Label2"
    Me.Label2.Size = New System.Drawing.Size(143, 13)
    Me.Label2.TabIndex = 13
    Me.Label2.Text = "Web Service Timeout (sec's)"
    '
    'workHoursBackgroundColor
    '
    Me.workHoursBackgroundColor.Location = New System.Drawing.Point(154, 3)
    Me.workHoursBackgroundColor.Name = "workHoursBackgroundColor"
    Me.workHoursBackgroundColor.Size = New System.Drawing.Size(104, 23)
    Me.workHoursBackgroundColor.TabIndex = 16
    '
    'Label1
    '
    Me.Label1.AutoSize = True
    Me.Label1.Location = New System.Drawing.Point(3, 0)
    Me.Label1.Name = "Label1"
    Me.Label1.Size = New System.Drawing.Size(145, 13)
    Me.Label1.TabIndex = 17
    Me.Label1.Text = "work hours background color"
    '
    'Label3
    '
    Me.Label3.AutoSize = True
    Me.Label3.Location = New System.Drawing.Point(3, 30)
    Me.Label3.Name = "Label3"
    Me.Label3.Size = New System.Drawing.Size(106, 13)
    Me.Label3.TabIndex = 18
    Me.Label3.Text = "work hours font color"
    '
    'workFontColor
    '
    Me.workFontColor.Location = New System.Drawing.Point(154, 33)
    Me.workFontColor.Name = "workFontColor"
    Me.workFontColor.Size = New System.Drawing.Size(104, 23)
    Me.workFontColor.TabIndex = 19
    '
    'noonBackgroundColor
    '
    Me.noonBackgroundColor.Location = New System.Drawing.Point(154, 63)
    Me.noonBackgroundColor.Name = "noonBackgroundColor"
    Me.noonBackgroundColor.Size = New System.Drawing.Size(104, 23)
    Me.noonBackgroundColor.TabIndex = 20
    '
    'noonFontColor
    '
    Me.noonFontColor.Location = New System.Drawing.Point(154, 93)
    Me.noonFontColor.Name = "noonFontColor"
    Me.noonFontColor.Size = New System.Drawing.Size(104, 23)
    Me.noonFontColor.TabIndex = 21
    '
    'Label4
    '
    Me.Label4.AutoSize = True
    Me.Label4.Location = New System.Drawing.Point(3, 60)
    Me.Label4.Name = "Label4"
    Me.Label4.Size = New System.Drawing.Size(117, 13)
    Me.Label4.TabIndex = 22
    Me.Label4.Text = "noon background color"
    '
    'Label5
    '
    Me.Label5.AutoSize = True
    Me.Label5.Location = New System.Drawing.Point(3, 90)
    Me.Label5.Name = "Label5"
    Me.Label5.Size = New System.Drawing.Size(78, 13)
    Me.Label5.TabIndex = 23
    Me.Label5.Text = "noon font color"
    '
    'UIwebServiceTimeout
    '
    Me.UIwebServiceTimeout.DataBindings.Add(New System.Windows.Forms.Binding("Value", My.MySettings.Default, "webServiceTimeOut", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
    Me.UIwebServiceTimeout.Location = New System.Drawing.Point(177, 56)
    Me.UIwebServiceTimeout.Maximum = New Decimal(New Integer() {60, 0, 0, 0})
    Me.UIwebServiceTimeout.Name = "UIwebServiceTimeout"
    Me.UIwebServiceTimeout.Size = New System.Drawing.Size(37, 20)
    Me.UIwebServiceTimeout.TabIndex = 12
    Me.UIwebServiceTimeout.Value = My.MySettings.Default.webServiceTimeOut
    '
    'CheckBox1
    '
    Me.CheckBox1.AutoSize = True
    Me.CheckBox1.Checked = My.MySettings.Default.SuggestTZReading
    Me.CheckBox1.DataBindings.Add(New System.Windows.Forms.Binding("Checked", My.MySettings.Default, "SuggestTZReading", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
    Me.CheckBox1.Location = New System.Drawing.Point(27, 33)
    Me.CheckBox1.Name = "CheckBox1"
    Me.CheckBox1.Size = New System.Drawing.Size(208, 17)
    Me.CheckBox1.TabIndex = 5
    Me.CheckBox1.Text = "Suggest when reading an appointment"
    Me.CheckBox1.UseVisualStyleBackColor = True
    '
    'CheckBox2
    '
    Me.CheckBox2.AutoSize = True
    Me.CheckBox2.Checked = My.MySettings.Default.SuggestTZ
    Me.CheckBox2.CheckState = System.Windows.Forms.CheckState.Checked
    Me.CheckBox2.DataBindings.Add(New System.Windows.Forms.Binding("Checked", My.MySettings.Default, "SuggestTZ", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
    Me.CheckBox2.Location = New System.Drawing.Point(27, 13)
    Me.CheckBox2.Name = "CheckBox2"
    Me.CheckBox2.Size = New System.Drawing.Size(193, 17)
    Me.CheckBox2.TabIndex = 3
    Me.CheckBox2.Text = "Suggest options for new time zones"
    Me.CheckBox2.UseVisualStyleBackColor = True
    '
    'Label6
    '
    Me.Label6.AutoSize = True
    Me.Label6.Location = New System.Drawing.Point(3, 120)
    Me.Label6.Name = "Label6"
    Me.Label6.Size = New System.Drawing.Size(114, 13)
    Me.Label6.TabIndex = 25
    Me.Label6.Text = "selected row font color"
    '
    'selectedRowFontColor
    '
    Me.selectedRowFontColor.Location = New System.Drawing.Point(154, 123)
    Me.selectedRowFontColor.Name = "selectedRowFontColor"
    Me.selectedRowFontColor.Size = New System.Drawing.Size(104, 23)
    Me.selectedRowFontColor.TabIndex = 24
    '
    'TableLayoutPanel2
    '
    Me.TableLayoutPanel2.ColumnCount = 2
    Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
    Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
    Me.TableLayoutPanel2.Controls.Add(Me.Label1, 0, 0)
    Me.TableLayoutPanel2.Controls.Add(Me.selectedRowFontColor, 1, 4)
    Me.TableLayoutPanel2.Controls.Add(Me.noonFontColor, 1, 3)
    Me.TableLayoutPanel2.Controls.Add(Me.workHoursBackgroundColor, 1, 0)
    Me.TableLayoutPanel2.Controls.Add(Me.noonBackgroundColor, 1, 2)
    Me.TableLayoutPanel2.Controls.Add(Me.Label3, 0, 1)
    Me.TableLayoutPanel2.Controls.Add(Me.workFontColor, 1, 1)
    Me.TableLayoutPanel2.Controls.Add(Me.Label5, 0, 3)
    Me.TableLayoutPanel2.Controls.Add(Me.Label4, 0, 2)
    Me.TableLayoutPanel2.Controls.Add(Me.Label6, 0, 4)
    Me.TableLayoutPanel2.Location = New System.Drawing.Point(21, 113)
    Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
    Me.TableLayoutPanel2.RowCount = 5
    Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
    Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
    Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
    Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
    Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
    Me.TableLayoutPanel2.Size = New System.Drawing.Size(302, 150)
    Me.TableLayoutPanel2.TabIndex = 26
    '
    'Options
    '
    Me.AcceptButton = Me.OK_Button
    Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.CancelButton = Me.Cancel_Button
    Me.ClientSize = New System.Drawing.Size(360, 328)
    Me.Controls.Add(Me.TableLayoutPanel2)
    Me.Controls.Add(Me.Label2)
    Me.Controls.Add(Me.UIwebServiceTimeout)
    Me.Controls.Add(Me.bAbout)
    Me.Controls.Add(Me.bhelp)
    Me.Controls.Add(Me.CheckBox1)
    Me.Controls.Add(Me.bPurge)
    Me.Controls.Add(Me.CheckBox2)
    Me.Controls.Add(Me.TableLayoutPanel1)
    Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
    Me.MaximizeBox = False
    Me.MinimizeBox = False
    Me.Name = "Options"
    Me.ShowInTaskbar = False
    Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
    Me.Text = "Show International Times Options"
    Me.TableLayoutPanel1.ResumeLayout(False)
    CType(Me.UIwebServiceTimeout, System.ComponentModel.ISupportInitialize).EndInit()
    Me.TableLayoutPanel2.ResumeLayout(False)
    Me.TableLayoutPanel2.PerformLayout()
    Me.ResumeLayout(False)
    Me.PerformLayout()

  End Sub
  Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
  Friend WithEvents OK_Button As System.Windows.Forms.Button
  Friend WithEvents Cancel_Button As System.Windows.Forms.Button
  Friend WithEvents CheckBox2 As System.Windows.Forms.CheckBox
  Friend WithEvents bPurge As System.Windows.Forms.Button
  Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
  Friend WithEvents bhelp As System.Windows.Forms.Button
  Friend WithEvents bAbout As System.Windows.Forms.Button
  Friend WithEvents UIwebServiceTimeout As System.Windows.Forms.NumericUpDown
  Friend WithEvents Label2 As System.Windows.Forms.Label
  Friend WithEvents workHoursBackgroundColor As LaMarvin.Windows.Forms.ColorPicker
  Friend WithEvents Label1 As System.Windows.Forms.Label
  Friend WithEvents Label3 As System.Windows.Forms.Label
  Friend WithEvents workFontColor As LaMarvin.Windows.Forms.ColorPicker
  Friend WithEvents noonBackgroundColor As LaMarvin.Windows.Forms.ColorPicker
  Friend WithEvents noonFontColor As LaMarvin.Windows.Forms.ColorPicker
  Friend WithEvents Label4 As System.Windows.Forms.Label
  Friend WithEvents Label5 As System.Windows.Forms.Label
  Friend WithEvents Label6 As System.Windows.Forms.Label
  Friend WithEvents selectedRowFontColor As LaMarvin.Windows.Forms.ColorPicker
  Friend WithEvents TableLayoutPanel2 As System.Windows.Forms.TableLayoutPanel

End Class
