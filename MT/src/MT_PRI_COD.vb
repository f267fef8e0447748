' Maintains the price-code master table through one form with two save paths: the header text
' boxes create a single new code, while edits typed straight into the grid are queued in Ls and
' written back in one batch. Loading fills the grid a page at a time through a stored procedure,
' and the paging buttons reload it without emptying the queue. Edited is set by focused text box
' and check box changes and by grid edits, and it is checked before clearing the form or closing
' it so that unsaved work prompts a save. Save, new, duplicate, delete, attach, import, export and
' close share one click handler that branches on the sender.
Imports CustomClass.CustomModule
Public Class MT_PRI_COD
#Region "Declaration"
  Dim Edited As Boolean                                      'Used to show data is edited or not
  Dim Da() As MySql.Data.MySqlClient.MySqlDataAdapter        'Use for get data from database
  Dim Ds As DataSet                                          'Use for store data from Da
  ''' <summary>
  ''' Grid rows edited since the last batch save, one entry per price code in column 0;
  ''' CellValueChanged fills it and the batch branch of the save writes it out.
  ''' </summary>
  Dim Ls As List(Of DataGridViewRow)
#End Region

#Region "Initial"
  Public Sub New()
    Me.InitializeComponent()

    ' Later code reads cells by index: 0 code, 1 description (var_name), 2 remark, 3 comparative
    ' price, 4 inactive, so reordering these headers changes what every Cells(n) lookup reads.
    Call GridHeader(DGV, {"Price Code", "Description", "Remark", "Comparative Price", "Inactive"}, {10, 20, 20, 11, 6}, {"Comparative Price", "Inactive"}, {ColumnType.Bit, ColumnType.Bit}, Nothing)
    ' The code is the key used to match queued rows and to update the table, so it cannot be
    ' edited in the grid.
    Call GridCellReadOnly(True, DGV, {"Price Code"})

    ' The batch save refills Ds.Tables(0) and pushes it through Da(0), so both must stay set up
    ' for the form's lifetime.
    Da = MySqlDataAdapter({"dorvolio_mt_pri_cod"}, "MT_PRI_COD", {"var_id = @var_id"}, Ds)
    Call Loading()

    Ls = New List(Of DataGridViewRow)
  End Sub
  ''' <summary>
  ''' Runs the stored procedure with the trimmed T_ID text and the string FALSE as its arguments,
  ''' then shows the first page.
  ''' </summary>
  Public Sub Loading()
    Param = New List(Of Object)
    Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_PRI_COD"
    Pro_Param.Add(T_ID.Text.Trim)
    Pro_Param.Add("FALSE")
    Call Pagination_GridView(DGV, T_Page, L_Page, 2, 0)
  End Sub
#End Region

