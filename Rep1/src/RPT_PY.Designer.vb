<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RPT_PY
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(RPT_PY))
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.TC = New System.Windows.Forms.TabControl()
        Me.TP1 = New System.Windows.Forms.TabPage()
        Me.K_STATUS = New System.Windows.Forms.CheckBox()
        Me.L_PAPER = New System.Windows.Forms.Label()
        Me.C_PAPER = New System.Windows.Forms.ComboBox()
        Me.T_LOGO = New System.Windows.Forms.TextBox()
        Me.K_SYMBOL = New System.Windows.Forms.CheckBox()
        Me.B_LOGO = New System.Windows.Forms.Button()
        Me.K_LOGO = New System.Windows.Forms.CheckBox()
        Me.K_FUN_CUR = New System.Windows.Forms.CheckBox()
        Me.K_AUTO = New System.Windows.Forms.CheckBox()
        Me.K_ZERO = New System.Windows.Forms.CheckBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.DGV = New CustomClass.CustomDataGridView()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.C_TYPE = New System.Windows.Forms.ComboBox()
        Me.L_TransType = New System.Windows.Forms.Label()
        Me.C_HEADER = New System.Windows.Forms.ComboBox()
        Me.TP2 = New System.Windows.Forms.TabPage()
        Me.L_REP = New System.Windows.Forms.Label()
        Me.C_REP = New System.Windows.Forms.ComboBox()
        Me.MAIN = New System.Windows.Forms.MenuStrip()
        Me.M_PRINT = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_SAVE = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_CLOSE = New System.Windows.Forms.ToolStripMenuItem()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.C_PRO_PRINT = New System.Windows.Forms.ComboBox()
        Me.K_PRO_PRINT = New System.Windows.Forms.CheckBox()
        Me.TC.SuspendLayout()
        Me.TP1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        CType(Me.DGV, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TP2.SuspendLayout()
        Me.MAIN.SuspendLayout()
        Me.SuspendLayout()
        '
        'TC
        '
        Me.TC.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TC.Controls.Add(Me.TP1)
        Me.TC.Controls.Add(Me.TP2)
        Me.TC.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TC.Location = New System.Drawing.Point(0, 63)
        Me.TC.Name = "TC"
        Me.TC.SelectedIndex = 0
        Me.TC.Size = New System.Drawing.Size(684, 458)
        Me.TC.TabIndex = 3
        '
        'TP1
        '
        Me.TP1.BackColor = System.Drawing.SystemColors.Control
        Me.TP1.Controls.Add(Me.K_STATUS)
        Me.TP1.Controls.Add(Me.L_PAPER)
        Me.TP1.Controls.Add(Me.C_PAPER)
        Me.TP1.Controls.Add(Me.T_LOGO)
        Me.TP1.Controls.Add(Me.K_SYMBOL)
        Me.TP1.Controls.Add(Me.B_LOGO)
        Me.TP1.Controls.Add(Me.K_LOGO)
        Me.TP1.Controls.Add(Me.K_FUN_CUR)
        Me.TP1.Controls.Add(Me.K_AUTO)
        Me.TP1.Controls.Add(Me.K_ZERO)
        Me.TP1.Controls.Add(Me.GroupBox1)
        Me.TP1.Controls.Add(Me.Label4)
        Me.TP1.Controls.Add(Me.C_TYPE)
        Me.TP1.Controls.Add(Me.L_TransType)
        Me.TP1.Controls.Add(Me.C_HEADER)
        Me.TP1.Location = New System.Drawing.Point(4, 24)
        Me.TP1.Name = "TP1"
        Me.TP1.Padding = New System.Windows.Forms.Padding(3)
        Me.TP1.Size = New System.Drawing.Size(676, 430)
        Me.TP1.TabIndex = 1
        Me.TP1.Text = "Standard"
        '
        'K_STATUS
        '
        Me.K_STATUS.AutoSize = True
        Me.K_STATUS.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.K_STATUS.Location = New System.Drawing.Point(11, 120)
        Me.K_STATUS.Name = "K_STATUS"
        Me.K_STATUS.Size = New System.Drawing.Size(116, 19)
        Me.K_STATUS.TabIndex = 10
        Me.K_STATUS.TabStop = False
        Me.K_STATUS.Text = "Show Post Status"
        Me.K_STATUS.UseVisualStyleBackColor = True
        '
        'L_PAPER
        '
        Me.L_PAPER.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_PAPER.Location = New System.Drawing.Point(8, 8)
        Me.L_PAPER.Name = "L_PAPER"
        Me.L_PAPER.Size = New System.Drawing.Size(120, 23)
        Me.L_PAPER.TabIndex = 0
        Me.L_PAPER.Text = "Paper Size"
        Me.L_PAPER.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'C_PAPER
        '
        Me.C_PAPER.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.C_PAPER.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.C_PAPER.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.C_PAPER.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.C_PAPER.FormattingEnabled = True
        Me.C_PAPER.Items.AddRange(New Object() {"A4", "A5"})
        Me.C_PAPER.Location = New System.Drawing.Point(134, 8)
        Me.C_PAPER.Name = "C_PAPER"
        Me.C_PAPER.Size = New System.Drawing.Size(534, 23)
        Me.C_PAPER.TabIndex = 1
        '
        'T_LOGO
        '
        Me.T_LOGO.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.T_LOGO.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_LOGO.Location = New System.Drawing.Point(134, 143)
        Me.T_LOGO.MaxLength = 100
        Me.T_LOGO.Name = "T_LOGO"
        Me.T_LOGO.Size = New System.Drawing.Size(508, 23)
        Me.T_LOGO.TabIndex = 12
        '
        'K_SYMBOL
        '
        Me.K_SYMBOL.AutoSize = True
        Me.K_SYMBOL.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.K_SYMBOL.Location = New System.Drawing.Point(516, 95)
        Me.K_SYMBOL.Name = "K_SYMBOL"
        Me.K_SYMBOL.Size = New System.Drawing.Size(149, 19)
        Me.K_SYMBOL.TabIndex = 9
        Me.K_SYMBOL.TabStop = False
        Me.K_SYMBOL.Text = "Show Currency Symbol"
        Me.K_SYMBOL.UseVisualStyleBackColor = True
        '
        'B_LOGO
        '
        Me.B_LOGO.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.B_LOGO.Cursor = System.Windows.Forms.Cursors.Hand
        Me.B_LOGO.FlatAppearance.BorderColor = System.Drawing.SystemColors.Control
        Me.B_LOGO.FlatAppearance.BorderSize = 0
        Me.B_LOGO.FlatAppearance.MouseDownBackColor = System.Drawing.SystemColors.Control
        Me.B_LOGO.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.Control
        Me.B_LOGO.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.B_LOGO.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.B_LOGO.Image = CType(resources.GetObject("B_LOGO.Image"), System.Drawing.Image)
        Me.B_LOGO.Location = New System.Drawing.Point(648, 143)
        Me.B_LOGO.Name = "B_LOGO"
        Me.B_LOGO.Size = New System.Drawing.Size(20, 23)
        Me.B_LOGO.TabIndex = 13
        Me.B_LOGO.TabStop = False
        Me.B_LOGO.UseVisualStyleBackColor = True
        '
        'K_LOGO
        '
        Me.K_LOGO.AutoSize = True
        Me.K_LOGO.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.K_LOGO.Location = New System.Drawing.Point(11, 145)
        Me.K_LOGO.Name = "K_LOGO"
        Me.K_LOGO.Size = New System.Drawing.Size(124, 19)
        Me.K_LOGO.TabIndex = 11
        Me.K_LOGO.TabStop = False
        Me.K_LOGO.Text = "Print Chosen Logo"
        Me.K_LOGO.UseVisualStyleBackColor = True
        '
        'K_FUN_CUR
        '
        Me.K_FUN_CUR.AutoSize = True
        Me.K_FUN_CUR.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.K_FUN_CUR.Location = New System.Drawing.Point(323, 95)
        Me.K_FUN_CUR.Name = "K_FUN_CUR"
        Me.K_FUN_CUR.Size = New System.Drawing.Size(152, 19)
        Me.K_FUN_CUR.TabIndex = 8
        Me.K_FUN_CUR.TabStop = False
        Me.K_FUN_CUR.Text = "Print as Home Currency"
        Me.K_FUN_CUR.UseVisualStyleBackColor = True
        '
        'K_AUTO
        '
        Me.K_AUTO.AutoSize = True
        Me.K_AUTO.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.K_AUTO.Location = New System.Drawing.Point(156, 95)
        Me.K_AUTO.Name = "K_AUTO"
        Me.K_AUTO.Size = New System.Drawing.Size(126, 19)
        Me.K_AUTO.TabIndex = 7
        Me.K_AUTO.TabStop = False
        Me.K_AUTO.Text = "Auto Resize Height"
        Me.K_AUTO.UseVisualStyleBackColor = True
        '
        'K_ZERO
        '
        Me.K_ZERO.AutoSize = True
        Me.K_ZERO.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.K_ZERO.Location = New System.Drawing.Point(11, 95)
        Me.K_ZERO.Name = "K_ZERO"
        Me.K_ZERO.Size = New System.Drawing.Size(104, 19)
        Me.K_ZERO.TabIndex = 6
        Me.K_ZERO.TabStop = False
        Me.K_ZERO.Text = "Hide Zero Amt"
        Me.K_ZERO.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.DGV)
        Me.GroupBox1.Location = New System.Drawing.Point(8, 177)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(660, 247)
        Me.GroupBox1.TabIndex = 14
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Signature"
        '
        'DGV
        '
        Me.DGV.AllowUserToAddRows = False
        Me.DGV.AllowUserToDeleteRows = False
        Me.DGV.AllowUserToResizeColumns = False
        Me.DGV.AllowUserToResizeRows = False
        Me.DGV.BackgroundColor = System.Drawing.Color.White
        Me.DGV.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.DGV.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DGV.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.DGV.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.DGV.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGV.GridColor = System.Drawing.SystemColors.Control
        Me.DGV.IsAllowUserToDeleteCells = True
        Me.DGV.IsNumberDoubleFormatIndex = New String(-1) {}
        Me.DGV.IsNumberDoubleIndex = New Integer(-1) {}
        Me.DGV.IsNumberIntegerFormatIndex = New String(-1) {}
        Me.DGV.IsNumberIntegerIndex = New Integer(-1) {}
        Me.DGV.Location = New System.Drawing.Point(3, 19)
        Me.DGV.MultiSelect = False
        Me.DGV.Name = "DGV"
        Me.DGV.RowHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.Padding = New System.Windows.Forms.Padding(4)
        Me.DGV.RowHeadersDefaultCellStyle = DataGridViewCellStyle2
        Me.DGV.RowHeadersVisible = False
        Me.DGV.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.DGV.RowTemplate.Height = 23
        Me.DGV.ShowButtonImage = CType(resources.GetObject("DGV.ShowButtonImage"), System.Drawing.Image)
        Me.DGV.ShowButtonIndex = New Integer(-1) {}
        Me.DGV.ShowEditingIcon = False
        Me.DGV.Size = New System.Drawing.Size(654, 225)
        Me.DGV.TabIndex = 0
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(8, 37)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(120, 23)
        Me.Label4.TabIndex = 2
        Me.Label4.Text = "Form Header"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'C_TYPE
        '
        Me.C_TYPE.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.C_TYPE.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.C_TYPE.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.C_TYPE.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.C_TYPE.FormattingEnabled = True
        Me.C_TYPE.Items.AddRange(New Object() {"Payment Voucher", "Official Payment"})
        Me.C_TYPE.Location = New System.Drawing.Point(134, 66)
        Me.C_TYPE.Name = "C_TYPE"
        Me.C_TYPE.Size = New System.Drawing.Size(534, 23)
        Me.C_TYPE.TabIndex = 5
        '
        'L_TransType
        '
        Me.L_TransType.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_TransType.Location = New System.Drawing.Point(8, 66)
        Me.L_TransType.Name = "L_TransType"
        Me.L_TransType.Size = New System.Drawing.Size(120, 23)
        Me.L_TransType.TabIndex = 4
        Me.L_TransType.Text = "Form Template"
        Me.L_TransType.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'C_HEADER
        '
        Me.C_HEADER.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.C_HEADER.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.C_HEADER.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.C_HEADER.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.C_HEADER.FormattingEnabled = True
        Me.C_HEADER.Items.AddRange(New Object() {"Logo + Company Name + Address", "Blank Letter Head", "Letter Head", "None"})
        Me.C_HEADER.Location = New System.Drawing.Point(134, 37)
        Me.C_HEADER.Name = "C_HEADER"
        Me.C_HEADER.Size = New System.Drawing.Size(534, 23)
        Me.C_HEADER.TabIndex = 3
        '
        'TP2
        '
        Me.TP2.BackColor = System.Drawing.SystemColors.Control
        Me.TP2.Controls.Add(Me.L_REP)
        Me.TP2.Controls.Add(Me.C_REP)
        Me.TP2.Location = New System.Drawing.Point(4, 24)
        Me.TP2.Name = "TP2"
        Me.TP2.Padding = New System.Windows.Forms.Padding(3)
        Me.TP2.Size = New System.Drawing.Size(676, 430)
        Me.TP2.TabIndex = 0
        Me.TP2.Text = "Custom"
        '
        'L_REP
        '
        Me.L_REP.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_REP.Location = New System.Drawing.Point(8, 8)
        Me.L_REP.Name = "L_REP"
        Me.L_REP.Size = New System.Drawing.Size(120, 23)
        Me.L_REP.TabIndex = 4
        Me.L_REP.Text = "Report Name"
        Me.L_REP.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'C_REP
        '
        Me.C_REP.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.C_REP.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.C_REP.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.C_REP.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.C_REP.FormattingEnabled = True
        Me.C_REP.ItemHeight = 15
        Me.C_REP.Location = New System.Drawing.Point(134, 8)
        Me.C_REP.Name = "C_REP"
        Me.C_REP.Size = New System.Drawing.Size(534, 23)
        Me.C_REP.TabIndex = 5
        '
        'MAIN
        '
        Me.MAIN.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.MAIN.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MAIN.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.M_PRINT, Me.M_SAVE, Me.M_CLOSE})
        Me.MAIN.Location = New System.Drawing.Point(0, 0)
        Me.MAIN.Name = "MAIN"
        Me.MAIN.ShowItemToolTips = True
        Me.MAIN.Size = New System.Drawing.Size(684, 24)
        Me.MAIN.TabIndex = 0
        '
        'M_PRINT
        '
        Me.M_PRINT.Name = "M_PRINT"
        Me.M_PRINT.ShortcutKeys = CType(((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Shift) _
            Or System.Windows.Forms.Keys.P), System.Windows.Forms.Keys)
        Me.M_PRINT.Size = New System.Drawing.Size(60, 20)
        Me.M_PRINT.Text = "Preview"
        Me.M_PRINT.ToolTipText = "Preview Report"
        '
        'M_SAVE
        '
        Me.M_SAVE.Name = "M_SAVE"
        Me.M_SAVE.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.S), System.Windows.Forms.Keys)
        Me.M_SAVE.Size = New System.Drawing.Size(44, 20)
        Me.M_SAVE.Text = "Save"
        Me.M_SAVE.ToolTipText = "Save"
        Me.M_SAVE.Visible = False
        '
        'M_CLOSE
        '
        Me.M_CLOSE.Name = "M_CLOSE"
        Me.M_CLOSE.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Q), System.Windows.Forms.Keys)
        Me.M_CLOSE.Size = New System.Drawing.Size(47, 20)
        Me.M_CLOSE.Text = "Close"
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(12, 34)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(120, 23)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Template Name"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'C_PRO_PRINT
        '
        Me.C_PRO_PRINT.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.C_PRO_PRINT.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.C_PRO_PRINT.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.C_PRO_PRINT.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.C_PRO_PRINT.FormattingEnabled = True
        Me.C_PRO_PRINT.Location = New System.Drawing.Point(138, 34)
        Me.C_PRO_PRINT.Name = "C_PRO_PRINT"
        Me.C_PRO_PRINT.Size = New System.Drawing.Size(534, 23)
        Me.C_PRO_PRINT.TabIndex = 2
        '
        'K_PRO_PRINT
        '
        Me.K_PRO_PRINT.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.K_PRO_PRINT.AutoSize = True
        Me.K_PRO_PRINT.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.K_PRO_PRINT.Location = New System.Drawing.Point(476, 36)
        Me.K_PRO_PRINT.Name = "K_PRO_PRINT"
        Me.K_PRO_PRINT.Size = New System.Drawing.Size(196, 19)
        Me.K_PRO_PRINT.TabIndex = 5
        Me.K_PRO_PRINT.Text = "User can change printing option"
        Me.K_PRO_PRINT.UseVisualStyleBackColor = True
        '
        'RPT_PY
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(684, 521)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.C_PRO_PRINT)
        Me.Controls.Add(Me.TC)
        Me.Controls.Add(Me.MAIN)
        Me.Controls.Add(Me.K_PRO_PRINT)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "RPT_PY"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Payment Voucher"
        Me.TC.ResumeLayout(False)
        Me.TP1.ResumeLayout(False)
        Me.TP1.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        CType(Me.DGV, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TP2.ResumeLayout(False)
        Me.MAIN.ResumeLayout(False)
        Me.MAIN.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TC As System.Windows.Forms.TabControl
    Friend WithEvents TP2 As System.Windows.Forms.TabPage
    Friend WithEvents TP1 As System.Windows.Forms.TabPage
    Friend WithEvents MAIN As System.Windows.Forms.MenuStrip
    Friend WithEvents M_CLOSE As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents C_TYPE As System.Windows.Forms.ComboBox
    Friend WithEvents L_TransType As System.Windows.Forms.Label
    Friend WithEvents C_HEADER As System.Windows.Forms.ComboBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Public WithEvents DGV As CustomClass.CustomDataGridView
    Friend WithEvents K_ZERO As System.Windows.Forms.CheckBox
    Friend WithEvents K_AUTO As System.Windows.Forms.CheckBox
    Friend WithEvents K_FUN_CUR As System.Windows.Forms.CheckBox
    Friend WithEvents B_LOGO As System.Windows.Forms.Button
    Friend WithEvents T_LOGO As System.Windows.Forms.TextBox
    Friend WithEvents K_LOGO As System.Windows.Forms.CheckBox
    Friend WithEvents K_SYMBOL As System.Windows.Forms.CheckBox
    Friend WithEvents L_REP As System.Windows.Forms.Label
    Friend WithEvents C_REP As System.Windows.Forms.ComboBox
    Friend WithEvents L_PAPER As System.Windows.Forms.Label
    Friend WithEvents C_PAPER As System.Windows.Forms.ComboBox
    Friend WithEvents K_STATUS As System.Windows.Forms.CheckBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents C_PRO_PRINT As System.Windows.Forms.ComboBox
    Public WithEvents M_SAVE As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents M_PRINT As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents K_PRO_PRINT As System.Windows.Forms.CheckBox

End Class
