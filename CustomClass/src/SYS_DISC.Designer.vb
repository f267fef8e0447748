<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SYS_DISC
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
        Me.L_PER = New System.Windows.Forms.Label
        Me.T_PER = New System.Windows.Forms.TextBox
        Me.B_CANCEL = New System.Windows.Forms.Button
        Me.B_OK = New System.Windows.Forms.Button
        Me.L_DOL = New System.Windows.Forms.Label
        Me.T_DOL = New System.Windows.Forms.TextBox
        Me.T_SUB = New System.Windows.Forms.TextBox
        Me.L_SUB = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'L_PER
        '
        Me.L_PER.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_PER.Location = New System.Drawing.Point(12, 39)
        Me.L_PER.Name = "L_PER"
        Me.L_PER.Size = New System.Drawing.Size(124, 23)
        Me.L_PER.TabIndex = 2
        Me.L_PER.Text = "Disc. %"
        Me.L_PER.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'T_PER
        '
        Me.T_PER.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_PER.Location = New System.Drawing.Point(142, 39)
        Me.T_PER.MaxLength = 100
        Me.T_PER.Name = "T_PER"
        Me.T_PER.Size = New System.Drawing.Size(200, 23)
        Me.T_PER.TabIndex = 3
        Me.T_PER.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'B_CANCEL
        '
        Me.B_CANCEL.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.B_CANCEL.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.B_CANCEL.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.B_CANCEL.Location = New System.Drawing.Point(262, 125)
        Me.B_CANCEL.Name = "B_CANCEL"
        Me.B_CANCEL.Size = New System.Drawing.Size(80, 24)
        Me.B_CANCEL.TabIndex = 7
        Me.B_CANCEL.Text = "&Cancel"
        Me.B_CANCEL.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.B_CANCEL.UseVisualStyleBackColor = True
        '
        'B_OK
        '
        Me.B_OK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.B_OK.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.B_OK.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.B_OK.Location = New System.Drawing.Point(176, 125)
        Me.B_OK.Name = "B_OK"
        Me.B_OK.Size = New System.Drawing.Size(80, 24)
        Me.B_OK.TabIndex = 6
        Me.B_OK.Text = "&OK"
        Me.B_OK.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.B_OK.UseVisualStyleBackColor = True
        '
        'L_DOL
        '
        Me.L_DOL.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_DOL.Location = New System.Drawing.Point(12, 68)
        Me.L_DOL.Name = "L_DOL"
        Me.L_DOL.Size = New System.Drawing.Size(124, 23)
        Me.L_DOL.TabIndex = 4
        Me.L_DOL.Text = "Disc."
        Me.L_DOL.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'T_DOL
        '
        Me.T_DOL.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_DOL.Location = New System.Drawing.Point(142, 68)
        Me.T_DOL.MaxLength = 100
        Me.T_DOL.Name = "T_DOL"
        Me.T_DOL.Size = New System.Drawing.Size(200, 23)
        Me.T_DOL.TabIndex = 5
        Me.T_DOL.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'T_SUB
        '
        Me.T_SUB.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_SUB.Location = New System.Drawing.Point(142, 10)
        Me.T_SUB.MaxLength = 1000
        Me.T_SUB.Name = "T_SUB"
        Me.T_SUB.ReadOnly = True
        Me.T_SUB.Size = New System.Drawing.Size(200, 23)
        Me.T_SUB.TabIndex = 1
        Me.T_SUB.TabStop = False
        Me.T_SUB.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'L_SUB
        '
        Me.L_SUB.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_SUB.Location = New System.Drawing.Point(12, 10)
        Me.L_SUB.Name = "L_SUB"
        Me.L_SUB.Size = New System.Drawing.Size(124, 23)
        Me.L_SUB.TabIndex = 0
        Me.L_SUB.Text = "Sub Total"
        Me.L_SUB.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'SYS_DISC
        '
        Me.AcceptButton = Me.B_OK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.B_CANCEL
        Me.ClientSize = New System.Drawing.Size(354, 161)
        Me.Controls.Add(Me.L_SUB)
        Me.Controls.Add(Me.T_SUB)
        Me.Controls.Add(Me.L_DOL)
        Me.Controls.Add(Me.T_DOL)
        Me.Controls.Add(Me.B_CANCEL)
        Me.Controls.Add(Me.B_OK)
        Me.Controls.Add(Me.L_PER)
        Me.Controls.Add(Me.T_PER)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "SYS_DISC"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Discount"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents B_CANCEL As System.Windows.Forms.Button
    Friend WithEvents B_OK As System.Windows.Forms.Button
    Public WithEvents T_PER As System.Windows.Forms.TextBox
    Public WithEvents T_DOL As System.Windows.Forms.TextBox
    Public WithEvents L_PER As System.Windows.Forms.Label
    Public WithEvents L_DOL As System.Windows.Forms.Label
    Friend WithEvents T_SUB As System.Windows.Forms.TextBox
    Public WithEvents L_SUB As System.Windows.Forms.Label
End Class