#Region "Class"
  Public Sub T_Id_KeyPress(sender As Object, e As KeyPressEventArgs) Handles T_ID.KeyPress
    ' The code is cleared after the reload so it is not left behind as a pending new code for the
    ' next save.
    If e.KeyChar = ChrW(Keys.Enter) Then
      Loading()
      T_ID.Clear()
    End If
  End Sub
  ''' <summary>
  ''' True blocks the save and False lets it go on; the checks run only when T_ID holds a new code.
  ''' A duplicate code stops the save, a blank name stops it with a mandatory-field warning, and a
  ''' duplicate name only asks.
  ''' </summary>
  Public Function Permission_Save() As Boolean

    If T_ID.Text.Trim <> "" Then
      If Exist("dorvolio_mt_pri_cod", "var_id", {"var_id", "=", T_ID.Text.Trim}, {"price code", T_ID.Text.Trim}, True) = True Then T_ID.Focus() : Return True

      If T_NAME.Text.Trim = "" Then Loading_Message(MSG_TYPE.Warning, MSG_KEY.Mandatory_Field) : T_NAME.Focus() : Return True

      ' The var_id <> clause leaves out the code being saved, so only another code with the same
      ' name counts, and the user may still keep the name.
      If Exist("dorvolio_mt_pri_cod", "var_id", {"var_name", "=", T_NAME.Text.Trim, "AND", "var_id", "<>", T_ID.Text.Trim}, {"price description", T_NAME.Text.Trim}, False) = True Then
        If MsgBox("The price description: '" & T_NAME.Text.Trim & "' is already existed." & vbNewLine & "Do you want to continue to save this description?", vbQuestion + vbYesNo + vbDefaultButton2, AppMsg) = vbNo Then T_NAME.Focus() : Return True
      End If
    End If

    Return False
  End Function

#End Region

#Region "Control"
  Private Sub MS_SAVE_Click(sender As Object, e As EventArgs) Handles M_SAVE.Click, M_NEW.Click, M_DELETE.Click, M_CLOSE.Click, M_IMPORT.Click, M_EXPORT.Click, M_DUP.Click, M_ATTACH.Click
    If sender Is M_NEW Then
      If MyPermission(FrmRep.Normal, Permission.Add, UCase(Name)) = True Then Exit Sub
      DGV.EndEdit()
      ' On Yes the save runs through PerformClick and clears the form itself if it succeeds, so
      ' there is no clear here.
      If Edited = True Then
        Select Case MsgBox("Do you want to save your changes?", vbQuestion + vbYesNoCancel, AppMsg)
          Case vbYes
            M_SAVE.PerformClick()
          Case vbNo
            Edited = False
            Call ClearCtrl({T_ID, T_NAME, T_DESC, K_DEF, K_INA}, True)
            Ls.Clear()
          Case Else
            Exit Sub
        End Select
      Else
        Call ClearCtrl({T_ID, T_NAME, T_DESC, K_DEF, K_INA}, True)
        Ls.Clear()
      End If

    ElseIf sender Is M_SAVE Then
      Try

        ' A filled T_ID means a new code from the header and needs Add permission; an empty one
        ' means the grid batch and needs Edit permission.
        If T_ID.Text.Trim <> "" Then
          If MyPermission(FrmRep.Normal, Permission.Add, UCase(Name)) = True Then Exit Sub
        Else
          If MyPermission(FrmRep.Normal, Permission.Edit, UCase(Name)) = True Then Exit Sub
        End If

        If Permission_Save() = True Then Exit Sub

        If T_ID.Text.Trim <> "" Then
          Call InsertTable("dorvolio_mt_pri_cod", {"var_id", T_ID.Text.Trim, "var_name", T_NAME.Text.Trim, "var_desc", T_DESC.Text.Trim, "tin_reportprice", If(K_DEF.Checked = True, 1, 0), "tin_inactive", If(K_INA.Checked = True, 1, 0)})
          Call MyLog(ModuleType.Price_Code, ActionType.Add, T_ID.Text.Trim)
          Call Loading_Message(MSG_TYPE.Saved, MSG_KEY.Save, {"price code", T_ID.Text.Trim})
          ' The new row is appended to the grid instead of reloading it, then selected and
          ' scrolled into view.
          DGV.Rows.Add(T_ID.Text.Trim, T_NAME.Text.Trim, T_DESC.Text.Trim, K_DEF.Checked, K_INA.Checked)
          DGV.CurrentCell = DGV.Rows(DGV.RowCount - 1).Cells(0)
          DGV.FirstDisplayedScrollingRowIndex = DGV.RowCount - 1
        Else

          DGV.EndEdit()
          If Ls.Count > 0 Then

            ' Any grid row with a blank description blocks the whole batch and puts the cursor on
            ' that cell.
            Dim EmptyCell As DataGridViewCell = (From r In DGV.Rows.Cast(Of DataGridViewRow).Where(Function(r) r.IsNewRow = False And NullOK(r.Cells(1).Value).Trim = "")
                                                 Select r.Cells(1)).FirstOrDefault
            If IsNothing(EmptyCell) = False Then
              Call Loading_Message(MSG_TYPE.Warning, MSG_KEY.Mandatory_Field) : DGV.CurrentCell = EmptyCell : DGV.Focus() : Exit Sub
            End If

            ' Groups the rows on the current page by lower-cased description, so "Retail" and
            ' "retail" form one group of two; the first group with more than one row and a
            ' non-blank name is reported.
            Dim S = (From r In DGV.Rows.Cast(Of DataGridViewRow).AsEnumerable.Where(Function(r) r.IsNewRow = False)
                     Group r By Name = New With {Key .ItemId = LCase(r.Cells(1).Value)} Into NameGroup = Group
                     Where NameGroup.Count > 1 And Name.ItemId <> "").FirstOrDefault

            If IsNothing(S) = False Then
              ' On No the cursor goes to the last row with that description.
              If MsgBox("The price description: '" & S.Name.ItemId & "' is already existed." & vbNewLine & "Do you want to continue to save this description?", vbQuestion + vbYesNo + vbDefaultButton2, AppMsg) = vbNo Then DGV.Focus() : DGV.CurrentCell = (From s1 In DGV.Rows.Cast(Of DataGridViewRow) Where LCase(s1.Cells(1).Value) = S.Name.ItemId Select s1.Cells(1)).LastOrDefault : Exit Sub
            End If

            ' The table is refilled from Ls in column order; AcceptChanges and then SetModified
            ' mark every row Modified, so Update sends UPDATE statements for the existing codes,
            ' built by the command builder, instead of inserts.
            Ds.Tables(0).Rows.Clear()
            Ls.ForEach(Sub(r) Ds.Tables(0).Rows.Add(r.Cells(0).Value, r.Cells(1).Value, r.Cells(2).Value, r.Cells(3).Value, r.Cells(4).Value))
            Ds.Tables(0).AcceptChanges()
            Ds.Tables(0).Rows.Cast(Of DataRow).ToList.ForEach(Sub(r) r.SetModified())

            Dim cmdb As New MySql.Data.MySqlClient.MySqlCommandBuilder(Da(0))
            Da(0).Update(Ds.Tables(0))
            ' The log and the message list each queued code joined with ", ", for example "A, B".
            Dim MSG = Ls.Select(Function(r) r.Cells(0).Value).ToArray
            Call MyLog(ModuleType.Price_Code, ActionType.Edit, String.Join(", ", MSG))
            Call Loading_Message(MSG_TYPE.Saved, MSG_KEY.Update, {"price code", String.Join(", ", MSG)})
          End If

        End If

        ' A header insert keeps Ls so pending grid edits stay queued; Edited is then recomputed
        ' from what is still queued.
        If T_ID.Text.Trim = "" Then Ls.Clear()
        Call ClearCtrl({T_ID, T_NAME, T_DESC, K_DEF, K_INA}, True)
        Edited = Ls.Count > 0
        ' When the form is shown as a dialog, a finished save sets the result to Yes, which also
        ' closes it.
        If Modal = True Then Me.DialogResult = Windows.Forms.DialogResult.Yes

      Catch ex As Exception
        ' The field clearing and queue update after the failing step are skipped, so the user's
        ' input stays in place.
        Call Loading_Message(MSG_TYPE.Critical, MSG_KEY.Critical_Msg, {ex.Message})
      End Try

    ElseIf sender Is M_DUP Then
      If MyPermission(FrmRep.Normal, Permission.Add, UCase(Name)) = True Then Exit Sub
      ' Copies the current row into the header fields so it can be saved under a new code, which
      ' the user types over the selected ID.
      If IsNothing(DGV.CurrentCell) = False Then
        With DGV.Rows(DGV.CurrentCell.RowIndex)
          T_ID.Text = NullOK(.Cells(0).Value)
          T_NAME.Text = NullOK(.Cells(1).Value)
          T_DESC.Text = NullOK(.Cells(2).Value)
          K_DEF.Checked = ToBoolean(.Cells(3).Value)
          K_INA.Checked = ToBoolean(.Cells(4).Value)
          T_ID.Focus() : T_ID.SelectAll() : Edited = True
        End With
      End If
    ElseIf sender Is M_ATTACH Then
      If IsNothing(DGV.CurrentCell) = False Then
        Dim Row As DataGridViewRow = DGV.Rows(DGV.CurrentCell.RowIndex)
        If IsNothing(Row) = False Then
          Dim Att As New MT_UPLOAD
          With Att
            ' The upload dialog receives the form name and the code, and the attach state is read
            ' again for the same path after it closes.
            .Param.Add("MT_PRI_COD") : .Param.Add(CStr(Row.Cells(0).Value))
            .ShowDialog()
            Call MyAttachFile("MT_PRI_COD\" & NullOK(Row.Cells(0).Value), "", M_ATTACH)
          End With
        End If
      End If
    ElseIf sender Is M_DELETE Then
      If MyPermission(FrmRep.Normal, Permission.Delete, UCase(Name)) = True Then Exit Sub

      If DGV.SelectedRows.Count > 0 Then

        ' Only the first selected row's code is checked for use, confirmed and deleted from the
        ' table.
        Dim Val = (From r In DGV.SelectedRows.Cast(Of DataGridViewRow) Select NullOK(r.Cells(0).Value)).FirstOrDefault
        If SysInUsed("MT_PRI_COD", Val) = True Then Exit Sub
        If Loading_Message(MSG_TYPE.Warning_Delete, MSG_KEY.Delete_Field, {"price code", Val}) = True Then


          Call DeleteTable("dorvolio_mt_pri_cod", {"var_id", "=", Val})
          Call MyLog(ModuleType.Price_Code, ActionType.Delete, Val)
          Call Loading_Message(MSG_TYPE.Saved, MSG_KEY.Delete_Msg, {"price code", Val})
          DGV.SelectedRows.Cast(Of DataGridViewRow).ToList.ForEach(Sub(r) DGV.Rows.Remove(r))

          Call ClearCtrl({T_ID, T_NAME, T_DESC, K_DEF, K_INA}, True)
          ' Removes the deleted code from the queue so a later batch save does not write it again.
          Ls.RemoveAll(Function(r) NullOK(r.Cells(0).Value) = Val) : Edited = Ls.Count > 0
        End If
      End If


    ElseIf sender Is M_IMPORT Then
      If MyPermission(FrmRep.Normal, Permission.Import, UCase(Name)) = True Then Exit Sub
      Dim Imp As New IE.SYS_IE(IE.SYS_IE.IMP_EXP.Import, IE.SYS_IE.FORM_NAME.Price_Code, "price code") : Imp.Text = "Price Code"
      If Imp.ShowDialog() = Windows.Forms.DialogResult.OK Then
        Loading()
      End If
    ElseIf sender Is M_EXPORT Then
      If MyPermission(FrmRep.Normal, Permission.Export, UCase(Name)) = True Then Exit Sub
      Dim Exp As New IE.SYS_IE(IE.SYS_IE.IMP_EXP.Export, IE.SYS_IE.FORM_NAME.Price_Code, "price code") : Exp.Text = "Price Code"
      Exp.ShowDialog()
    ElseIf sender Is M_CLOSE Then
      Me.Close()
    End If
  End Sub

#End Region

#Region "GridView"
  Public Sub GridView_KeyDown(sender As Object, e As KeyEventArgs) Handles DGV.KeyDown
    If e.KeyCode = Keys.Delete Then
      ' The Delete key goes through the same permission check and confirmation as the menu item.
      M_DELETE.PerformClick()
    End If
  End Sub
  ''' <summary>
  ''' The first edit of a code queues the grid row itself; later edits of an already queued code
  ''' copy columns 1 to 4 into the queued row, which can be a row object loaded from an earlier
  ''' page.
  ''' </summary>
  Public Sub GridView_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs) Handles DGV.CellValueChanged
    If e.RowIndex <> -1 And e.ColumnIndex <> -1 Then
      Dim Found = Ls.Find(Function(r) r.Cells(0).Value = DGV(0, e.RowIndex).Value)
      If IsNothing(Found) = True Then
        Ls.Add(DGV.Rows(e.RowIndex))
      Else
        Dim Row As DataGridViewRow = DGV.Rows(e.RowIndex)
        With Found
          .Cells(1).Value = Row.Cells(1).Value
          .Cells(2).Value = Row.Cells(2).Value
          .Cells(3).Value = Row.Cells(3).Value
          .Cells(4).Value = Row.Cells(4).Value
        End With
      End If
      Edited = True
    End If
  End Sub

  Public Sub GridView_Pagination_Click(sender As Object, e As EventArgs) Handles B_L.Click, B_N.Click, B_P.Click, B_F.Click
    ' Ls is not cleared here, so edits made on an earlier page stay queued for save.

    If sender Is B_F Then
      ' B_P does nothing on page 1; B_F and B_P use mode 3, and B_L, the only other sender, uses
      ' mode 4 with the current page.
      If Val(T_Page.Text) <> 1 Then T_Page.Text = 1 : Call Pagination_GridView(DGV, T_Page, L_Page, 3, 0)
    ElseIf sender Is B_P Then
      If Val(T_Page.Text) > 1 Then T_Page.Text = Val(T_Page.Text) - 1 : Call Pagination_GridView(DGV, T_Page, L_Page, 3, Val(T_Page.Text))
    ElseIf sender Is B_N Then
      If Val(T_Page.Text) > 0 Then T_Page.Text = Val(T_Page.Text) + 1 : Call Pagination_GridView(DGV, T_Page, L_Page, 3, Val(T_Page.Text))
    Else
      Call Pagination_GridView(DGV, T_Page, L_Page, 4, Val(T_Page.Text))
    End If
  End Sub

  Public Sub CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles DGV.CellContentClick, DGV.CellContentDoubleClick
    ' Column 3 allows one tick at a time: ticking it on row 2 unticks every other row on the page.
    ' EndEdit commits the click first, and each value reset raises CellValueChanged, which queues
    ' those rows too.
    If e.ColumnIndex = 3 And e.RowIndex <> -1 Then
      DGV.EndEdit()
      DGV.Rows.Cast(Of DataGridViewRow).Where(Function(r) e.ColumnIndex = 3 And r.Index <> e.RowIndex).ToList.ForEach(Sub(r) r.Cells(e.ColumnIndex).Value = False)
    End If
  End Sub
  Public Sub DGV_CellEnter(sender As Object, e As DataGridViewCellEventArgs) Handles DGV.CellEnter
    If e.RowIndex <> -1 And e.ColumnIndex <> -1 Then
      Dim R = DGV.Rows(e.RowIndex)
      ' Entering any cell refreshes the attach state for that row's code.
      Call CustomClass.CustomModule.MyAttachFile("MT_PRI_COD\" & CustomClass.CustomModule.NullOK(R.Cells(0).Value), "", M_ATTACH)
    End If
  End Sub
#End Region

#Region "Textbox"
  Public Sub T_ID_TextChanged(sender As Object, e As EventArgs) Handles T_ID.TextChanged, T_NAME.TextChanged, T_DESC.TextChanged
    ' Only changes made while the control has focus count, so ClearCtrl and other changes made in
    ' code do not mark the form as edited.
    If sender.Focused Then Edited = True
  End Sub

  Public Sub K_INACTIVE_CheckedChanged(sender As Object, e As EventArgs) Handles K_INA.CheckedChanged, K_DEF.CheckedChanged
    If sender.Focused Then Edited = True
  End Sub
#End Region

#Region "Form"
  Public Sub Form_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
    DGV.EndEdit()
    ' On Yes the save runs; if Edited is still True afterwards, for example because the save was
    ' blocked or grid edits are still queued after a header insert, the close is cancelled.
    If Edited = True Then
      Select Case MsgBox("Do you want to save your changes?", vbQuestion + vbYesNoCancel, AppMsg)
        Case vbYes
          M_SAVE.PerformClick()
          If Edited = True Then e.Cancel = True
        Case vbCancel
          e.Cancel = True
      End Select
    End If

  End Sub
  Public Sub MT_PRI_COD_Load(sender As Object, e As EventArgs) Handles MyBase.Load
    Call CustomClass.CustomModule.MyIcon(Me)
    Call CustomClass.CustomModule.MyOverFlowMenuStrip(MAIN)
    Me.Top = 0
  End Sub
#End Region

End Class
