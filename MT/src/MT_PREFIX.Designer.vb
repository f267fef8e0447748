<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MT_PREFIX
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
        Dim DataGridViewCellStyle11 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle17 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle32 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle34 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle33 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle35 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MT_PREFIX))
        Dim DataGridViewCellStyle36 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle37 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle38 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle39 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle40 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle8 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle9 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle10 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle14 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle15 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle16 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle18 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle19 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle20 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle12 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle13 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle21 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle22 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle23 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.DGV1 = New CustomClass.CustomDataGridView()
        Me.TC = New System.Windows.Forms.TabControl()
        Me.TP1 = New System.Windows.Forms.TabPage()
        Me.TP2 = New System.Windows.Forms.TabPage()
        Me.DGV2 = New CustomClass.CustomDataGridView()
        Me.TP3 = New System.Windows.Forms.TabPage()
        Me.DGV3 = New CustomClass.CustomDataGridView()
        Me.TP4 = New System.Windows.Forms.TabPage()
        Me.DGV4 = New CustomClass.CustomDataGridView()
        Me.TP5 = New System.Windows.Forms.TabPage()
        Me.DGV5 = New CustomClass.CustomDataGridView()
        Me.TP6 = New System.Windows.Forms.TabPage()
        Me.DGV6 = New CustomClass.CustomDataGridView()
        Me.TP7 = New System.Windows.Forms.TabPage()
        Me.DGV7 = New CustomClass.CustomDataGridView()
        Me.TP8 = New System.Windows.Forms.TabPage()
        Me.TP9 = New System.Windows.Forms.TabPage()
        Me.MAIN = New System.Windows.Forms.MenuStrip()
        Me.M_SAVE = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_CLOSE = New System.Windows.Forms.ToolStripMenuItem()
        Me.DGV8 = New CustomClass.CustomDataGridView()
        Me.DGV9 = New CustomClass.CustomDataGridView()
        CType(Me.DGV1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TC.SuspendLayout()
        Me.TP1.SuspendLayout()
        Me.TP2.SuspendLayout()
        CType(Me.DGV2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TP3.SuspendLayout()
        CType(Me.DGV3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TP4.SuspendLayout()
        CType(Me.DGV4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TP5.SuspendLayout()
        CType(Me.DGV5, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TP6.SuspendLayout()
        CType(Me.DGV6, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TP7.SuspendLayout()
        CType(Me.DGV7, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TP8.SuspendLayout()
        Me.TP9.SuspendLayout()
        Me.MAIN.SuspendLayout()
        CType(Me.DGV8, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DGV9, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'DGV1
        '
        Me.DGV1.AllowUserToAddRows = False
        Me.DGV1.AllowUserToDeleteRows = False
        Me.DGV1.AllowUserToResizeRows = False
        DataGridViewCellStyle11.BackColor = System.Drawing.Color.WhiteSmoke
        Me.DGV1.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle11
        Me.DGV1.BackgroundColor = System.Drawing.Color.White
        Me.DGV1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.DGV1.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        DataGridViewCellStyle17.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle17.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DGV1.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle17
        Me.DGV1.ColumnHeadersHeight = 24
        Me.DGV1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.DGV1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGV1.GridColor = System.Drawing.SystemColors.Control
        Me.DGV1.IsDisplayRowNumber = True
        Me.DGV1.IsNumberDoubleFormatIndex = New String(-1) {}
        Me.DGV1.IsNumberDoubleIndex = New Integer(-1) {}
        Me.DGV1.IsNumberIntegerFormatIndex = New String(-1) {}
        Me.DGV1.IsNumberIntegerIndex = New Integer(-1) {}
        Me.DGV1.Location = New System.Drawing.Point(3, 3)
        Me.DGV1.Name = "DGV1"
        Me.DGV1.RowHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        DataGridViewCellStyle32.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle32.Padding = New System.Windows.Forms.Padding(4)
        Me.DGV1.RowHeadersDefaultCellStyle = DataGridViewCellStyle32
        Me.DGV1.RowHeadersWidth = 18
        Me.DGV1.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.DGV1.RowTemplate.Height = 24
        Me.DGV1.ShowButtonImage = CType(resources.GetObject("DGV1.ShowButtonImage"), System.Drawing.Image)
        Me.DGV1.ShowButtonIndex = New Integer(-1) {}
        Me.DGV1.ShowEditingIcon = False
        Me.DGV1.Size = New System.Drawing.Size(830, 503)
        Me.DGV1.TabIndex = 49
        '
        'TC
        '
        Me.TC.Controls.Add(Me.TP1)
        Me.TC.Controls.Add(Me.TP2)
        Me.TC.Controls.Add(Me.TP3)
        Me.TC.Controls.Add(Me.TP4)
        Me.TC.Controls.Add(Me.TP5)
        Me.TC.Controls.Add(Me.TP6)
        Me.TC.Controls.Add(Me.TP7)
        Me.TC.Controls.Add(Me.TP8)
        Me.TC.Controls.Add(Me.TP9)
        Me.TC.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TC.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TC.ItemSize = New System.Drawing.Size(90, 20)
        Me.TC.Location = New System.Drawing.Point(0, 24)
        Me.TC.Name = "TC"
        Me.TC.SelectedIndex = 0
        Me.TC.Size = New System.Drawing.Size(844, 537)
        Me.TC.SizeMode = System.Windows.Forms.TabSizeMode.Fixed
        Me.TC.TabIndex = 50
        '
        'TP1
        '
        Me.TP1.Controls.Add(Me.DGV1)
        Me.TP1.Location = New System.Drawing.Point(4, 24)
        Me.TP1.Name = "TP1"
        Me.TP1.Padding = New System.Windows.Forms.Padding(3)
        Me.TP1.Size = New System.Drawing.Size(836, 509)
        Me.TP1.TabIndex = 0
        Me.TP1.Text = "General"
        Me.TP1.UseVisualStyleBackColor = True
        '
        'TP2
        '
        Me.TP2.Controls.Add(Me.DGV2)
        Me.TP2.Location = New System.Drawing.Point(4, 24)
        Me.TP2.Name = "TP2"
        Me.TP2.Padding = New System.Windows.Forms.Padding(3)
        Me.TP2.Size = New System.Drawing.Size(836, 509)
        Me.TP2.TabIndex = 1
        Me.TP2.Text = "Invoice"
        Me.TP2.UseVisualStyleBackColor = True
        '
        'DGV2
        '
        Me.DGV2.AllowUserToDeleteRows = False
        Me.DGV2.AllowUserToResizeRows = False
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.WhiteSmoke
        Me.DGV2.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle1
        Me.DGV2.BackgroundColor = System.Drawing.Color.White
        Me.DGV2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.DGV2.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DGV2.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle2
        Me.DGV2.ColumnHeadersHeight = 24
        Me.DGV2.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DGV2.DefaultCellStyle = DataGridViewCellStyle3
        Me.DGV2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGV2.GridColor = System.Drawing.SystemColors.Control
        Me.DGV2.IsDisplayRowNumber = True
        Me.DGV2.IsNumberDoubleFormatIndex = New String(-1) {}
        Me.DGV2.IsNumberDoubleIndex = New Integer(-1) {}
        Me.DGV2.IsNumberIntegerFormatIndex = New String(-1) {}
        Me.DGV2.IsNumberIntegerIndex = New Integer(-1) {}
        Me.DGV2.Location = New System.Drawing.Point(3, 3)
        Me.DGV2.MultiSelect = False
        Me.DGV2.Name = "DGV2"
        Me.DGV2.RowHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        DataGridViewCellStyle33.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle33.Padding = New System.Windows.Forms.Padding(4)
        Me.DGV2.RowHeadersDefaultCellStyle = DataGridViewCellStyle33
        Me.DGV2.RowHeadersWidth = 18
        Me.DGV2.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.DGV2.RowTemplate.Height = 24
        Me.DGV2.ShowButtonImage = CType(resources.GetObject("DGV2.ShowButtonImage"), System.Drawing.Image)
        Me.DGV2.ShowButtonIndex = New Integer(-1) {}
        Me.DGV2.ShowEditingIcon = False
        Me.DGV2.Size = New System.Drawing.Size(830, 503)
        Me.DGV2.TabIndex = 50
        '
        'TP3
        '
        Me.TP3.Controls.Add(Me.DGV3)
        Me.TP3.Location = New System.Drawing.Point(4, 24)
        Me.TP3.Name = "TP3"
        Me.TP3.Padding = New System.Windows.Forms.Padding(3)
        Me.TP3.Size = New System.Drawing.Size(836, 509)
        Me.TP3.TabIndex = 2
        Me.TP3.Text = "Payment"
        Me.TP3.UseVisualStyleBackColor = True
        '
        'DGV3
        '
        Me.DGV3.AllowUserToDeleteRows = False
        Me.DGV3.AllowUserToResizeRows = False
        DataGridViewCellStyle4.BackColor = System.Drawing.Color.WhiteSmoke
        Me.DGV3.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle4
        Me.DGV3.BackgroundColor = System.Drawing.Color.White
        Me.DGV3.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.DGV3.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle5.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DGV3.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle5
        Me.DGV3.ColumnHeadersHeight = 24
        Me.DGV3.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle6.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle6.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        DataGridViewCellStyle6.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle6.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle6.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle6.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DGV3.DefaultCellStyle = DataGridViewCellStyle6
        Me.DGV3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGV3.GridColor = System.Drawing.SystemColors.Control
        Me.DGV3.IsDisplayRowNumber = True
        Me.DGV3.IsNumberDoubleFormatIndex = New String(-1) {}
        Me.DGV3.IsNumberDoubleIndex = New Integer(-1) {}
        Me.DGV3.IsNumberIntegerFormatIndex = New String(-1) {}
        Me.DGV3.IsNumberIntegerIndex = New Integer(-1) {}
        Me.DGV3.Location = New System.Drawing.Point(3, 3)
        Me.DGV3.MultiSelect = False
        Me.DGV3.Name = "DGV3"
        Me.DGV3.RowHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        DataGridViewCellStyle34.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle34.Padding = New System.Windows.Forms.Padding(4)
        Me.DGV3.RowHeadersDefaultCellStyle = DataGridViewCellStyle34
        Me.DGV3.RowHeadersWidth = 18
        Me.DGV3.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.DGV3.RowTemplate.Height = 24
        Me.DGV3.ShowButtonImage = CType(resources.GetObject("DGV3.ShowButtonImage"), System.Drawing.Image)
        Me.DGV3.ShowButtonIndex = New Integer(-1) {}
        Me.DGV3.ShowEditingIcon = False
        Me.DGV3.Size = New System.Drawing.Size(830, 503)
        Me.DGV3.TabIndex = 50
        '
        'TP4
        '
        Me.TP4.Controls.Add(Me.DGV4)
        Me.TP4.Location = New System.Drawing.Point(4, 24)
        Me.TP4.Name = "TP4"
        Me.TP4.Padding = New System.Windows.Forms.Padding(3)
        Me.TP4.Size = New System.Drawing.Size(836, 509)
        Me.TP4.TabIndex = 3
        Me.TP4.Text = "Receipt"
        Me.TP4.UseVisualStyleBackColor = True
        '
        'DGV4
        '
        Me.DGV4.AllowUserToDeleteRows = False
        Me.DGV4.AllowUserToResizeRows = False
        DataGridViewCellStyle7.BackColor = System.Drawing.Color.WhiteSmoke
        Me.DGV4.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle7
        Me.DGV4.BackgroundColor = System.Drawing.Color.White
        Me.DGV4.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.DGV4.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        DataGridViewCellStyle8.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle8.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DGV4.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle8
        Me.DGV4.ColumnHeadersHeight = 24
        Me.DGV4.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        DataGridViewCellStyle9.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle9.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle9.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        DataGridViewCellStyle9.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle9.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle9.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle9.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DGV4.DefaultCellStyle = DataGridViewCellStyle9
        Me.DGV4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGV4.GridColor = System.Drawing.SystemColors.Control
        Me.DGV4.IsDisplayRowNumber = True
        Me.DGV4.IsNumberDoubleFormatIndex = New String(-1) {}
        Me.DGV4.IsNumberDoubleIndex = New Integer(-1) {}
        Me.DGV4.IsNumberIntegerFormatIndex = New String(-1) {}
        Me.DGV4.IsNumberIntegerIndex = New Integer(-1) {}
        Me.DGV4.Location = New System.Drawing.Point(3, 3)
        Me.DGV4.MultiSelect = False
        Me.DGV4.Name = "DGV4"
        Me.DGV4.RowHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        DataGridViewCellStyle35.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle35.Padding = New System.Windows.Forms.Padding(4)
        Me.DGV4.RowHeadersDefaultCellStyle = DataGridViewCellStyle35
        Me.DGV4.RowHeadersWidth = 18
        Me.DGV4.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.DGV4.RowTemplate.Height = 24
        Me.DGV4.ShowButtonImage = CType(resources.GetObject("DGV4.ShowButtonImage"), System.Drawing.Image)
        Me.DGV4.ShowButtonIndex = New Integer(-1) {}
        Me.DGV4.ShowEditingIcon = False
        Me.DGV4.Size = New System.Drawing.Size(830, 503)
        Me.DGV4.TabIndex = 50
        '
        'TP5
        '
        Me.TP5.Controls.Add(Me.DGV5)
        Me.TP5.Location = New System.Drawing.Point(4, 24)
        Me.TP5.Name = "TP5"
        Me.TP5.Padding = New System.Windows.Forms.Padding(3)
        Me.TP5.Size = New System.Drawing.Size(836, 509)
        Me.TP5.TabIndex = 4
        Me.TP5.Text = "Journal"
        Me.TP5.UseVisualStyleBackColor = True
        '
        'DGV5
        '
        Me.DGV5.AllowUserToDeleteRows = False
        Me.DGV5.AllowUserToResizeRows = False
        DataGridViewCellStyle10.BackColor = System.Drawing.Color.WhiteSmoke
        Me.DGV5.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle10
        Me.DGV5.BackgroundColor = System.Drawing.Color.White
        Me.DGV5.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.DGV5.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        DataGridViewCellStyle14.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle14.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DGV5.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle14
        Me.DGV5.ColumnHeadersHeight = 24
        Me.DGV5.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        DataGridViewCellStyle15.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle15.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle15.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        DataGridViewCellStyle15.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle15.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle15.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle15.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DGV5.DefaultCellStyle = DataGridViewCellStyle15
        Me.DGV5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGV5.GridColor = System.Drawing.SystemColors.Control
        Me.DGV5.IsDisplayRowNumber = True
        Me.DGV5.IsNumberDoubleFormatIndex = New String(-1) {}
        Me.DGV5.IsNumberDoubleIndex = New Integer(-1) {}
        Me.DGV5.IsNumberIntegerFormatIndex = New String(-1) {}
        Me.DGV5.IsNumberIntegerIndex = New Integer(-1) {}
        Me.DGV5.Location = New System.Drawing.Point(3, 3)
        Me.DGV5.MultiSelect = False
        Me.DGV5.Name = "DGV5"
        Me.DGV5.RowHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        DataGridViewCellStyle16.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle16.Padding = New System.Windows.Forms.Padding(4)
        Me.DGV5.RowHeadersDefaultCellStyle = DataGridViewCellStyle16
        Me.DGV5.RowHeadersWidth = 18
        Me.DGV5.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.DGV5.RowTemplate.Height = 24
        Me.DGV5.ShowButtonImage = CType(resources.GetObject("DGV5.ShowButtonImage"), System.Drawing.Image)
        Me.DGV5.ShowButtonIndex = New Integer(-1) {}
        Me.DGV5.ShowEditingIcon = False
        Me.DGV5.Size = New System.Drawing.Size(830, 503)
        Me.DGV5.TabIndex = 51
        '
        'TP6
        '
        Me.TP6.Controls.Add(Me.DGV6)
        Me.TP6.Location = New System.Drawing.Point(4, 24)
        Me.TP6.Name = "TP6"
        Me.TP6.Padding = New System.Windows.Forms.Padding(3)
        Me.TP6.Size = New System.Drawing.Size(836, 509)
        Me.TP6.TabIndex = 5
        Me.TP6.Text = "POS Invoice"
        Me.TP6.UseVisualStyleBackColor = True
        '
        'DGV6
        '
        Me.DGV6.AllowUserToDeleteRows = False
        Me.DGV6.AllowUserToResizeRows = False
        DataGridViewCellStyle18.BackColor = System.Drawing.Color.WhiteSmoke
        Me.DGV6.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle18
        Me.DGV6.BackgroundColor = System.Drawing.Color.White
        Me.DGV6.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.DGV6.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        DataGridViewCellStyle19.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle19.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DGV6.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle19
        Me.DGV6.ColumnHeadersHeight = 24
        Me.DGV6.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        DataGridViewCellStyle20.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle20.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle20.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        DataGridViewCellStyle20.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle20.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle20.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle20.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DGV6.DefaultCellStyle = DataGridViewCellStyle20
        Me.DGV6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGV6.GridColor = System.Drawing.SystemColors.Control
        Me.DGV6.IsDisplayRowNumber = True
        Me.DGV6.IsNumberDoubleFormatIndex = New String(-1) {}
        Me.DGV6.IsNumberDoubleIndex = New Integer(-1) {}
        Me.DGV6.IsNumberIntegerFormatIndex = New String(-1) {}
        Me.DGV6.IsNumberIntegerIndex = New Integer(-1) {}
        Me.DGV6.Location = New System.Drawing.Point(3, 3)
        Me.DGV6.MultiSelect = False
        Me.DGV6.Name = "DGV6"
        Me.DGV6.RowHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        DataGridViewCellStyle36.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle36.Padding = New System.Windows.Forms.Padding(4)
        Me.DGV6.RowHeadersDefaultCellStyle = DataGridViewCellStyle36
        Me.DGV6.RowHeadersWidth = 18
        Me.DGV6.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.DGV6.RowTemplate.Height = 24
        Me.DGV6.ShowButtonImage = CType(resources.GetObject("DGV6.ShowButtonImage"), System.Drawing.Image)
        Me.DGV6.ShowButtonIndex = New Integer(-1) {}
        Me.DGV6.ShowEditingIcon = False
        Me.DGV6.Size = New System.Drawing.Size(830, 503)
        Me.DGV6.TabIndex = 51
        '
        'TP7
        '
        Me.TP7.Controls.Add(Me.DGV7)
        Me.TP7.Location = New System.Drawing.Point(4, 24)
        Me.TP7.Name = "TP7"
        Me.TP7.Padding = New System.Windows.Forms.Padding(3)
        Me.TP7.Size = New System.Drawing.Size(836, 509)
        Me.TP7.TabIndex = 6
        Me.TP7.Text = "Item"
        Me.TP7.UseVisualStyleBackColor = True
        '
        'DGV7
        '
        Me.DGV7.AllowUserToDeleteRows = False
        Me.DGV7.AllowUserToResizeRows = False
        DataGridViewCellStyle40.BackColor = System.Drawing.Color.WhiteSmoke
        Me.DGV7.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle40
        Me.DGV7.BackgroundColor = System.Drawing.Color.White
        Me.DGV7.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.DGV7.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        DataGridViewCellStyle12.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle12.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DGV7.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle12
        Me.DGV7.ColumnHeadersHeight = 24
        Me.DGV7.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.DGV7.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGV7.GridColor = System.Drawing.SystemColors.Control
        Me.DGV7.IsDisplayRowNumber = True
        Me.DGV7.IsNumberDoubleFormatIndex = New String(-1) {}
        Me.DGV7.IsNumberDoubleIndex = New Integer(-1) {}
        Me.DGV7.IsNumberIntegerFormatIndex = New String(-1) {}
        Me.DGV7.IsNumberIntegerIndex = New Integer(-1) {}
        Me.DGV7.Location = New System.Drawing.Point(3, 3)
        Me.DGV7.MultiSelect = False
        Me.DGV7.Name = "DGV7"
        Me.DGV7.RowHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        DataGridViewCellStyle13.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle13.Padding = New System.Windows.Forms.Padding(4)
        Me.DGV7.RowHeadersDefaultCellStyle = DataGridViewCellStyle13
        Me.DGV7.RowHeadersWidth = 18
        Me.DGV7.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.DGV7.RowTemplate.Height = 24
        Me.DGV7.ShowButtonImage = CType(resources.GetObject("DGV7.ShowButtonImage"), System.Drawing.Image)
        Me.DGV7.ShowButtonIndex = New Integer(-1) {}
        Me.DGV7.ShowEditingIcon = False
        Me.DGV7.Size = New System.Drawing.Size(830, 503)
        Me.DGV7.TabIndex = 51
        '
        'TP8
        '
        Me.TP8.Controls.Add(Me.DGV8)
        Me.TP8.Location = New System.Drawing.Point(4, 24)
        Me.TP8.Name = "TP8"
        Me.TP8.Size = New System.Drawing.Size(836, 509)
        Me.TP8.TabIndex = 7
        Me.TP8.Text = "POS Card"
        Me.TP8.UseVisualStyleBackColor = True
        '
        'TP9
        '
        Me.TP9.Controls.Add(Me.DGV9)
        Me.TP9.Location = New System.Drawing.Point(4, 24)
        Me.TP9.Name = "TP9"
        Me.TP9.Size = New System.Drawing.Size(836, 509)
        Me.TP9.TabIndex = 8
        Me.TP9.Text = "POS Card Trans"
        Me.TP9.UseVisualStyleBackColor = True
        '
        'MAIN
        '
        Me.MAIN.AllowMerge = False
        Me.MAIN.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.MAIN.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MAIN.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.M_SAVE, Me.M_CLOSE})
        Me.MAIN.Location = New System.Drawing.Point(0, 0)
        Me.MAIN.Name = "MAIN"
        Me.MAIN.Size = New System.Drawing.Size(844, 24)
        Me.MAIN.TabIndex = 51
        '
        'M_SAVE
        '
        Me.M_SAVE.Name = "M_SAVE"
        Me.M_SAVE.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.S), System.Windows.Forms.Keys)
        Me.M_SAVE.Size = New System.Drawing.Size(44, 20)
        Me.M_SAVE.Text = "Save"
        '
        'M_CLOSE
        '
        Me.M_CLOSE.Name = "M_CLOSE"
        Me.M_CLOSE.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Q), System.Windows.Forms.Keys)
        Me.M_CLOSE.Size = New System.Drawing.Size(47, 20)
        Me.M_CLOSE.Text = "Close"
        '
        'DGV8
        '
        Me.DGV8.AllowUserToDeleteRows = False
        Me.DGV8.AllowUserToResizeRows = False
        DataGridViewCellStyle37.BackColor = System.Drawing.Color.WhiteSmoke
        Me.DGV8.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle37
        Me.DGV8.BackgroundColor = System.Drawing.Color.White
        Me.DGV8.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.DGV8.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        DataGridViewCellStyle38.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle38.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DGV8.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle38
        Me.DGV8.ColumnHeadersHeight = 24
        Me.DGV8.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.DGV8.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGV8.GridColor = System.Drawing.SystemColors.Control
        Me.DGV8.IsDisplayRowNumber = True
        Me.DGV8.IsNumberDoubleFormatIndex = New String(-1) {}
        Me.DGV8.IsNumberDoubleIndex = New Integer(-1) {}
        Me.DGV8.IsNumberIntegerFormatIndex = New String(-1) {}
        Me.DGV8.IsNumberIntegerIndex = New Integer(-1) {}
        Me.DGV8.Location = New System.Drawing.Point(0, 0)
        Me.DGV8.MultiSelect = False
        Me.DGV8.Name = "DGV8"
        Me.DGV8.RowHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        DataGridViewCellStyle39.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle39.Padding = New System.Windows.Forms.Padding(4)
        Me.DGV8.RowHeadersDefaultCellStyle = DataGridViewCellStyle39
        Me.DGV8.RowHeadersWidth = 18
        Me.DGV8.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.DGV8.RowTemplate.Height = 24
        Me.DGV8.ShowButtonImage = CType(resources.GetObject("DGV8.ShowButtonImage"), System.Drawing.Image)
        Me.DGV8.ShowButtonIndex = New Integer(-1) {}
        Me.DGV8.ShowEditingIcon = False
        Me.DGV8.Size = New System.Drawing.Size(836, 509)
        Me.DGV8.TabIndex = 52
        '
        'DGV9
        '
        Me.DGV9.AllowUserToDeleteRows = False
        Me.DGV9.AllowUserToResizeRows = False
        DataGridViewCellStyle21.BackColor = System.Drawing.Color.WhiteSmoke
        Me.DGV9.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle21
        Me.DGV9.BackgroundColor = System.Drawing.Color.White
        Me.DGV9.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.DGV9.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        DataGridViewCellStyle22.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle22.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DGV9.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle22
        Me.DGV9.ColumnHeadersHeight = 24
        Me.DGV9.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.DGV9.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGV9.GridColor = System.Drawing.SystemColors.Control
        Me.DGV9.IsDisplayRowNumber = True
        Me.DGV9.IsNumberDoubleFormatIndex = New String(-1) {}
        Me.DGV9.IsNumberDoubleIndex = New Integer(-1) {}
        Me.DGV9.IsNumberIntegerFormatIndex = New String(-1) {}
        Me.DGV9.IsNumberIntegerIndex = New Integer(-1) {}
        Me.DGV9.Location = New System.Drawing.Point(0, 0)
        Me.DGV9.MultiSelect = False
        Me.DGV9.Name = "DGV9"
        Me.DGV9.RowHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        DataGridViewCellStyle23.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle23.Padding = New System.Windows.Forms.Padding(4)
        Me.DGV9.RowHeadersDefaultCellStyle = DataGridViewCellStyle23
        Me.DGV9.RowHeadersWidth = 18
        Me.DGV9.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.DGV9.RowTemplate.Height = 24
        Me.DGV9.ShowButtonImage = CType(resources.GetObject("DGV9.ShowButtonImage"), System.Drawing.Image)
        Me.DGV9.ShowButtonIndex = New Integer(-1) {}
        Me.DGV9.ShowEditingIcon = False
        Me.DGV9.Size = New System.Drawing.Size(836, 509)
        Me.DGV9.TabIndex = 52
        '
        'MT_PREFIX
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(844, 561)
        Me.Controls.Add(Me.TC)
        Me.Controls.Add(Me.MAIN)
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "MT_PREFIX"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Tag = "MT_PREFIX"
        Me.Text = "Number Prefix"
        CType(Me.DGV1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TC.ResumeLayout(False)
        Me.TP1.ResumeLayout(False)
        Me.TP2.ResumeLayout(False)
        CType(Me.DGV2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TP3.ResumeLayout(False)
        CType(Me.DGV3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TP4.ResumeLayout(False)
        CType(Me.DGV4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TP5.ResumeLayout(False)
        CType(Me.DGV5, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TP6.ResumeLayout(False)
        CType(Me.DGV6, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TP7.ResumeLayout(False)
        CType(Me.DGV7, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TP8.ResumeLayout(False)
        Me.TP9.ResumeLayout(False)
        Me.MAIN.ResumeLayout(False)
        Me.MAIN.PerformLayout()
        CType(Me.DGV8, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DGV9, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents DGV1 As CustomClass.CustomDataGridView
    Friend WithEvents TC As TabControl
    Friend WithEvents TP1 As TabPage
    Friend WithEvents TP2 As TabPage
    Friend WithEvents TP3 As TabPage
    Friend WithEvents TP4 As TabPage
    Friend WithEvents DGV2 As CustomClass.CustomDataGridView
    Friend WithEvents DGV3 As CustomClass.CustomDataGridView
    Friend WithEvents DGV4 As CustomClass.CustomDataGridView
    Friend WithEvents MAIN As MenuStrip
    Friend WithEvents M_SAVE As ToolStripMenuItem
    Friend WithEvents M_CLOSE As ToolStripMenuItem
    Friend WithEvents TP5 As TabPage
    Friend WithEvents DGV5 As CustomClass.CustomDataGridView
    Friend WithEvents TP6 As TabPage
    Friend WithEvents DGV6 As CustomClass.CustomDataGridView
    Friend WithEvents TP7 As TabPage
    Friend WithEvents DGV7 As CustomClass.CustomDataGridView
    Friend WithEvents TP8 As TabPage
    Friend WithEvents TP9 As TabPage
    Friend WithEvents DGV8 As CustomClass.CustomDataGridView
    Friend WithEvents DGV9 As CustomClass.CustomDataGridView
End Class
