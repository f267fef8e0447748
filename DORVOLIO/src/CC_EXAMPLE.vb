Imports CustomClass

''' <summary>
''' The example of the CustomClass dialogs and tiles that no form opens yet (Help menu): the
''' discount of an amount (SYS_DISC), a purchase return of a vendor applied to its invoices
''' (APP_DOC), the POS tiles with the items of an item group, and a checked combo box.
''' </summary>
Public Class CC_EXAMPLE
    Inherits Form

    Public T_VEN As New TextBox With {.Text = "V1"}
    Public T_DOC As New TextBox With {.Text = "RET-1"}
    Public T_AMT As New TextBox With {.Text = "100"}
    Public T_GRO As New TextBox With {.Text = "DRINK"}
    Public C_CHK As New CheckedComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList}
    Public WithEvents B_DISC As New Button With {.Text = "Discount", .AutoSize = True}
    Public WithEvents B_APP As New Button With {.Text = "Apply Document", .AutoSize = True}
    Public WithEvents B_TILES As New Button With {.Text = "Tiles", .AutoSize = True}

    Public Sub New()
        Text = "CustomClass Example"
        Dim Panel As New FlowLayoutPanel With {.Dock = DockStyle.Fill, .FlowDirection = FlowDirection.TopDown}
        Panel.Controls.AddRange({New Label With {.Text = "Vendor"}, T_VEN, New Label With {.Text = "Return No"}, T_DOC,
                                 New Label With {.Text = "Amount"}, T_AMT, New Label With {.Text = "Item Group"}, T_GRO,
                                 New Label With {.Text = "Payment Methods"}, C_CHK, B_DISC, B_APP, B_TILES})
        C_CHK.Items.AddRange({"Cash", "Card", "Transfer"})
        Controls.Add(Panel)
        Size = New Size(300, 460)
    End Sub

    Sub Button_Click(sender As Object, e As EventArgs) Handles B_DISC.Click, B_APP.Click, B_TILES.Click
        If sender Is B_DISC Then
            Using Disc As New SYS_DISC
                Disc.Param.AddRange({Nothing, ToDouble(T_AMT.Text, 2), 2, P_DEC_PER_SYS})
                Disc.ShowDialog(Me)
            End Using
        ElseIf sender Is B_APP Then
            ' Kind, vendor, document, currency, rate, decimals of amounts, functional amounts and rates, rate 1.
            Using App As New APP_DOC
                App.Param.AddRange({"AP-RET", T_VEN.Text.Trim, T_DOC.Text.Trim, "USD", 1, 2, 2, 6, 1})
                App.L_9.Text = ToDoubleFormat(T_AMT.Text, 2)
                App.ShowDialog(Me)
            End Using
        Else
            Dim Tiles As New Form With {.Text = "Tiles", .Size = New Size(900, 600)}
            Dim Groups As New CTR_OTL_GRO With {.Dock = DockStyle.Top, .Height = 80}
            Dim Outlets As New CTR_OTL With {.Dock = DockStyle.Fill}
            Dim Items As New CTR_ITE With {.Dock = DockStyle.Right, .Width = 400}
            Dim TakeAway As New CTR_TAKE_AWAY With {.Dock = DockStyle.Bottom, .Height = 120}
            AddHandler Groups.CLICK_ITE_GRO, Sub(s, a) Outlets.LOAD_DATA(CType(s, Control).Name)
            Tiles.Controls.AddRange({Outlets, Items, TakeAway, Groups})
            Tiles.MdiParent = F
            Tiles.Show()
            Items.LOAD_DATA(T_GRO.Text.Trim) : TakeAway.LOAD_DATA()
        End If
    End Sub
End Class
