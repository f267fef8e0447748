<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MT_ITE_MAIN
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

    ' The item's fields; on the left the option values (TLP1: an option a row, its label, its list
    ' and the values chosen, TA<option>) and the category (the combos of each level, in the panel
    ' of the group box "Type"); on the right the variants (DGV1, its menu CTMS), the pictures (FLP),
    ' the specific (DGV2) and package (DGV3) key/value lines.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.M_NEW = New ToolStripMenuItem("New") With {.Name = "M_NEW", .ShortcutKeys = Keys.Control Or Keys.N}
        Me.M_SAVE = New ToolStripMenuItem("Save") With {.Name = "M_SAVE", .ShortcutKeys = Keys.Control Or Keys.S}
        Me.M_DELETE = New ToolStripMenuItem("Delete") With {.Name = "M_DELETE"}
        Me.M_COPY_1 = New ToolStripMenuItem("Copy To New") With {.Name = "M_COPY_1"}
        Me.M_COPY_2 = New ToolStripMenuItem("Copy From") With {.Name = "M_COPY_2"}
        Me.M_COPY = New ToolStripMenuItem("Copy", Nothing, Me.M_COPY_1, Me.M_COPY_2) With {.Name = "M_COPY"}
        Me.M_IMPORT = New ToolStripMenuItem("Import") With {.Name = "M_IMPORT"}
        Me.M_EXPORT = New ToolStripMenuItem("Export") With {.Name = "M_EXPORT"}
        Me.M_ATTACH = New ToolStripMenuItem("Attachments") With {.Name = "M_ATTACH"}
        Me.M_CLOSE = New ToolStripMenuItem("Close") With {.Name = "M_CLOSE", .ShortcutKeys = Keys.Control Or Keys.Q}
        Me.MAIN = New MenuStrip() With {.Name = "MAIN", .AllowMerge = False, .BackColor = SystemColors.ActiveCaption}
        Me.MAIN.Items.AddRange(New ToolStripItem() {Me.M_NEW, Me.M_SAVE, Me.M_DELETE, Me.M_COPY, Me.M_IMPORT, Me.M_EXPORT, Me.M_ATTACH, Me.M_CLOSE})
        Me.L_ID = New Label() With {.Name = "L_ID", .Text = "Item No", .Location = New Point(12, 34), .Size = New Size(100, 23), .TextAlign = ContentAlignment.MiddleLeft}
        Me.T_ID = New TextBox() With {.Name = "T_ID", .Location = New Point(120, 34), .Size = New Size(200, 23), .MaxLength = 50}
        Me.Label22 = New Label() With {.Name = "Label22", .BackColor = Color.Red, .Location = New Point(120, 34), .Size = New Size(2, 23)}
        Me.B_ID = New Button() With {.Name = "B_ID", .Text = "...", .Location = New Point(322, 34), .Size = New Size(24, 23), .TabStop = False}
        Me.B_F = New Button() With {.Name = "B_F", .Text = "|<", .Location = New Point(352, 34), .Size = New Size(28, 23), .TabStop = False}
        Me.B_P = New Button() With {.Name = "B_P", .Text = "<", .Location = New Point(380, 34), .Size = New Size(28, 23), .TabStop = False}
        Me.B_N = New Button() With {.Name = "B_N", .Text = ">", .Location = New Point(408, 34), .Size = New Size(28, 23), .TabStop = False}
        Me.B_L = New Button() With {.Name = "B_L", .Text = ">|", .Location = New Point(436, 34), .Size = New Size(28, 23), .TabStop = False}
        Me.Label1 = New Label() With {.Name = "Label1", .Text = "Number Prefix", .Location = New Point(500, 34), .Size = New Size(100, 23), .TextAlign = ContentAlignment.MiddleLeft}
        Me.C_PREFIX = New ComboBox() With {.Name = "C_PREFIX", .Location = New Point(604, 34), .Size = New Size(180, 23)}
        Me.Label5 = New Label() With {.Name = "Label5", .BackColor = Color.Red, .Location = New Point(604, 34), .Size = New Size(2, 23)}
        Me.K_INC = New CheckBox() With {.Name = "K_INC", .Text = "Inactive", .Location = New Point(800, 34), .Size = New Size(100, 23)}
        Me.L_NAME_EN = New Label() With {.Name = "L_NAME_EN", .Text = "Item Name", .Location = New Point(12, 63), .Size = New Size(100, 23), .TextAlign = ContentAlignment.MiddleLeft}
        Me.T_NAME_EN = New TextBox() With {.Name = "T_NAME_EN", .Location = New Point(120, 63), .Size = New Size(664, 23), .MaxLength = 250}
        Me.L_ITE_GRO = New Label() With {.Name = "L_ITE_GRO", .Text = "Item Group", .Location = New Point(12, 92), .Size = New Size(100, 23), .TextAlign = ContentAlignment.MiddleLeft}
        Me.T_GRO = New TextBox() With {.Name = "T_GRO", .Location = New Point(120, 92), .Size = New Size(200, 23), .MaxLength = 50}
        Me.B_GRO = New Button() With {.Name = "B_GRO", .Text = "...", .Location = New Point(322, 92), .Size = New Size(24, 23), .TabStop = False}
        Me.L_UOM = New Label() With {.Name = "L_UOM", .Text = "Unit of Measure", .Location = New Point(500, 92), .Size = New Size(100, 23), .TextAlign = ContentAlignment.MiddleLeft}
        Me.T_UOM = New TextBox() With {.Name = "T_UOM", .Location = New Point(604, 92), .Size = New Size(150, 23), .MaxLength = 100}
        Me.Label4 = New Label() With {.Name = "Label4", .BackColor = Color.Red, .Location = New Point(604, 92), .Size = New Size(2, 23)}
        Me.B_UOM = New Button() With {.Name = "B_UOM", .Text = "...", .Location = New Point(756, 92), .Size = New Size(24, 23), .TabStop = False}
        Me.SC = New SplitContainer() With {.Name = "SC", .Location = New Point(12, 125), .Size = New Size(976, 525), .SplitterDistance = 330, .FixedPanel = FixedPanel.Panel1,
                                           .Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right}
        Me.GB1 = New GroupBox() With {.Name = "GB1", .Text = "Options and Category", .Dock = DockStyle.Fill}
        Me.SC1 = New SplitContainer() With {.Name = "SC1", .Dock = DockStyle.Fill, .Orientation = Orientation.Horizontal}
        Dim TLP1 As New TableLayoutPanel With {.Name = "TLP1", .ColumnCount = 3, .AutoSize = True, .Location = New Point(0, 0)}
        TLP1.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 80)) : TLP1.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 110)) : TLP1.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 110))
        Me.SC1.Panel1.AutoScroll = True
        Me.SC1.Panel1.Controls.Add(TLP1)
        Dim TypeBox As New GroupBox With {.Name = "Type", .Text = "Category", .Dock = DockStyle.Fill}
        TypeBox.Controls.Add(New Panel With {.Dock = DockStyle.Fill, .AutoScroll = True})
        Me.SC1.Panel2.Controls.Add(TypeBox)
        Me.GB1.Controls.Add(Me.SC1)
        Me.SC.Panel1.Controls.Add(Me.GB1)
        Me.DGV1 = New CustomClass.CustomDataGridView() With {.Name = "DGV1", .Dock = DockStyle.Fill, .AllowUserToAddRows = False, .BackgroundColor = Color.White, .IsDisplayRowNumber = True}
        Me.DGV2 = New CustomClass.CustomDataGridView() With {.Name = "DGV2", .Dock = DockStyle.Fill, .BackgroundColor = Color.White}
        Me.DGV3 = New CustomClass.CustomDataGridView() With {.Name = "DGV3", .Dock = DockStyle.Fill, .BackgroundColor = Color.White}
        Me.FLP = New FlowLayoutPanel() With {.Name = "FLP", .Dock = DockStyle.Fill, .AutoScroll = True, .BackColor = Color.White}
        Me.B_ATTACH = New Button() With {.Name = "B_ATTACH", .Text = "Attach"}
        Me.B_REMOVE = New Button() With {.Name = "B_REMOVE", .Text = "Remove"}
        Me.B_REMOVE_ALL = New Button() With {.Name = "B_REMOVE_ALL", .Text = "Remove All"}
        Dim Buttons As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .Height = 34}
        Buttons.Controls.AddRange({Me.B_ATTACH, Me.B_REMOVE, Me.B_REMOVE_ALL})
        Me.TP1 = New TabPage("Variants") With {.Name = "TP1"}
        Me.TP2 = New TabPage("Pictures") With {.Name = "TP2"}
        Me.TP3 = New TabPage("Specific") With {.Name = "TP3"}
        Me.TP4 = New TabPage("Package") With {.Name = "TP4"}
        Me.TP1.Controls.Add(Me.DGV1) : Me.TP2.Controls.AddRange({Me.FLP, Buttons}) : Me.TP3.Controls.Add(Me.DGV2) : Me.TP4.Controls.Add(Me.DGV3)
        Me.TC = New TabControl() With {.Name = "TC", .Dock = DockStyle.Fill}
        Me.TC.TabPages.AddRange({Me.TP1, Me.TP2, Me.TP3, Me.TP4})
        Me.SC.Panel2.Controls.Add(Me.TC)
        Me.CTMS_ATTACH = New ToolStripMenuItem("Attach Picture") With {.Name = "CTMS_ATTACH"}
        Me.CTMS_REMOVE = New ToolStripMenuItem("Remove Picture") With {.Name = "CTMS_REMOVE"}
        Me.CTMS_PRICE = New ToolStripMenuItem("Set Price") With {.Name = "CTMS_PRICE"}
        Me.CTMS_ATTRIBUTE = New ToolStripMenuItem("Generate From Options") With {.Name = "CTMS_ATTRIBUTE"}
        Me.CTMS_TURN_ON = New ToolStripMenuItem("Inventory On") With {.Name = "CTMS_TURN_ON"}
        Me.CTMS_TURN_OFF = New ToolStripMenuItem("Inventory Off") With {.Name = "CTMS_TURN_OFF"}
        Me.CTMS_SET = New ToolStripMenuItem("Delivery On") With {.Name = "CTMS_SET"}
        Me.CTMS_SET_NOT = New ToolStripMenuItem("Delivery Off") With {.Name = "CTMS_SET_NOT"}
        Me.CTMS_RANGE = New ToolStripMenuItem("Delivery Range") With {.Name = "CTMS_RANGE"}
        Me.ToolStripSeparator1 = New ToolStripSeparator() : Me.ToolStripSeparator2 = New ToolStripSeparator()
        Me.ToolStripSeparator3 = New ToolStripSeparator() : Me.ToolStripSeparator4 = New ToolStripSeparator()
        Me.CTMS = New ContextMenuStrip(Me.components) With {.Name = "CTMS"}
        Me.CTMS.Items.AddRange(New ToolStripItem() {Me.CTMS_ATTACH, Me.CTMS_REMOVE, Me.ToolStripSeparator1, Me.CTMS_PRICE, Me.ToolStripSeparator2, Me.CTMS_ATTRIBUTE,
                                                    Me.ToolStripSeparator3, Me.CTMS_TURN_ON, Me.CTMS_TURN_OFF, Me.ToolStripSeparator4, Me.CTMS_SET, Me.CTMS_SET_NOT, Me.CTMS_RANGE})
        '
        'MT_ITE_MAIN
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1000, 660)
        Me.Controls.AddRange(New Control() {Me.SC, Me.Label22, Me.T_ID, Me.L_ID, Me.B_ID, Me.B_F, Me.B_P, Me.B_N, Me.B_L, Me.Label5, Me.Label1, Me.C_PREFIX, Me.K_INC,
                                            Me.L_NAME_EN, Me.T_NAME_EN, Me.L_ITE_GRO, Me.T_GRO, Me.B_GRO, Me.Label4, Me.L_UOM, Me.T_UOM, Me.B_UOM, Me.MAIN})
        Me.KeyPreview = True
        Me.MainMenuStrip = Me.MAIN
        Me.Name = "MT_ITE_MAIN"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Tag = "MT_ITE_MAIN"
        Me.Text = "Item"
    End Sub

    Friend WithEvents MAIN As System.Windows.Forms.MenuStrip
    Public WithEvents M_NEW As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents M_SAVE As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents M_DELETE As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents M_COPY As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M_COPY_1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M_COPY_2 As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents M_IMPORT As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents M_EXPORT As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents M_ATTACH As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents M_CLOSE As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Public WithEvents B_N As System.Windows.Forms.Button
    Friend WithEvents B_L As System.Windows.Forms.Button
    Friend WithEvents T_GRO As System.Windows.Forms.TextBox
    Friend WithEvents L_ITE_GRO As System.Windows.Forms.Label
    Friend WithEvents B_ID As System.Windows.Forms.Button
    Friend WithEvents B_GRO As System.Windows.Forms.Button
    Friend WithEvents B_F As System.Windows.Forms.Button
    Friend WithEvents B_P As System.Windows.Forms.Button
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents L_NAME_EN As System.Windows.Forms.Label
    Friend WithEvents B_UOM As System.Windows.Forms.Button
    Public WithEvents T_NAME_EN As System.Windows.Forms.TextBox
    Friend WithEvents L_UOM As System.Windows.Forms.Label
    Friend WithEvents L_ID As System.Windows.Forms.Label
    Public WithEvents T_UOM As System.Windows.Forms.TextBox
    Public WithEvents T_ID As System.Windows.Forms.TextBox
    Friend WithEvents K_INC As System.Windows.Forms.CheckBox
    Friend WithEvents SC As System.Windows.Forms.SplitContainer
    Friend WithEvents GB1 As System.Windows.Forms.GroupBox
    Friend WithEvents SC1 As System.Windows.Forms.SplitContainer
    Public WithEvents DGV1 As CustomClass.CustomDataGridView
    Friend WithEvents TC As System.Windows.Forms.TabControl
    Friend WithEvents TP1 As System.Windows.Forms.TabPage
    Friend WithEvents TP2 As System.Windows.Forms.TabPage
    Friend WithEvents TP3 As System.Windows.Forms.TabPage
    Friend WithEvents TP4 As System.Windows.Forms.TabPage
    Public WithEvents DGV2 As CustomClass.CustomDataGridView
    Public WithEvents DGV3 As CustomClass.CustomDataGridView
    Friend WithEvents C_PREFIX As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents B_REMOVE_ALL As System.Windows.Forms.Button
    Friend WithEvents B_REMOVE As System.Windows.Forms.Button
    Friend WithEvents B_ATTACH As System.Windows.Forms.Button
    Friend WithEvents FLP As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents CTMS As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents CTMS_ATTACH As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CTMS_REMOVE As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CTMS_PRICE As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CTMS_ATTRIBUTE As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CTMS_TURN_ON As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CTMS_TURN_OFF As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
End Class
