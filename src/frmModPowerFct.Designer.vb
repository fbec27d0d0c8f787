<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmModPowerFct
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		Try
			If Disposing Then
				If Not components Is Nothing Then
					components.Dispose()
				End If
			End If
		Finally
			MyBase.Dispose(Disposing)
		End Try
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Friend WithEvents ElDataGrid As System.Windows.Forms.DataGridView
	Public WithEvents cmdShow As System.Windows.Forms.Button
	Public WithEvents cmdCancel As System.Windows.Forms.Button
	Public WithEvents chSelectAll As System.Windows.Forms.CheckBox
    Public WithEvents chPlotData As System.Windows.Forms.CheckBox
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	Friend WithEvents ElLeft As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ElRight As System.Windows.Forms.DataGridViewTextBoxColumn
	Friend WithEvents PulseTrainSpec As System.Windows.Forms.DataGridViewTextBoxColumn
	Friend WithEvents SelectToFit As System.Windows.Forms.DataGridViewCheckBoxColumn
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.ElDataGrid = New System.Windows.Forms.DataGridView
        Me.ElLeft = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.ElRight = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.PulseTrainSpec = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.SelectToFit = New System.Windows.Forms.DataGridViewCheckBoxColumn
        Me.cmdShow = New System.Windows.Forms.Button
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.chSelectAll = New System.Windows.Forms.CheckBox
        Me.chPlotData = New System.Windows.Forms.CheckBox
        CType(Me.ElDataGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ElDataGrid
        '
        Me.ElDataGrid.AllowUserToAddRows = False
        Me.ElDataGrid.AllowUserToDeleteRows = False
        Me.ElDataGrid.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.ElDataGrid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.ElDataGrid.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.ElLeft, Me.ElRight, Me.PulseTrainSpec, Me.SelectToFit})
        Me.ElDataGrid.Location = New System.Drawing.Point(12, 12)
        Me.ElDataGrid.Name = "ElDataGrid"
        Me.ElDataGrid.RowHeadersVisible = False
        Me.ElDataGrid.RowTemplate.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.ElDataGrid.Size = New System.Drawing.Size(334, 213)
        Me.ElDataGrid.TabIndex = 26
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
        'SelectToFit
        '
        Me.SelectToFit.HeaderText = "Yes/No?"
        Me.SelectToFit.Name = "SelectToFit"
        Me.SelectToFit.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        '
        'cmdShow
        '
        Me.cmdShow.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdShow.BackColor = System.Drawing.SystemColors.Control
        Me.cmdShow.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdShow.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdShow.Location = New System.Drawing.Point(458, 141)
        Me.cmdShow.Name = "cmdShow"
        Me.cmdShow.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdShow.Size = New System.Drawing.Size(65, 33)
        Me.cmdShow.TabIndex = 28
        Me.cmdShow.Text = "Show/Plot"
        Me.cmdShow.UseVisualStyleBackColor = False
        '
        'cmdCancel
        '
        Me.cmdCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancel.Location = New System.Drawing.Point(458, 192)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCancel.Size = New System.Drawing.Size(65, 33)
        Me.cmdCancel.TabIndex = 27
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = False
        '
        'chSelectAll
        '
        Me.chSelectAll.BackColor = System.Drawing.SystemColors.Control
        Me.chSelectAll.Cursor = System.Windows.Forms.Cursors.Default
        Me.chSelectAll.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chSelectAll.Location = New System.Drawing.Point(382, 49)
        Me.chSelectAll.Name = "chSelectAll"
        Me.chSelectAll.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chSelectAll.Size = New System.Drawing.Size(123, 20)
        Me.chSelectAll.TabIndex = 30
        Me.chSelectAll.Tag = "Select All"
        Me.chSelectAll.Text = "Select All"
        Me.chSelectAll.UseVisualStyleBackColor = False
        '
        'chPlotData
        '
        Me.chPlotData.BackColor = System.Drawing.SystemColors.Control
        Me.chPlotData.Cursor = System.Windows.Forms.Cursors.Default
        Me.chPlotData.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chPlotData.Location = New System.Drawing.Point(382, 23)
        Me.chPlotData.Name = "chPlotData"
        Me.chPlotData.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chPlotData.Size = New System.Drawing.Size(194, 20)
        Me.chPlotData.TabIndex = 29
        Me.chPlotData.Tag = "Plot Measurement Data"
        Me.chPlotData.Text = "Plot Measurement Data"
        Me.chPlotData.UseVisualStyleBackColor = False
        '
        'frmModPowerFct
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(542, 248)
        Me.Controls.Add(Me.chSelectAll)
        Me.Controls.Add(Me.chPlotData)
        Me.Controls.Add(Me.cmdShow)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.ElDataGrid)
        Me.Name = "frmModPowerFct"
        Me.Text = "Modified Power Function Model"
        CType(Me.ElDataGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

	End Sub
#End Region 
End Class
