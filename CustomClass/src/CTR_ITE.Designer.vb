<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CTR_ITE
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
        Me.TBL = New CustomClass.MyTableLayoutPanel()
        Me.MyPage1 = New CustomClass.MyPage()
        Me.SuspendLayout()
        '
        'TBL
        '
        Me.TBL.ColumnCount = 1
        Me.TBL.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TBL.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TBL.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TBL.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TBL.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TBL.Location = New System.Drawing.Point(0, 0)
        Me.TBL.Margin = New System.Windows.Forms.Padding(0)
        Me.TBL.Name = "TBL"
        Me.TBL.RowCount = 1
        Me.TBL.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TBL.Size = New System.Drawing.Size(690, 99)
        Me.TBL.TabIndex = 0
        '
        'MyPage1
        '
        Me.MyPage1.CellBorderStyle = System.Windows.Forms.TableLayoutPanelCellBorderStyle.Inset
        Me.MyPage1.ColumnCount = 3
        Me.MyPage1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 100.0!))
        Me.MyPage1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.MyPage1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 100.0!))
        Me.MyPage1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.MyPage1.Location = New System.Drawing.Point(0, 99)
        Me.MyPage1.Name = "MyPage1"
        Me.MyPage1.PAGE_COUNT = 0
        Me.MyPage1.PAGE_WIDTH = 50
        Me.MyPage1.RowCount = 1
        Me.MyPage1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.MyPage1.Size = New System.Drawing.Size(690, 50)
        Me.MyPage1.TabIndex = 1
        '
        'CTR_ITE
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 21.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.Controls.Add(Me.TBL)
        Me.Controls.Add(Me.MyPage1)
        Me.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Margin = New System.Windows.Forms.Padding(0)
        Me.Name = "CTR_ITE"
        Me.Size = New System.Drawing.Size(690, 149)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TBL As MyTableLayoutPanel
    Friend WithEvents MyPage1 As MyPage
End Class
