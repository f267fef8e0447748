Imports CustomClass.CustomModule

''' <summary>A new customer (dorvolio_mt_cus): its code and name. A save closes it with Yes, the code in T_ID.</summary>
Public Class MT_CUS
    Inherits Form

    Public MAIN As New MenuStrip
    Public WithEvents M_NEW As New ToolStripMenuItem("New")
    Public WithEvents M_SAVE As New ToolStripMenuItem("Save") With {.ShortcutKeys = Keys.Control Or Keys.S}
    Public T_ID As New TextBox With {.Location = New Point(110, 34), .Width = 150, .MaxLength = 50}
    Public T_NAME As New TextBox With {.Location = New Point(110, 63), .Width = 300, .MaxLength = 250}

    Public Sub New()
        MAIN.Items.AddRange({M_NEW, M_SAVE})
        Controls.AddRange({New Label With {.Text = "Customer ID", .Location = New Point(12, 37)}, New Label With {.Text = "Customer Name", .Location = New Point(12, 66)}, T_ID, T_NAME, MAIN})
        Text = "Customer" : ClientSize = New Size(430, 100) : MinimizeBox = False : MaximizeBox = False
    End Sub

    ''' <summary>
    ''' One handler serves both menu items: New only clears the two boxes, while Save runs its
    ''' checks in order and stops at the first that fails.
    ''' </summary>
    Sub Menu_Click(sender As Object, e As EventArgs) Handles M_NEW.Click, M_SAVE.Click
        If sender Is M_NEW Then Call ClearCtrl({T_ID, T_NAME}, True) : Exit Sub
        ' A True result from the permission check ends the save before any field is read.
        If MyPermission(FrmRep.MT, Permission.AddNew, "MT_CUS") Then Exit Sub
        If T_ID.Text.Trim = "" Or T_NAME.Text.Trim = "" Then Call Loading_Message(MSG_TYPE.Required, MSG_KEY.Field) : Exit Sub
        ' The trimmed code is looked up in var_id first, so a duplicate customer stops before the
        ' insert.
        If Exist("dorvolio_mt_cus", "var_id", {"var_id", "=", T_ID.Text.Trim}, {"customer", T_ID.Text.Trim}) Then Exit Sub
        InsertTable("dorvolio_mt_cus", "var_id", T_ID.Text.Trim, "var_name", T_NAME.Text.Trim)
        ' T_ID still holds the typed text, which may keep spaces that the stored code lacks.
        DialogResult = DialogResult.Yes
    End Sub
End Class
