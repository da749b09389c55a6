<System.ComponentModel.ToolboxItem(False)> _
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class InternationalTimes
    Inherits Microsoft.Office.Tools.Outlook.FormRegionControl

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.dgvTimes = New System.Windows.Forms.DataGridView()
        Me.dgvLocation = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.dgvStartDate = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.dgvStartTime = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.dgvEndDate = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.dgvEndTime = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.dgvTimeZone = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.tbStatus = New System.Windows.Forms.PictureBox()
        Me.bSetting = New System.Windows.Forms.PictureBox()
        Me.NoLocationAttendees = New System.Windows.Forms.ContextMenuStrip(Me.components)
        CType(Me.dgvTimes, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tbStatus, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.bSetting, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'dgvTimes
        '
        Me.dgvTimes.AllowUserToAddRows = False
        Me.dgvTimes.AllowUserToDeleteRows = False
        Me.dgvTimes.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgvTimes.BackgroundColor = System.Drawing.SystemColors.Window
        Me.dgvTimes.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.dgvTimes.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvTimes.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.dgvTimes.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvTimes.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.dgvLocation, Me.dgvStartDate, Me.dgvStartTime, Me.dgvEndDate, Me.dgvEndTime, Me.dgvTimeZone})
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvTimes.DefaultCellStyle = DataGridViewCellStyle2
        Me.dgvTimes.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter
        Me.dgvTimes.Location = New System.Drawing.Point(0, 3)
        Me.dgvTimes.Name = "dgvTimes"
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvTimes.RowHeadersDefaultCellStyle = DataGridViewCellStyle3
        Me.dgvTimes.RowHeadersVisible = False
        Me.dgvTimes.Size = New System.Drawing.Size(752, 132)
        Me.dgvTimes.TabIndex = 0
        '
        'dgvLocation
        '
        Me.dgvLocation.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.dgvLocation.HeaderText = "Location"
        Me.dgvLocation.Name = "dgvLocation"
        Me.dgvLocation.Width = 200
        '
        'dgvStartDate
        '
        Me.dgvStartDate.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.dgvStartDate.HeaderText = "Start Date"
        Me.dgvStartDate.Name = "dgvStartDate"
        Me.dgvStartDate.Width = 80
        '
        'dgvStartTime
        '
        Me.dgvStartTime.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.dgvStartTime.HeaderText = "Time"
        Me.dgvStartTime.Name = "dgvStartTime"
        Me.dgvStartTime.Width = 55
        '
        'dgvEndDate
        '
        Me.dgvEndDate.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.dgvEndDate.HeaderText = "End Date"
        Me.dgvEndDate.Name = "dgvEndDate"
        Me.dgvEndDate.Width = 77
        '
        'dgvEndTime
        '
        Me.dgvEndTime.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.dgvEndTime.HeaderText = "Time"
        Me.dgvEndTime.Name = "dgvEndTime"
        Me.dgvEndTime.Width = 55
        '
        'dgvTimeZone
        '
        Me.dgvTimeZone.HeaderText = "Time Zone"
        Me.dgvTimeZone.Name = "dgvTimeZone"
        Me.dgvTimeZone.Width = 300
        '
        'tbStatus
        '
        Me.tbStatus.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbStatus.Image = My.Resources.fwwarning
        Me.tbStatus.Location = New System.Drawing.Point(701, 1)
        Me.tbStatus.Name = "tbStatus"
        Me.tbStatus.Size = New System.Drawing.Size(17, 17)
        Me.tbStatus.TabIndex = 4
        Me.tbStatus.TabStop = False
        '
        'bSetting
        '
        Me.bSetting.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.bSetting.Image = My.Resources.preferencessystem
        Me.bSetting.Location = New System.Drawing.Point(720, 0)
        Me.bSetting.Name = "bSetting"
        Me.bSetting.Size = New System.Drawing.Size(17, 17)
        Me.bSetting.TabIndex = 5
        Me.bSetting.TabStop = False
        '
        'NoLocationAttendees
        '
        Me.NoLocationAttendees.Name = "ContextMenuStrip1"
        Me.NoLocationAttendees.Size = New System.Drawing.Size(153, 26)
        '
        'InternationalTimes
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.bSetting)
        Me.Controls.Add(Me.tbStatus)
        Me.Controls.Add(Me.dgvTimes)
        Me.Name = "InternationalTimes"
        Me.Size = New System.Drawing.Size(752, 138)
        CType(Me.dgvTimes, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tbStatus, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.bSetting, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents dgvTimes As System.Windows.Forms.DataGridView
    Friend WithEvents dgvLocation As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents dgvStartDate As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents dgvStartTime As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents dgvEndDate As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents dgvEndTime As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents dgvTimeZone As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents tbStatus As System.Windows.Forms.PictureBox
    Friend WithEvents bSetting As System.Windows.Forms.PictureBox
    Friend WithEvents NoLocationAttendees As System.Windows.Forms.ContextMenuStrip
End Class
