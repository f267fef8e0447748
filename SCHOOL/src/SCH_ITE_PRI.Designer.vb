<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SCH_ITE_PRI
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SCH_ITE_PRI))
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.MAIN = New System.Windows.Forms.MenuStrip()
        Me.M_NEW = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_SAVE = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_DELETE = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_CLOSE = New System.Windows.Forms.ToolStripMenuItem()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.T_PRI_CODE = New System.Windows.Forms.TextBox()
        Me.L_PRI_CODE = New System.Windows.Forms.Label()
        Me.B_PRI_CODE = New System.Windows.Forms.Button()
        Me.T_PRI_CODE_NAME = New System.Windows.Forms.TextBox()
        Me.T_CUR = New System.Windows.Forms.TextBox()
        Me.B_CUR = New System.Windows.Forms.Button()
        Me.L_PRO_TYPE = New System.Windows.Forms.Label()
        Me.DGV = New CustomClass.CustomDataGridView()
        Me.T_PRO_TYPE_NAME = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.T_PRO_TYPE = New System.Windows.Forms.TextBox()
        Me.L_CUR = New System.Windows.Forms.Label()
        Me.B_PRO_TYPE = New System.Windows.Forms.Button()
        Me.T_CUR_NAME = New System.Windows.Forms.TextBox()
        Me.MAIN.SuspendLayout()
        CType(Me.DGV, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'MAIN
        '
        Me.MAIN.AllowMerge = False
        Me.MAIN.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.MAIN.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MAIN.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.M_NEW, Me.M_SAVE, Me.M_DELETE, Me.M_CLOSE})
        Me.MAIN.Location = New System.Drawing.Point(0, 0)
        Me.MAIN.Name = "MAIN"
        Me.MAIN.Size = New System.Drawing.Size(844, 24)
        Me.MAIN.TabIndex = 0
        '
        'M_NEW
        '
        Me.M_NEW.Name = "M_NEW"
        Me.M_NEW.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.N), System.Windows.Forms.Keys)
        Me.M_NEW.Size = New System.Drawing.Size(43, 20)
        Me.M_NEW.Text = "New"
        '
        'M_SAVE
        '
        Me.M_SAVE.Name = "M_SAVE"
        Me.M_SAVE.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.S), System.Windows.Forms.Keys)
        Me.M_SAVE.Size = New System.Drawing.Size(44, 20)
        Me.M_SAVE.Text = "Save"
        '
        'M_DELETE
        '
        Me.M_DELETE.Name = "M_DELETE"
        Me.M_DELETE.Size = New System.Drawing.Size(53, 20)
        Me.M_DELETE.Text = "Delete"
        '
        'M_CLOSE
        '
        Me.M_CLOSE.Name = "M_CLOSE"
        Me.M_CLOSE.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Q), System.Windows.Forms.Keys)
        Me.M_CLOSE.Size = New System.Drawing.Size(47, 20)
        Me.M_CLOSE.Text = "Close"
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.Red
        Me.Label3.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(137, 63)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(2, 23)
        Me.Label3.TabIndex = 7
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'T_PRI_CODE
        '
        Me.T_PRI_CODE.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_PRI_CODE.Location = New System.Drawing.Point(138, 63)
        Me.T_PRI_CODE.MaxLength = 100
        Me.T_PRI_CODE.Name = "T_PRI_CODE"
        Me.T_PRI_CODE.Size = New System.Drawing.Size(200, 23)
        Me.T_PRI_CODE.TabIndex = 8
        '
        'L_PRI_CODE
        '
        Me.L_PRI_CODE.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_PRI_CODE.Location = New System.Drawing.Point(12, 63)
        Me.L_PRI_CODE.Name = "L_PRI_CODE"
        Me.L_PRI_CODE.Size = New System.Drawing.Size(120, 23)
        Me.L_PRI_CODE.TabIndex = 6
        Me.L_PRI_CODE.Text = "Price Code"
        Me.L_PRI_CODE.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'B_PRI_CODE
        '
        Me.B_PRI_CODE.Cursor = System.Windows.Forms.Cursors.Hand
        Me.B_PRI_CODE.FlatAppearance.BorderColor = System.Drawing.SystemColors.Control
        Me.B_PRI_CODE.FlatAppearance.BorderSize = 0
        Me.B_PRI_CODE.FlatAppearance.MouseDownBackColor = System.Drawing.SystemColors.Control
        Me.B_PRI_CODE.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.Control
        Me.B_PRI_CODE.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.B_PRI_CODE.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.B_PRI_CODE.Image = CType(resources.GetObject("B_PRI_CODE.Image"), System.Drawing.Image)
        Me.B_PRI_CODE.Location = New System.Drawing.Point(344, 63)
        Me.B_PRI_CODE.Name = "B_PRI_CODE"
        Me.B_PRI_CODE.Size = New System.Drawing.Size(20, 23)
        Me.B_PRI_CODE.TabIndex = 9
        Me.B_PRI_CODE.TabStop = False
        Me.B_PRI_CODE.UseVisualStyleBackColor = True
        '
        'T_PRI_CODE_NAME
        '
        Me.T_PRI_CODE_NAME.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.T_PRI_CODE_NAME.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_PRI_CODE_NAME.Location = New System.Drawing.Point(370, 63)
        Me.T_PRI_CODE_NAME.MaxLength = 1000
        Me.T_PRI_CODE_NAME.Name = "T_PRI_CODE_NAME"
        Me.T_PRI_CODE_NAME.ReadOnly = True
        Me.T_PRI_CODE_NAME.Size = New System.Drawing.Size(462, 23)
        Me.T_PRI_CODE_NAME.TabIndex = 10
        Me.T_PRI_CODE_NAME.TabStop = False
        '
        'T_CUR
        '
        Me.T_CUR.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_CUR.Location = New System.Drawing.Point(138, 34)
        Me.T_CUR.MaxLength = 100
        Me.T_CUR.Name = "T_CUR"
        Me.T_CUR.Size = New System.Drawing.Size(200, 23)
        Me.T_CUR.TabIndex = 3
        '
        'B_CUR
        '
        Me.B_CUR.Cursor = System.Windows.Forms.Cursors.Hand
        Me.B_CUR.FlatAppearance.BorderColor = System.Drawing.SystemColors.Control
        Me.B_CUR.FlatAppearance.BorderSize = 0
        Me.B_CUR.FlatAppearance.MouseDownBackColor = System.Drawing.SystemColors.Control
        Me.B_CUR.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.Control
        Me.B_CUR.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.B_CUR.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.B_CUR.Image = CType(resources.GetObject("B_CUR.Image"), System.Drawing.Image)
        Me.B_CUR.Location = New System.Drawing.Point(344, 34)
        Me.B_CUR.Name = "B_CUR"
        Me.B_CUR.Size = New System.Drawing.Size(20, 23)
        Me.B_CUR.TabIndex = 4
        Me.B_CUR.TabStop = False
        Me.B_CUR.UseVisualStyleBackColor = True
        '
        'L_PRO_TYPE
        '
        Me.L_PRO_TYPE.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_PRO_TYPE.Location = New System.Drawing.Point(12, 92)
        Me.L_PRO_TYPE.Name = "L_PRO_TYPE"
        Me.L_PRO_TYPE.Size = New System.Drawing.Size(120, 23)
        Me.L_PRO_TYPE.TabIndex = 11
        Me.L_PRO_TYPE.Text = "Program Type Code"
        Me.L_PRO_TYPE.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'DGV
        '
        Me.DGV.AllowUserToDeleteRows = False
        Me.DGV.AllowUserToResizeRows = False
        Me.DGV.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DGV.BackgroundColor = System.Drawing.Color.White
        Me.DGV.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.DGV.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle5.Font = New System.Drawing.Font("Khmer UI", 8.25!)
        Me.DGV.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle5
        Me.DGV.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle6.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle6.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle6.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle6.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle6.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle6.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DGV.DefaultCellStyle = DataGridViewCellStyle6
        Me.DGV.GridColor = System.Drawing.SystemColors.Control
        Me.DGV.IsAllowUserToDeleteCells = True
        Me.DGV.IsDisplayRowNumber = True
        Me.DGV.IsNumberDoubleFormatIndex = New String(-1) {}
        Me.DGV.IsNumberDoubleIndex = New Integer(-1) {}
        Me.DGV.IsNumberIntegerFormatIndex = New String(-1) {}
        Me.DGV.IsNumberIntegerIndex = New Integer(-1) {}
        Me.DGV.Location = New System.Drawing.Point(12, 121)
        Me.DGV.Name = "DGV"
        Me.DGV.RowHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        DataGridViewCellStyle7.Font = New System.Drawing.Font("Khmer UI", 8.25!)
        DataGridViewCellStyle7.Padding = New System.Windows.Forms.Padding(4)
        Me.DGV.RowHeadersDefaultCellStyle = DataGridViewCellStyle7
        Me.DGV.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.DGV.RowTemplate.Height = 23
        Me.DGV.ShowButtonImage = CType(resources.GetObject("DGV.ShowButtonImage"), System.Drawing.Image)
        Me.DGV.ShowButtonIndex = New Integer(-1) {}
        Me.DGV.ShowEditingIcon = False
        Me.DGV.Size = New System.Drawing.Size(820, 428)
        Me.DGV.TabIndex = 16
        '
        'T_PRO_TYPE_NAME
        '
        Me.T_PRO_TYPE_NAME.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.T_PRO_TYPE_NAME.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_PRO_TYPE_NAME.Location = New System.Drawing.Point(370, 92)
        Me.T_PRO_TYPE_NAME.MaxLength = 1000
        Me.T_PRO_TYPE_NAME.Name = "T_PRO_TYPE_NAME"
        Me.T_PRO_TYPE_NAME.ReadOnly = True
        Me.T_PRO_TYPE_NAME.Size = New System.Drawing.Size(462, 23)
        Me.T_PRO_TYPE_NAME.TabIndex = 15
        Me.T_PRO_TYPE_NAME.TabStop = False
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Red
        Me.Label1.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(137, 92)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(2, 23)
        Me.Label1.TabIndex = 12
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.Red
        Me.Label2.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(137, 34)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(2, 23)
        Me.Label2.TabIndex = 2
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'T_PRO_TYPE
        '
        Me.T_PRO_TYPE.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_PRO_TYPE.Location = New System.Drawing.Point(138, 92)
        Me.T_PRO_TYPE.MaxLength = 100
        Me.T_PRO_TYPE.Name = "T_PRO_TYPE"
        Me.T_PRO_TYPE.Size = New System.Drawing.Size(200, 23)
        Me.T_PRO_TYPE.TabIndex = 13
        '
        'L_CUR
        '
        Me.L_CUR.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_CUR.Location = New System.Drawing.Point(12, 34)
        Me.L_CUR.Name = "L_CUR"
        Me.L_CUR.Size = New System.Drawing.Size(120, 23)
        Me.L_CUR.TabIndex = 1
        Me.L_CUR.Text = "Currency Code"
        Me.L_CUR.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'B_PRO_TYPE
        '
        Me.B_PRO_TYPE.Cursor = System.Windows.Forms.Cursors.Hand
        Me.B_PRO_TYPE.FlatAppearance.BorderColor = System.Drawing.SystemColors.Control
        Me.B_PRO_TYPE.FlatAppearance.BorderSize = 0
        Me.B_PRO_TYPE.FlatAppearance.MouseDownBackColor = System.Drawing.SystemColors.Control
        Me.B_PRO_TYPE.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.Control
        Me.B_PRO_TYPE.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.B_PRO_TYPE.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.B_PRO_TYPE.Image = CType(resources.GetObject("B_PRO_TYPE.Image"), System.Drawing.Image)
        Me.B_PRO_TYPE.Location = New System.Drawing.Point(344, 92)
        Me.B_PRO_TYPE.Name = "B_PRO_TYPE"
        Me.B_PRO_TYPE.Size = New System.Drawing.Size(20, 23)
        Me.B_PRO_TYPE.TabIndex = 14
        Me.B_PRO_TYPE.TabStop = False
        Me.B_PRO_TYPE.UseVisualStyleBackColor = True
        '
        'T_CUR_NAME
        '
        Me.T_CUR_NAME.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.T_CUR_NAME.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_CUR_NAME.Location = New System.Drawing.Point(370, 34)
        Me.T_CUR_NAME.MaxLength = 1000
        Me.T_CUR_NAME.Name = "T_CUR_NAME"
        Me.T_CUR_NAME.ReadOnly = True
        Me.T_CUR_NAME.Size = New System.Drawing.Size(462, 23)
        Me.T_CUR_NAME.TabIndex = 5
        Me.T_CUR_NAME.TabStop = False
        '
        'SCH_ITE_PRI
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(844, 561)
        Me.Controls.Add(Me.DGV)
        Me.Controls.Add(Me.T_CUR_NAME)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.L_CUR)
        Me.Controls.Add(Me.B_PRO_TYPE)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.T_PRO_TYPE_NAME)
        Me.Controls.Add(Me.L_PRO_TYPE)
        Me.Controls.Add(Me.B_CUR)
        Me.Controls.Add(Me.T_CUR)
        Me.Controls.Add(Me.T_PRI_CODE_NAME)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.T_PRI_CODE)
        Me.Controls.Add(Me.L_PRI_CODE)
        Me.Controls.Add(Me.B_PRI_CODE)
        Me.Controls.Add(Me.MAIN)
        Me.Controls.Add(Me.T_PRO_TYPE)
        Me.Name = "SCH_ITE_PRI"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Tag = "SCH_ITE_PRI"
        Me.Text = "Item Pricing"
        Me.MAIN.ResumeLayout(False)
        Me.MAIN.PerformLayout()
        CType(Me.DGV, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents MAIN As System.Windows.Forms.MenuStrip
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents T_PRI_CODE As System.Windows.Forms.TextBox
    Friend WithEvents L_PRI_CODE As System.Windows.Forms.Label
    Friend WithEvents B_PRI_CODE As System.Windows.Forms.Button
    Public WithEvents M_NEW As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents M_SAVE As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents M_DELETE As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents M_CLOSE As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents DGV As CustomClass.CustomDataGridView
    Friend WithEvents T_PRI_CODE_NAME As System.Windows.Forms.TextBox
    Friend WithEvents T_CUR As System.Windows.Forms.TextBox
    Friend WithEvents B_CUR As System.Windows.Forms.Button
    Friend WithEvents L_PRO_TYPE As System.Windows.Forms.Label
    Friend WithEvents T_PRO_TYPE_NAME As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents T_PRO_TYPE As System.Windows.Forms.TextBox
    Friend WithEvents L_CUR As System.Windows.Forms.Label
    Friend WithEvents B_PRO_TYPE As System.Windows.Forms.Button
    Friend WithEvents T_CUR_NAME As System.Windows.Forms.TextBox
End Class
