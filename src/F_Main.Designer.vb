<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class F_Main
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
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
        Me.components = New System.ComponentModel.Container
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.Panel9 = New System.Windows.Forms.Panel
        Me.COMB_TemplateDrawing = New System.Windows.Forms.ComboBox
        Me.Panel4 = New System.Windows.Forms.Panel
        Me.COMB_Language = New System.Windows.Forms.ComboBox
        Me.Panel3 = New System.Windows.Forms.Panel
        Me.COMB_ConfigDB_SubDirName = New System.Windows.Forms.ComboBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.PAN_LayerGroups = New System.Windows.Forms.Panel
        Me.Splitter1 = New System.Windows.Forms.Splitter
        Me.PAN_Results = New System.Windows.Forms.Panel
        Me.Panel5 = New System.Windows.Forms.Panel
        Me.DGV_LayerNamesResult = New System.Windows.Forms.DataGridView
        Me.LayExists = New System.Windows.Forms.DataGridViewCheckBoxColumn
        Me.LayNameFull = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.DescShort = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.DescLong = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Panel7 = New System.Windows.Forms.Panel
        Me.Panel6 = New System.Windows.Forms.Panel
        Me.CMD_LayerCreate = New System.Windows.Forms.Button
        Me.CMD_LayerSetCurrent = New System.Windows.Forms.Button
        Me.CMD_LayerThaw = New System.Windows.Forms.Button
        Me.CMD_LayerFreeze = New System.Windows.Forms.Button
        Me.TTMain = New System.Windows.Forms.ToolTip(Me.components)
        Me.Label2 = New System.Windows.Forms.Label
        Me.Panel1.SuspendLayout()
        Me.Panel9.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.PAN_Results.SuspendLayout()
        Me.Panel5.SuspendLayout()
        CType(Me.DGV_LayerNamesResult, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel6.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Controls.Add(Me.Panel9)
        Me.Panel1.Controls.Add(Me.Panel4)
        Me.Panel1.Controls.Add(Me.Panel3)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.Label3)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(810, 45)
        Me.Panel1.TabIndex = 0
        '
        'Panel9
        '
        Me.Panel9.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel9.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel9.Controls.Add(Me.COMB_TemplateDrawing)
        Me.Panel9.Location = New System.Drawing.Point(100, 22)
        Me.Panel9.Name = "Panel9"
        Me.Panel9.Size = New System.Drawing.Size(579, 20)
        Me.Panel9.TabIndex = 4
        '
        'COMB_TemplateDrawing
        '
        Me.COMB_TemplateDrawing.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.COMB_TemplateDrawing.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.COMB_TemplateDrawing.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.COMB_TemplateDrawing.FormattingEnabled = True
        Me.COMB_TemplateDrawing.IntegralHeight = False
        Me.COMB_TemplateDrawing.Location = New System.Drawing.Point(0, -1)
        Me.COMB_TemplateDrawing.Name = "COMB_TemplateDrawing"
        Me.COMB_TemplateDrawing.Size = New System.Drawing.Size(578, 21)
        Me.COMB_TemplateDrawing.TabIndex = 1
        '
        'Panel4
        '
        Me.Panel4.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel4.Controls.Add(Me.COMB_Language)
        Me.Panel4.Location = New System.Drawing.Point(681, 1)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(126, 20)
        Me.Panel4.TabIndex = 3
        '
        'COMB_Language
        '
        Me.COMB_Language.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.COMB_Language.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.COMB_Language.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.COMB_Language.FormattingEnabled = True
        Me.COMB_Language.IntegralHeight = False
        Me.COMB_Language.Items.AddRange(New Object() {"Deutsch/German", "English/Englisch"})
        Me.COMB_Language.Location = New System.Drawing.Point(0, -1)
        Me.COMB_Language.Name = "COMB_Language"
        Me.COMB_Language.Size = New System.Drawing.Size(125, 21)
        Me.COMB_Language.TabIndex = 1
        '
        'Panel3
        '
        Me.Panel3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel3.Controls.Add(Me.COMB_ConfigDB_SubDirName)
        Me.Panel3.Location = New System.Drawing.Point(100, 1)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(579, 20)
        Me.Panel3.TabIndex = 2
        '
        'COMB_ConfigDB_SubDirName
        '
        Me.COMB_ConfigDB_SubDirName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.COMB_ConfigDB_SubDirName.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.COMB_ConfigDB_SubDirName.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.COMB_ConfigDB_SubDirName.FormattingEnabled = True
        Me.COMB_ConfigDB_SubDirName.IntegralHeight = False
        Me.COMB_ConfigDB_SubDirName.Location = New System.Drawing.Point(0, -1)
        Me.COMB_ConfigDB_SubDirName.Name = "COMB_ConfigDB_SubDirName"
        Me.COMB_ConfigDB_SubDirName.Size = New System.Drawing.Size(578, 21)
        Me.COMB_ConfigDB_SubDirName.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(1, 4)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(65, 15)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "ConfigDB:"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(1, 25)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(114, 15)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "Template-Drawing:"
        '
        'Panel2
        '
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel2.Location = New System.Drawing.Point(0, 45)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(810, 3)
        Me.Panel2.TabIndex = 1
        '
        'PAN_LayerGroups
        '
        Me.PAN_LayerGroups.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PAN_LayerGroups.Dock = System.Windows.Forms.DockStyle.Top
        Me.PAN_LayerGroups.Location = New System.Drawing.Point(0, 48)
        Me.PAN_LayerGroups.Name = "PAN_LayerGroups"
        Me.PAN_LayerGroups.Size = New System.Drawing.Size(810, 239)
        Me.PAN_LayerGroups.TabIndex = 2
        '
        'Splitter1
        '
        Me.Splitter1.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Splitter1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Splitter1.Location = New System.Drawing.Point(0, 287)
        Me.Splitter1.Name = "Splitter1"
        Me.Splitter1.Size = New System.Drawing.Size(810, 3)
        Me.Splitter1.TabIndex = 3
        Me.Splitter1.TabStop = False
        '
        'PAN_Results
        '
        Me.PAN_Results.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PAN_Results.Controls.Add(Me.Panel5)
        Me.PAN_Results.Controls.Add(Me.Panel7)
        Me.PAN_Results.Controls.Add(Me.Panel6)
        Me.PAN_Results.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PAN_Results.Location = New System.Drawing.Point(0, 290)
        Me.PAN_Results.Name = "PAN_Results"
        Me.PAN_Results.Size = New System.Drawing.Size(810, 162)
        Me.PAN_Results.TabIndex = 4
        '
        'Panel5
        '
        Me.Panel5.Controls.Add(Me.Label2)
        Me.Panel5.Controls.Add(Me.DGV_LayerNamesResult)
        Me.Panel5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel5.Location = New System.Drawing.Point(0, 0)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(700, 160)
        Me.Panel5.TabIndex = 0
        '
        'DGV_LayerNamesResult
        '
        Me.DGV_LayerNamesResult.AllowUserToAddRows = False
        Me.DGV_LayerNamesResult.AllowUserToDeleteRows = False
        Me.DGV_LayerNamesResult.AllowUserToResizeRows = False
        Me.DGV_LayerNamesResult.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DGV_LayerNamesResult.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV_LayerNamesResult.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.LayExists, Me.LayNameFull, Me.DescShort, Me.DescLong})
        Me.DGV_LayerNamesResult.Location = New System.Drawing.Point(1, 18)
        Me.DGV_LayerNamesResult.Name = "DGV_LayerNamesResult"
        Me.DGV_LayerNamesResult.ReadOnly = True
        Me.DGV_LayerNamesResult.RowHeadersVisible = False
        Me.DGV_LayerNamesResult.RowTemplate.Height = 18
        Me.DGV_LayerNamesResult.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DGV_LayerNamesResult.Size = New System.Drawing.Size(697, 140)
        Me.DGV_LayerNamesResult.TabIndex = 0
        '
        'LayExists
        '
        Me.LayExists.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.DisplayedCells
        Me.LayExists.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.LayExists.HeaderText = "exists"
        Me.LayExists.Name = "LayExists"
        Me.LayExists.ReadOnly = True
        Me.LayExists.Width = 39
        '
        'LayNameFull
        '
        Me.LayNameFull.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.DisplayedCells
        Me.LayNameFull.HeaderText = "LayerName"
        Me.LayNameFull.Name = "LayNameFull"
        Me.LayNameFull.ReadOnly = True
        Me.LayNameFull.Width = 86
        '
        'DescShort
        '
        Me.DescShort.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.DescShort.HeaderText = "DescShort"
        Me.DescShort.Name = "DescShort"
        Me.DescShort.ReadOnly = True
        '
        'DescLong
        '
        Me.DescLong.HeaderText = "DescLong"
        Me.DescLong.Name = "DescLong"
        Me.DescLong.ReadOnly = True
        Me.DescLong.Visible = False
        '
        'Panel7
        '
        Me.Panel7.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel7.Location = New System.Drawing.Point(700, 0)
        Me.Panel7.Name = "Panel7"
        Me.Panel7.Size = New System.Drawing.Size(4, 160)
        Me.Panel7.TabIndex = 2
        '
        'Panel6
        '
        Me.Panel6.Controls.Add(Me.CMD_LayerCreate)
        Me.Panel6.Controls.Add(Me.CMD_LayerSetCurrent)
        Me.Panel6.Controls.Add(Me.CMD_LayerThaw)
        Me.Panel6.Controls.Add(Me.CMD_LayerFreeze)
        Me.Panel6.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel6.Location = New System.Drawing.Point(704, 0)
        Me.Panel6.Name = "Panel6"
        Me.Panel6.Size = New System.Drawing.Size(104, 160)
        Me.Panel6.TabIndex = 1
        '
        'CMD_LayerCreate
        '
        Me.CMD_LayerCreate.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CMD_LayerCreate.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.CMD_LayerCreate.FlatAppearance.MouseOverBackColor = System.Drawing.Color.LightSkyBlue
        Me.CMD_LayerCreate.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CMD_LayerCreate.Location = New System.Drawing.Point(1, 55)
        Me.CMD_LayerCreate.Name = "CMD_LayerCreate"
        Me.CMD_LayerCreate.Size = New System.Drawing.Size(102, 22)
        Me.CMD_LayerCreate.TabIndex = 40
        Me.CMD_LayerCreate.Text = "Create"
        Me.TTMain.SetToolTip(Me.CMD_LayerCreate, "Create all layers checked")
        Me.CMD_LayerCreate.UseVisualStyleBackColor = True
        '
        'CMD_LayerSetCurrent
        '
        Me.CMD_LayerSetCurrent.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CMD_LayerSetCurrent.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.CMD_LayerSetCurrent.FlatAppearance.MouseOverBackColor = System.Drawing.Color.LightSkyBlue
        Me.CMD_LayerSetCurrent.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CMD_LayerSetCurrent.Location = New System.Drawing.Point(1, 85)
        Me.CMD_LayerSetCurrent.Name = "CMD_LayerSetCurrent"
        Me.CMD_LayerSetCurrent.Size = New System.Drawing.Size(102, 22)
        Me.CMD_LayerSetCurrent.TabIndex = 39
        Me.CMD_LayerSetCurrent.Text = "Set Current"
        Me.TTMain.SetToolTip(Me.CMD_LayerSetCurrent, "Set layer active that is currently selected in the grid")
        Me.CMD_LayerSetCurrent.UseVisualStyleBackColor = True
        '
        'CMD_LayerThaw
        '
        Me.CMD_LayerThaw.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CMD_LayerThaw.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.CMD_LayerThaw.FlatAppearance.MouseOverBackColor = System.Drawing.Color.LightSkyBlue
        Me.CMD_LayerThaw.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CMD_LayerThaw.Location = New System.Drawing.Point(1, 24)
        Me.CMD_LayerThaw.Name = "CMD_LayerThaw"
        Me.CMD_LayerThaw.Size = New System.Drawing.Size(102, 22)
        Me.CMD_LayerThaw.TabIndex = 38
        Me.CMD_LayerThaw.Text = "Thaw"
        Me.TTMain.SetToolTip(Me.CMD_LayerThaw, "Thaw all layers checked")
        Me.CMD_LayerThaw.UseVisualStyleBackColor = True
        '
        'CMD_LayerFreeze
        '
        Me.CMD_LayerFreeze.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CMD_LayerFreeze.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.CMD_LayerFreeze.FlatAppearance.MouseOverBackColor = System.Drawing.Color.LightSkyBlue
        Me.CMD_LayerFreeze.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CMD_LayerFreeze.Location = New System.Drawing.Point(1, 1)
        Me.CMD_LayerFreeze.Name = "CMD_LayerFreeze"
        Me.CMD_LayerFreeze.Size = New System.Drawing.Size(102, 22)
        Me.CMD_LayerFreeze.TabIndex = 37
        Me.CMD_LayerFreeze.Text = "Freeze"
        Me.TTMain.SetToolTip(Me.CMD_LayerFreeze, "Freeze all layers checked")
        Me.CMD_LayerFreeze.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label2.Location = New System.Drawing.Point(1, 2)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(697, 15)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Layers according to above filter-settings:"
        '
        'F_Main
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(810, 452)
        Me.Controls.Add(Me.PAN_Results)
        Me.Controls.Add(Me.Splitter1)
        Me.Controls.Add(Me.PAN_LayerGroups)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.Name = "F_Main"
        Me.Text = "ObmeTro"
        Me.Panel1.ResumeLayout(False)
        Me.Panel9.ResumeLayout(False)
        Me.Panel4.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.PAN_Results.ResumeLayout(False)
        Me.Panel5.ResumeLayout(False)
        CType(Me.DGV_LayerNamesResult, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel6.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents COMB_ConfigDB_SubDirName As System.Windows.Forms.ComboBox
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents PAN_LayerGroups As System.Windows.Forms.Panel
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents COMB_Language As System.Windows.Forms.ComboBox
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents Splitter1 As System.Windows.Forms.Splitter
    Friend WithEvents PAN_Results As System.Windows.Forms.Panel
    Friend WithEvents Panel5 As System.Windows.Forms.Panel
    Friend WithEvents DGV_LayerNamesResult As System.Windows.Forms.DataGridView
    Friend WithEvents Panel6 As System.Windows.Forms.Panel
    Friend WithEvents Panel7 As System.Windows.Forms.Panel
    Friend WithEvents CMD_LayerCreate As System.Windows.Forms.Button
    Friend WithEvents CMD_LayerSetCurrent As System.Windows.Forms.Button
    Friend WithEvents CMD_LayerThaw As System.Windows.Forms.Button
    Friend WithEvents CMD_LayerFreeze As System.Windows.Forms.Button
    Friend WithEvents TTMain As System.Windows.Forms.ToolTip
    Friend WithEvents Panel9 As System.Windows.Forms.Panel
    Friend WithEvents COMB_TemplateDrawing As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents LayExists As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents LayNameFull As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DescShort As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DescLong As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Label2 As System.Windows.Forms.Label

End Class
