<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmSelectPlots
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
	Public ToolTip1 As System.Windows.Forms.ToolTip
	Public WithEvents chSelectAll As System.Windows.Forms.CheckBox
	Public WithEvents cmdCancel As System.Windows.Forms.Button
	Public WithEvents cmdPlot As System.Windows.Forms.Button
	Public WithEvents chPlotData As System.Windows.Forms.CheckBox
	Public WithEvents lblSelectAll As System.Windows.Forms.Label
	Public WithEvents lblPlotData As System.Windows.Forms.Label
    Public WithEvents chMonL As Microsoft.VisualBasic.Compatibility.VB6.CheckBoxArray
    Public WithEvents chMonR As Microsoft.VisualBasic.Compatibility.VB6.CheckBoxArray
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
        Me.chSelectAll = New System.Windows.Forms.CheckBox
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.cmdPlot = New System.Windows.Forms.Button
        Me.chPlotData = New System.Windows.Forms.CheckBox
        Me.lblSelectAll = New System.Windows.Forms.Label
        Me.lblPlotData = New System.Windows.Forms.Label
        Me.chMonL = New Microsoft.VisualBasic.Compatibility.VB6.CheckBoxArray(components)
        Me.chMonR = New Microsoft.VisualBasic.Compatibility.VB6.CheckBoxArray(components)
        Me.ElDataGrid = New System.Windows.Forms.DataGridView
        Me.ElLeft = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.ElRight = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.PulseTrainSpec = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.SelectPlot = New System.Windows.Forms.DataGridViewCheckBoxColumn
        Me.monL = New System.Windows.Forms.DataGridViewCheckBoxColumn
        Me.monR = New System.Windows.Forms.DataGridViewCheckBoxColumn
        CType(Me.chMonL, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chMonR, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ElDataGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'chSelectAll
        '
        Me.chSelectAll.BackColor = System.Drawing.SystemColors.Control
        Me.chSelectAll.Cursor = System.Windows.Forms.Cursors.Default
        Me.chSelectAll.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chSelectAll.Location = New System.Drawing.Point(379, 47)
        Me.chSelectAll.Name = "chSelectAll"
        Me.chSelectAll.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chSelectAll.Size = New System.Drawing.Size(17, 20)
        Me.chSelectAll.TabIndex = 9
        Me.chSelectAll.Text = "Check1"
        Me.chSelectAll.UseVisualStyleBackColor = False
        '
        'cmdCancel
        '
        Me.cmdCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancel.Location = New System.Drawing.Point(456, 202)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCancel.Size = New System.Drawing.Size(81, 33)
        Me.cmdCancel.TabIndex = 8
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = False
        '
        'cmdPlot
        '
        Me.cmdPlot.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdPlot.BackColor = System.Drawing.SystemColors.Control
        Me.cmdPlot.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdPlot.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdPlot.Location = New System.Drawing.Point(456, 149)
        Me.cmdPlot.Name = "cmdPlot"
        Me.cmdPlot.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdPlot.Size = New System.Drawing.Size(81, 33)
        Me.cmdPlot.TabIndex = 7
        Me.cmdPlot.Text = "Plot"
        Me.cmdPlot.UseVisualStyleBackColor = False
        '
        'chPlotData
        '
        Me.chPlotData.BackColor = System.Drawing.SystemColors.Control
        Me.chPlotData.Cursor = System.Windows.Forms.Cursors.Default
        Me.chPlotData.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chPlotData.Location = New System.Drawing.Point(379, 21)
        Me.chPlotData.Name = "chPlotData"
        Me.chPlotData.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chPlotData.Size = New System.Drawing.Size(17, 20)
        Me.chPlotData.TabIndex = 5
        Me.chPlotData.Text = "Check1"
        Me.chPlotData.UseVisualStyleBackColor = False
        '
        'lblSelectAll
        '
        Me.lblSelectAll.BackColor = System.Drawing.SystemColors.Control
        Me.lblSelectAll.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblSelectAll.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSelectAll.Location = New System.Drawing.Point(402, 49)
        Me.lblSelectAll.Name = "lblSelectAll"
        Me.lblSelectAll.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblSelectAll.Size = New System.Drawing.Size(82, 18)
        Me.lblSelectAll.TabIndex = 10
        Me.lblSelectAll.Text = "Un-/Select All"
        '
        'lblPlotData
        '
        Me.lblPlotData.BackColor = System.Drawing.SystemColors.Control
        Me.lblPlotData.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblPlotData.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblPlotData.Location = New System.Drawing.Point(402, 25)
        Me.lblPlotData.Name = "lblPlotData"
        Me.lblPlotData.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblPlotData.Size = New System.Drawing.Size(161, 17)
        Me.lblPlotData.TabIndex = 6
        Me.lblPlotData.Text = "Plot Mesurement Data"
        '
        'ElDataGrid
        '
        Me.ElDataGrid.AllowUserToAddRows = False
        Me.ElDataGrid.AllowUserToDeleteRows = False
        Me.ElDataGrid.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.ElDataGrid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.ElDataGrid.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.ElLeft, Me.ElRight, Me.PulseTrainSpec, Me.SelectPlot, Me.monL, Me.monR})
        Me.ElDataGrid.Location = New System.Drawing.Point(12, 16)
        Me.ElDataGrid.Name = "ElDataGrid"
        Me.ElDataGrid.RowHeadersVisible = False
        Me.ElDataGrid.RowTemplate.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.ElDataGrid.Size = New System.Drawing.Size(331, 219)
        Me.ElDataGrid.TabIndex = 17
        '
        'ElLeft
        '
        Me.ElLeft.HeaderText = "El Left"
        Me.ElLeft.Name = "ElLeft"
        Me.ElLeft.ReadOnly = True
        Me.ElLeft.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        '
        'ElRight
        '
        Me.ElRight.HeaderText = "El Right"
        Me.ElRight.Name = "ElRight"
        Me.ElRight.ReadOnly = True
        Me.ElRight.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        '
        'PulseTrainSpec
        '
        Me.PulseTrainSpec.HeaderText = "Pulse Train Spec"
        Me.PulseTrainSpec.Name = "PulseTrainSpec"
        '
        'SelectPlot
        '
        Me.SelectPlot.HeaderText = "Plot - Yes/No?"
        Me.SelectPlot.Name = "SelectPlot"
        Me.SelectPlot.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        '
        'monL
        '
        Me.monL.HeaderText = "Monaural Left"
        Me.monL.Name = "monL"
        Me.monL.Visible = False
        '
        'monR
        '
        Me.monR.HeaderText = "Monaural Right"
        Me.monR.Name = "monR"
        Me.monR.Visible = False
        '
        'frmSelectPlots
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(584, 262)
        Me.Controls.Add(Me.ElDataGrid)
        Me.Controls.Add(Me.chSelectAll)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdPlot)
        Me.Controls.Add(Me.chPlotData)
        Me.Controls.Add(Me.lblSelectAll)
        Me.Controls.Add(Me.lblPlotData)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Location = New System.Drawing.Point(507, 111)
        Me.MinimumSize = New System.Drawing.Size(600, 300)
        Me.Name = "frmSelectPlots"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Selection"
        CType(Me.chMonL, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chMonR, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ElDataGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ElDataGrid As System.Windows.Forms.DataGridView
    Friend WithEvents ElLeft As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ElRight As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents PulseTrainSpec As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents SelectPlot As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents monL As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents monR As System.Windows.Forms.DataGridViewCheckBoxColumn
#End Region 
End Class
