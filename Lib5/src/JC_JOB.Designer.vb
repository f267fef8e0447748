<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class JC_JOB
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

    ' The fields of the job, its tasks (GB1) and the sixteen amounts (GB2: budget, actual, billable
    ' and invoice, each by item, account, text and in total). The controls the code names are
    ' declared in JC_JOB.vb and JC_JOB.Handlers.vb.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.MAIN = New System.Windows.Forms.MenuStrip()
        Me.M_NEW = New System.Windows.Forms.ToolStripMenuItem("New") With {.Name = "M_NEW", .ShortcutKeys = Keys.Control Or Keys.N}
        Me.M_SAVE = New System.Windows.Forms.ToolStripMenuItem("Save") With {.Name = "M_SAVE", .ShortcutKeys = Keys.Control Or Keys.S}
        Me.M_DELETE = New System.Windows.Forms.ToolStripMenuItem("Delete") With {.Name = "M_DELETE"}
        Me.M_PRINT = New System.Windows.Forms.ToolStripMenuItem("Print") With {.Name = "M_PRINT", .ShortcutKeys = Keys.Control Or Keys.P}
        Me.M_COPY_1 = New System.Windows.Forms.ToolStripMenuItem("Copy To New") With {.Name = "M_COPY_1"}
        Me.M_COPY_2 = New System.Windows.Forms.ToolStripMenuItem("Copy From") With {.Name = "M_COPY_2"}
        Me.M_COPY = New System.Windows.Forms.ToolStripMenuItem("Copy", Nothing, Me.M_COPY_1, Me.M_COPY_2) With {.Name = "M_COPY"}
        Me.M_TEMPLATE = New System.Windows.Forms.ToolStripMenuItem("Job Template") With {.Name = "M_TEMPLATE"}
        Me.M_JPL = New System.Windows.Forms.ToolStripMenuItem("Job Planning Line") With {.Name = "M_JPL"}
        Me.M_ATTACH = New System.Windows.Forms.ToolStripMenuItem("Attachments") With {.Name = "M_ATTACH"}
        Me.M_CLOSE = New System.Windows.Forms.ToolStripMenuItem("Close") With {.Name = "M_CLOSE", .ShortcutKeys = Keys.Control Or Keys.Q}
        Me.T_ID = New System.Windows.Forms.TextBox() With {.Name = "T_ID", .Location = New Point(138, 34), .Size = New Size(200, 23), .MaxLength = 100}
        Me.B_ID = New System.Windows.Forms.Button() With {.Name = "B_ID", .Text = "...", .Location = New Point(340, 34), .Size = New Size(24, 23), .TabStop = False}
        Me.B_F = New System.Windows.Forms.Button() With {.Name = "B_F", .Text = "|<", .Location = New Point(370, 34), .Size = New Size(28, 23), .TabStop = False}
        Me.B_P = New System.Windows.Forms.Button() With {.Name = "B_P", .Text = "<", .Location = New Point(398, 34), .Size = New Size(28, 23), .TabStop = False}
        Me.B_N = New System.Windows.Forms.Button() With {.Name = "B_N", .Text = ">", .Location = New Point(426, 34), .Size = New Size(28, 23), .TabStop = False}
        Me.B_L = New System.Windows.Forms.Button() With {.Name = "B_L", .Text = ">|", .Location = New Point(454, 34), .Size = New Size(28, 23), .TabStop = False}
        Me.D_DATE = New System.Windows.Forms.DateTimePicker() With {.Name = "D_DATE", .Location = New Point(600, 34), .Size = New Size(130, 23), .Format = DateTimePickerFormat.Custom, .CustomFormat = "dd-MMM-yyyy"}
        Me.L_STATUS = New System.Windows.Forms.Label() With {.Name = "L_STATUS", .Location = New Point(760, 34), .Size = New Size(190, 23), .TextAlign = ContentAlignment.MiddleRight, .ForeColor = Color.Blue}
        Me.T_CUS = New System.Windows.Forms.TextBox() With {.Name = "T_CUS", .Location = New Point(138, 63), .Size = New Size(200, 23), .MaxLength = 50}
        Me.B_CUS = New System.Windows.Forms.Button() With {.Name = "B_CUS", .Text = "...", .Location = New Point(340, 63), .Size = New Size(24, 23), .TabStop = False}
        Me.T_CUS_NAME = New System.Windows.Forms.TextBox() With {.Name = "T_CUS_NAME", .Location = New Point(370, 63), .Size = New Size(582, 23), .ReadOnly = True, .TabStop = False, .Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right}
        Me.T_NAME = New System.Windows.Forms.TextBox() With {.Name = "T_NAME", .Location = New Point(138, 92), .Size = New Size(814, 23), .MaxLength = 2000, .Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right}
        Me.D_DATE_START = New System.Windows.Forms.DateTimePicker() With {.Name = "D_DATE_START", .Location = New Point(138, 121), .Size = New Size(130, 23), .Format = DateTimePickerFormat.Custom, .CustomFormat = "dd-MMM-yyyy"}
        Me.D_DATE_END = New System.Windows.Forms.DateTimePicker() With {.Name = "D_DATE_END", .Location = New Point(400, 121), .Size = New Size(130, 23), .Format = DateTimePickerFormat.Custom, .CustomFormat = "dd-MMM-yyyy"}
        Me.DGV = New CustomClass.CustomDataGridView() With {.Name = "DGV", .Dock = DockStyle.Fill, .AllowUserToDeleteRows = False, .AllowUserToResizeRows = False, .BackgroundColor = Color.White,
                                                          .IsAllowUserToDeleteCells = True, .IsDisplayRowNumber = True, .ShowEditingIcon = False}
        Me.GB1 = New System.Windows.Forms.GroupBox() With {.Name = "GB1", .Text = "Job Task", .Location = New Point(12, 150), .Size = New Size(700, 480),
                                                           .Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right}
        Me.GB2 = New System.Windows.Forms.GroupBox() With {.Name = "GB2", .Text = "Amount", .Location = New Point(720, 150), .Size = New Size(232, 480),
                                                           .Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Right}
        Me.L_BUDGET_ITE = New LinkLabel() : Me.L_BUDGET_ACC = New LinkLabel() : Me.L_BUDGET_TEXT = New LinkLabel() : Me.L_BUDGET_TOTAL = New LinkLabel()
        Me.L_ACTUAL_ITE = New LinkLabel() : Me.L_ACTUAL_ACC = New LinkLabel() : Me.L_ACTUAL_TEXT = New LinkLabel() : Me.L_ACTUAL_TOTAL = New LinkLabel()
        Me.L_BILLABLE_ITE = New LinkLabel() : Me.L_BILLABLE_ACC = New LinkLabel() : Me.L_BILLABLE_TEXT = New LinkLabel() : Me.L_BILLABLE_TOTAL = New LinkLabel()
        Me.L_INVOICE_ITE = New LinkLabel() : Me.L_INVOICE_ACC = New LinkLabel() : Me.L_INVOICE_TEXT = New LinkLabel() : Me.L_INVOICE_TOTAL = New LinkLabel()
        Me.Label19 = New Label() : Me.Label20 = New Label() : Me.Label21 = New Label() : Me.Label22 = New Label()
        Me.MAIN.SuspendLayout()
        Me.GB1.SuspendLayout()
        Me.GB2.SuspendLayout()
        CType(Me.DGV, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'MAIN
        '
        Me.MAIN.AllowMerge = False
        Me.MAIN.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.MAIN.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.M_NEW, Me.M_SAVE, Me.M_DELETE, Me.M_PRINT, Me.M_COPY, Me.M_TEMPLATE, Me.M_JPL, Me.M_ATTACH, Me.M_CLOSE})
        Me.MAIN.Name = "MAIN"
        '
        'Captions of the fields
        '
        For Each Caption In {New With {.Text = "Job No", .X = 12, .Y = 34}, New With {.Text = "Date", .X = 500, .Y = 34}, New With {.Text = "Customer", .X = 12, .Y = 63},
                             New With {.Text = "Job Name", .X = 12, .Y = 92}, New With {.Text = "Starting Date", .X = 12, .Y = 121}, New With {.Text = "Ending Date", .X = 300, .Y = 121}}
            Me.Controls.Add(New Label With {.Text = Caption.Text, .Location = New Point(Caption.X, Caption.Y), .Size = New Size(96, 23), .TextAlign = ContentAlignment.MiddleLeft})
        Next
        '
        'GB1
        '
        Me.GB1.Controls.Add(Me.DGV)
        '
        'GB2: a block of each amount, its lines Item, Account, Text (Label19 to Label22) and Total
        '
        Dim Amounts(,) As LinkLabel = {{L_BUDGET_ITE, L_BUDGET_ACC, L_BUDGET_TEXT, L_BUDGET_TOTAL}, {L_ACTUAL_ITE, L_ACTUAL_ACC, L_ACTUAL_TEXT, L_ACTUAL_TOTAL},
                                       {L_BILLABLE_ITE, L_BILLABLE_ACC, L_BILLABLE_TEXT, L_BILLABLE_TOTAL}, {L_INVOICE_ITE, L_INVOICE_ACC, L_INVOICE_TEXT, L_INVOICE_TOTAL}}
        Dim TextLabels() As Label = {Label19, Label20, Label21, Label22}
        Dim Kinds() As String = {"Budget", "Actual", "Billable", "Invoice"}
        For k As Integer = 0 To 3
            Me.GB2.Controls.Add(New Label With {.Text = Kinds(k), .Location = New Point(8, 20 + k * 112), .Size = New Size(216, 20), .Font = New Font(Me.Font, FontStyle.Bold)})
            For j As Integer = 0 To 3
                Dim Y As Integer = 42 + k * 112 + j * 21
                Dim Caption As Label = If(j = 2, TextLabels(k), New Label)
                Caption.Text = {"Item", "Account", "Text", "Total"}(j) : Caption.Location = New Point(16, Y) : Caption.Size = New Size(90, 20)
                Amounts(k, j).Name = {"L_BUDGET", "L_ACTUAL", "L_BILLABLE", "L_INVOICE"}(k) & {"_ITE", "_ACC", "_TEXT", "_TOTAL"}(j)
                Amounts(k, j).Location = New Point(106, Y) : Amounts(k, j).Size = New Size(116, 20)
                Me.GB2.Controls.Add(Caption) : Me.GB2.Controls.Add(Amounts(k, j))
            Next
        Next
        '
        'JC_JOB
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(964, 641)
        Me.Controls.AddRange(New Control() {Me.T_ID, Me.B_ID, Me.B_F, Me.B_P, Me.B_N, Me.B_L, Me.D_DATE, Me.L_STATUS, Me.T_CUS, Me.B_CUS, Me.T_CUS_NAME,
                                            Me.T_NAME, Me.D_DATE_START, Me.D_DATE_END, Me.GB1, Me.GB2, Me.MAIN})
        Me.MainMenuStrip = Me.MAIN
        Me.Name = "JC_JOB"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Tag = "JC_JOB"
        Me.Text = "Job"
        Me.MAIN.ResumeLayout(False)
        Me.GB1.ResumeLayout(False)
        Me.GB2.ResumeLayout(False)
        CType(Me.DGV, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub
    Public WithEvents MAIN As System.Windows.Forms.MenuStrip
    Friend WithEvents M_CLOSE As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents B_ID As System.Windows.Forms.Button
    Friend WithEvents B_F As System.Windows.Forms.Button
    Friend WithEvents B_P As System.Windows.Forms.Button
    Friend WithEvents B_L As System.Windows.Forms.Button
    Friend WithEvents GB2 As System.Windows.Forms.GroupBox
End Class
