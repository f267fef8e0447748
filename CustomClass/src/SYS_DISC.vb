' Computes a discount for a subtotal, either as a percentage or as an amount. The caller fills
' Param before showing the form, and Load copies those values into the fields. Releasing a key in
' either box recomputes the other box from the subtotal. Leaving a box reformats it and blanks a
' zero, and OK keeps the form open while the percentage is outside 0 to 100.
Imports CustomClass.CustomModule
Public Class SYS_DISC
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Subtotal that both conversions are scaled against.
    ''' </summary>
    Private P_AMT As Double
    Private P_DEC_AMT As Integer = 2
    Private P_DEC_PER As Integer = 5
    Private DGV As CustomDataGridView

    Public Sub New()
        InitializeComponent()
        Param = New List(Of Object)
    End Sub

    Public Sub Form_Load(sender As Object, e As EventArgs) Handles Me.Load
        MyIcon(Me)
        Me.Top = 0
        ' Param order is grid, subtotal, amount decimals, percentage decimals, so fewer than four
        ' entries throws here.
        DGV = TryCast(Param(0), CustomDataGridView)
        T_SUB.Text = ToDoubleFormat(Param(1), CInt(Param(2)))
        P_AMT = CDbl(Param(1))
        P_DEC_AMT = CInt(Param(2))
        P_DEC_PER = CInt(Param(3))

        T_PER.Focus()
    End Sub


    Public Sub OK_Click(sender As Object, e As EventArgs) Handles B_OK.Click, B_CANCEL.Click
        If sender Is B_OK Then
            If ToDouble(T_PER.Text.Trim, P_DEC_PER) > 100 Then
                MsgBox("You cannot enter percentage more than 100.", MsgBoxStyle.Exclamation, AppMsg)
                T_PER.Focus()
                ' None cancels the close that the button would otherwise trigger.
                Me.DialogResult = DialogResult.None
            ElseIf ToDouble(T_PER.Text.Trim, P_DEC_PER) < 0 Then
                MsgBox("You cannot enter percentage less than 0.", MsgBoxStyle.Exclamation, AppMsg)
                T_PER.Focus()
                Me.DialogResult = DialogResult.None
            Else
                Me.DialogResult = DialogResult.OK
            End If
        Else
            Me.DialogResult = DialogResult.Cancel
        End If
    End Sub

    Public Sub T_CASH_MouseDown(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles T_DOL.MouseDown, T_PER.MouseDown
        Dim TXT = TryCast(sender, TextBox)
        ' A zero or blank value is cleared so typing starts fresh, and any other value is selected
        ' for overwrite.
        If ToDouble(TXT.Text, 2) = 0 Then

            TXT.Clear()
        Else
            TXT.Text = ToDFNum(TXT.Text)
            TXT.SelectAll()
        End If
    End Sub

    Public Sub T_CASH_Leave(sender As Object, e As EventArgs) Handles T_DOL.Leave, T_PER.Leave
        Dim TXT = TryCast(sender, TextBox)
        If sender Is T_PER Then
            Dim NUM As Double
            NUM = ToDouble(TXT.Text, P_DEC_PER)
            ' A zero percentage is shown as an empty box.
            TXT.Text = If(NUM = 0, "", NUM)
        Else
            Dim NUM As Double = ToDoubleFormat(TXT.Text, P_DEC_AMT)
            TXT.Text = If(NUM = 0, "", NUM)
        End If
    End Sub

    Public Sub KeyDownUp(sender As Object, e As KeyEventArgs) Handles T_DOL.KeyUp, T_PER.KeyUp
        Dim type3 As Boolean
        Dim type1 As Boolean = Char.IsDigit(ChrW(e.KeyValue))
        Dim type2 As Boolean = e.KeyCode >= Keys.NumPad0 And Keys.NumPad9 >= e.KeyCode
        type3 = e.KeyCode = Keys.Decimal Or e.KeyCode = Keys.OemQuestion Or e.KeyCode = Keys.Back Or e.KeyCode = Keys.OemPeriod

        If sender Is T_PER Then
            ' For a subtotal of 200 and 15 percent, this gives 200 * 0.15 = 30.
            T_DOL.Text = ToDoubleFormat((P_AMT * ((ToDouble(T_PER.Text.Trim, P_DEC_PER) / 100))), P_DEC_AMT)
        Else
            ' The reverse: an amount of 30 on 200 gives 30 * 100 / 200 = 15 percent.
            T_PER.Text = ToDouble((ToDouble(T_DOL.Text.Trim, P_DEC_AMT) * 100) / P_AMT, P_DEC_PER)
        End If

    End Sub
#Region "Property"
    ''' <summary>
    ''' Must be filled by the caller before the form loads.
    ''' </summary>
    Public Property Param As List(Of Object)
#End Region
End Class
