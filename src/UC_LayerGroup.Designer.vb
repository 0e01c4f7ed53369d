<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UC_LayerGroup
    Inherits System.Windows.Forms.UserControl

    'UserControl überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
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

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(UC_LayerGroup))
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.PAN_Grid = New System.Windows.Forms.Panel()
        Me.DGV_LayerParts = New System.Windows.Forms.DataGridView()
        Me.LayerName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.LyChecked = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.LyDscShort = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.LyDscLong = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.PAN_Buttons = New System.Windows.Forms.Panel()
        Me.CMD_UncheckAll = New System.Windows.Forms.Button()
        Me.CMD_CheckAll = New System.Windows.Forms.Button()
        Me.TXT_Filter = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.PAN_LayerGroupName2 = New System.Windows.Forms.Panel()
        Me.PAN_LayerGroupName = New System.Windows.Forms.Panel()
        Me.TXT_LayerGroupCharCount = New System.Windows.Forms.TextBox()
        Me.TXT_LayerGroupName = New System.Windows.Forms.TextBox()
        Me.LayChecked = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.TTMain = New System.Windows.Forms.ToolTip(Me.components)
        Me.Panel3.SuspendLayout()
        Me.PAN_Grid.SuspendLayout()
        CType(Me.DGV_LayerParts, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PAN_Buttons.SuspendLayout()
        Me.PAN_LayerGroupName.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel3
        '
        Me.Panel3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.Panel3.Controls.Add(Me.PAN_Grid)
        Me.Panel3.Controls.Add(Me.Panel2)
        Me.Panel3.Controls.Add(Me.PAN_Buttons)
        Me.Panel3.Controls.Add(Me.PAN_LayerGroupName2)
        Me.Panel3.Controls.Add(Me.PAN_LayerGroupName)
        Me.Panel3.Location = New System.Drawing.Point(2, 2)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(614, 546)
        Me.Panel3.TabIndex = 5
        '
        'PAN_Grid
        '
        Me.PAN_Grid.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PAN_Grid.Controls.Add(Me.DGV_LayerParts)
        Me.PAN_Grid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PAN_Grid.Location = New System.Drawing.Point(0, 43)
        Me.PAN_Grid.Name = "PAN_Grid"
        Me.PAN_Grid.Size = New System.Drawing.Size(614, 503)
        Me.PAN_Grid.TabIndex = 6
        '
        'DGV_LayerParts
        '
        Me.DGV_LayerParts.AllowUserToAddRows = False
        Me.DGV_LayerParts.AllowUserToDeleteRows = False
        Me.DGV_LayerParts.AllowUserToResizeRows = False
        Me.DGV_LayerParts.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.DGV_LayerParts.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV_LayerParts.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.LayerName, Me.LyChecked, Me.LyDscShort, Me.LyDscLong})
        Me.DGV_LayerParts.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGV_LayerParts.Location = New System.Drawing.Point(0, 0)
        Me.DGV_LayerParts.Name = "DGV_LayerParts"
        Me.DGV_LayerParts.RowHeadersVisible = False
        Me.DGV_LayerParts.RowTemplate.Height = 18
        Me.DGV_LayerParts.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DGV_LayerParts.Size = New System.Drawing.Size(612, 501)
        Me.DGV_LayerParts.TabIndex = 0
        '
        'LayerName
        '
        Me.LayerName.HeaderText = "LayerName"
        Me.LayerName.Name = "LayerName"
        Me.LayerName.Visible = False
        '
        'LyChecked
        '
        Me.LyChecked.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.LyChecked.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.LyChecked.HeaderText = ""
        Me.LyChecked.Name = "LyChecked"
        Me.LyChecked.Width = 20
        '
        'LyDscShort
        '
        Me.LyDscShort.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.LyDscShort.HeaderText = "DscShort"
        Me.LyDscShort.Name = "LyDscShort"
        Me.LyDscShort.ReadOnly = True
        '
        'LyDscLong
        '
        Me.LyDscLong.HeaderText = "DscLong"
        Me.LyDscLong.Name = "LyDscLong"
        Me.LyDscLong.ReadOnly = True
        Me.LyDscLong.Visible = False
        '
        'Panel2
        '
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel2.Location = New System.Drawing.Point(0, 41)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(614, 2)
        Me.Panel2.TabIndex = 5
        '
        'PAN_Buttons
        '
        Me.PAN_Buttons.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PAN_Buttons.Controls.Add(Me.CMD_UncheckAll)
        Me.PAN_Buttons.Controls.Add(Me.CMD_CheckAll)
        Me.PAN_Buttons.Controls.Add(Me.TXT_Filter)
        Me.PAN_Buttons.Controls.Add(Me.Label1)
        Me.PAN_Buttons.Dock = System.Windows.Forms.DockStyle.Top
        Me.PAN_Buttons.Location = New System.Drawing.Point(0, 17)
        Me.PAN_Buttons.Name = "PAN_Buttons"
        Me.PAN_Buttons.Size = New System.Drawing.Size(614, 24)
        Me.PAN_Buttons.TabIndex = 3
        '
        'CMD_UncheckAll
        '
        Me.CMD_UncheckAll.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.CMD_UncheckAll.FlatAppearance.MouseOverBackColor = System.Drawing.Color.LightSkyBlue
        Me.CMD_UncheckAll.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CMD_UncheckAll.Image = CType(resources.GetObject("CMD_UncheckAll.Image"), System.Drawing.Image)
        Me.CMD_UncheckAll.Location = New System.Drawing.Point(25, 1)
        Me.CMD_UncheckAll.Name = "CMD_UncheckAll"
        Me.CMD_UncheckAll.Size = New System.Drawing.Size(22, 20)
        Me.CMD_UncheckAll.TabIndex = 34
        Me.TTMain.SetToolTip(Me.CMD_UncheckAll, "Uncheck All")
        Me.CMD_UncheckAll.UseVisualStyleBackColor = True
        '
        'CMD_CheckAll
        '
        Me.CMD_CheckAll.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.CMD_CheckAll.FlatAppearance.MouseOverBackColor = System.Drawing.Color.LightSkyBlue
        Me.CMD_CheckAll.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CMD_CheckAll.Image = CType(resources.GetObject("CMD_CheckAll.Image"), System.Drawing.Image)
        Me.CMD_CheckAll.Location = New System.Drawing.Point(1, 1)
        Me.CMD_CheckAll.Name = "CMD_CheckAll"
        Me.CMD_CheckAll.Size = New System.Drawing.Size(22, 20)
        Me.CMD_CheckAll.TabIndex = 33
        Me.TTMain.SetToolTip(Me.CMD_CheckAll, "Check All")
        Me.CMD_CheckAll.UseVisualStyleBackColor = True
        '
        'TXT_Filter
        '
        Me.TXT_Filter.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TXT_Filter.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_Filter.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TXT_Filter.ForeColor = System.Drawing.SystemColors.ControlText
        Me.TXT_Filter.Location = New System.Drawing.Point(78, 1)
        Me.TXT_Filter.Name = "TXT_Filter"
        Me.TXT_Filter.Size = New System.Drawing.Size(535, 20)
        Me.TXT_Filter.TabIndex = 1
        Me.TXT_Filter.Text = "*"
        Me.TTMain.SetToolTip(Me.TXT_Filter, resources.GetString("TXT_Filter.ToolTip"))
        '
        'Label1
        '
        Me.Label1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label1.Location = New System.Drawing.Point(47, 4)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(58, 15)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Filter:"
        '
        'PAN_LayerGroupName2
        '
        Me.PAN_LayerGroupName2.Dock = System.Windows.Forms.DockStyle.Top
        Me.PAN_LayerGroupName2.Location = New System.Drawing.Point(0, 15)
        Me.PAN_LayerGroupName2.Name = "PAN_LayerGroupName2"
        Me.PAN_LayerGroupName2.Size = New System.Drawing.Size(614, 2)
        Me.PAN_LayerGroupName2.TabIndex = 4
        '
        'PAN_LayerGroupName
        '
        Me.PAN_LayerGroupName.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PAN_LayerGroupName.Controls.Add(Me.TXT_LayerGroupCharCount)
        Me.PAN_LayerGroupName.Controls.Add(Me.TXT_LayerGroupName)
        Me.PAN_LayerGroupName.Dock = System.Windows.Forms.DockStyle.Top
        Me.PAN_LayerGroupName.Location = New System.Drawing.Point(0, 0)
        Me.PAN_LayerGroupName.Name = "PAN_LayerGroupName"
        Me.PAN_LayerGroupName.Size = New System.Drawing.Size(614, 15)
        Me.PAN_LayerGroupName.TabIndex = 2
        '
        'TXT_LayerGroupCharCount
        '
        Me.TXT_LayerGroupCharCount.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TXT_LayerGroupCharCount.BackColor = System.Drawing.Color.White
        Me.TXT_LayerGroupCharCount.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TXT_LayerGroupCharCount.Enabled = False
        Me.TXT_LayerGroupCharCount.ForeColor = System.Drawing.Color.Blue
        Me.TXT_LayerGroupCharCount.Location = New System.Drawing.Point(592, 0)
        Me.TXT_LayerGroupCharCount.Name = "TXT_LayerGroupCharCount"
        Me.TXT_LayerGroupCharCount.Size = New System.Drawing.Size(20, 13)
        Me.TXT_LayerGroupCharCount.TabIndex = 1
        Me.TTMain.SetToolTip(Me.TXT_LayerGroupCharCount, "Layergroup Name")
        '
        'TXT_LayerGroupName
        '
        Me.TXT_LayerGroupName.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TXT_LayerGroupName.BackColor = System.Drawing.Color.White
        Me.TXT_LayerGroupName.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TXT_LayerGroupName.Enabled = False
        Me.TXT_LayerGroupName.ForeColor = System.Drawing.Color.Blue
        Me.TXT_LayerGroupName.Location = New System.Drawing.Point(1, 1)
        Me.TXT_LayerGroupName.Name = "TXT_LayerGroupName"
        Me.TXT_LayerGroupName.Size = New System.Drawing.Size(587, 13)
        Me.TXT_LayerGroupName.TabIndex = 0
        Me.TTMain.SetToolTip(Me.TXT_LayerGroupName, "Layergroup Name")
        '
        'LayChecked
        '
        Me.LayChecked.HeaderText = ""
        Me.LayChecked.Name = "LayChecked"
        Me.LayChecked.Width = 20
        '
        'UC_LayerGroup
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.Panel3)
        Me.Name = "UC_LayerGroup"
        Me.Size = New System.Drawing.Size(618, 550)
        Me.Panel3.ResumeLayout(False)
        Me.PAN_Grid.ResumeLayout(False)
        CType(Me.DGV_LayerParts, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PAN_Buttons.ResumeLayout(False)
        Me.PAN_Buttons.PerformLayout()
        Me.PAN_LayerGroupName.ResumeLayout(False)
        Me.PAN_LayerGroupName.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents PAN_Buttons As System.Windows.Forms.Panel
    Friend WithEvents PAN_LayerGroupName2 As System.Windows.Forms.Panel
    Friend WithEvents PAN_LayerGroupName As System.Windows.Forms.Panel
    Friend WithEvents TXT_LayerGroupName As System.Windows.Forms.TextBox
    Friend WithEvents PAN_Grid As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents DGV_LayerParts As System.Windows.Forms.DataGridView
    Friend WithEvents LayName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents LayChecked As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TXT_Filter As System.Windows.Forms.TextBox
    Friend WithEvents TTMain As System.Windows.Forms.ToolTip
    Friend WithEvents CMD_CheckAll As System.Windows.Forms.Button
    Friend WithEvents CMD_UncheckAll As System.Windows.Forms.Button
    Friend WithEvents TXT_LayerGroupCharCount As System.Windows.Forms.TextBox
    Friend WithEvents LayerName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents LyChecked As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents LyDscShort As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents LyDscLong As System.Windows.Forms.DataGridViewTextBoxColumn

End Class
