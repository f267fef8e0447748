using System;
using System.Data;
using System.Drawing;
using System.Linq;
using System.Runtime.CompilerServices;
using System.Windows.Forms;
using CustomClass;
using MT;
using IE;
using Microsoft.VisualBasic.CompilerServices;
using Microsoft.VisualBasic;
using M = CustomClass.CustomModule;

namespace Lib1
{
    public partial class AP_IN : Form
    {

        public void Calculate_Tax()
        {
            double AMT_SERV = 0d;
            double AMT_NONSERV = 0d;
            var GRIDSERV = DGV.Rows.Cast<DataGridViewRow>().Where((r) => Conversions.ToBoolean(r.Cells[0].Value)).ToList();
            var GRIDNONSERV = DGV.Rows.Cast<DataGridViewRow>().Where((r) => !Conversions.ToBoolean(r.Cells[0].Value)).ToList();

            if (Tax_Bf_Disc)
            {
                switch (C_TYPE.Text.Trim())
                {
                    case "Purchase Inventory":
                    case "Additional Costing":
                        {
                            GRIDSERV.ForEach((r) => AMT_SERV += M.ToDouble(r.Cells["Total"].Value));
                            GRIDNONSERV.ForEach((r) => AMT_NONSERV += M.ToDouble(r.Cells["Total"].Value));
                            break;
                        }

                    case "Apply to GL Account":
                        {
                            GRIDSERV.ForEach((r) => AMT_SERV += M.ToDouble(r.Cells["Amount"].Value));
                            GRIDNONSERV.ForEach((r) => AMT_NONSERV += M.ToDouble(r.Cells["Amount"].Value));
                            break;
                        }
                }
            }
            else
            {
                switch (C_TYPE.Text.Trim())
                {
                    case "Purchase Inventory":
                    case "Additional Costing":
                        {
                            GRIDSERV.ForEach((r) => AMT_SERV += M.ToDouble(r.Cells["After Disc"].Value));
                            GRIDNONSERV.ForEach((r) => AMT_NONSERV += M.ToDouble(r.Cells["After Disc"].Value));
                            break;
                        }

                    case "Apply to GL Account":
                        {
                            GRIDSERV.ForEach((r) => AMT_SERV += M.ToDouble(r.Cells["Amount"].Value));
                            GRIDNONSERV.ForEach((r) => AMT_NONSERV += M.ToDouble(r.Cells["Amount"].Value));
                            break;
                        }
                }
            }

            double DOUBLE_VAT = M.ToDouble((AMT_NONSERV * (M.ToDouble(TXT_HIDE[1].Text.Trim(), M.P_DEC_PER_SYS) / 100d)), (int)Math.Round(P_DEC_AMT_FOR));
            double DOUBLE_WHT = M.ToDouble((AMT_SERV * (M.ToDouble(TXT_HIDE[2].Text.Trim(), M.P_DEC_PER_SYS) / 100d)), (int)Math.Round(P_DEC_AMT_FOR));

            T_VAT.T_1.Text = M.ToDoubleFormat(DOUBLE_VAT, (int)Math.Round(P_DEC_AMT_FOR));
            T_WHT.T_1.Text = M.ToDoubleFormat(DOUBLE_WHT, (int)Math.Round(P_DEC_AMT_FOR));

            Calculate_Master();
        }

        public void Pagination_Click(object sender, EventArgs e)
        {
            try
            {
                if (sender == B_F) { M.MOVE_F(TableName, Field, OrderBy, CustomClass.CustomModule.OFFSET.RANK_END, Ctr, Cond); }
                else if (sender == B_P) { M.MOVE_P(TableName, Field, OrderBy, CustomClass.CustomModule.OFFSET.RANK_END, Ctr, Cond); }
                else if (sender == B_N) { M.MOVE_N(TableName, Field, OrderBy, CustomClass.CustomModule.OFFSET.RANK_END, Ctr, Cond); }
                else { M.MOVE_L(TableName, Field, OrderBy, CustomClass.CustomModule.OFFSET.RANK_END, Ctr, Cond); }
                Pagination(T_ID.Text.Trim(), C_TYPE.Text.Trim());
            }
            catch (Exception ex)
            {
                M.Loading_Message(CustomClass.CustomModule.MSG_TYPE.ERROR, CustomClass.CustomModule.MSG_KEY.CUSTOM, ex.Message);
            }
        }

        public void Menu_Click(object sender, EventArgs e)
        {
            if (sender == M_NEW) { this.Click_New(); }
            else if (sender == M_SAVE) { this.Click_Save(); }
            else if (sender == M_DELETE) { this.Click_Delete(); }
            else if (sender == M_PRINT) { this.Click_Preview(); }
            else if (sender == M_PAID) { this.Click_Paid(T_ID.Text.Trim()); }
            else if (sender == M_COPY_1) { this.Click_Copy_To(); }
            else if (sender == M_COPY_2) { this.Click_Copy_From(); }
            else if (sender == M_ACTION_1) { this.Click_Post(); }
            else if (sender == M_ACTION_2) { this.Click_Post_Delete(); }
            else if (sender == M_VIEW) { this.Click_View(); }
            else if (sender == M_GEN) { this.Click_PO(); }
            else if (sender == M_ADD_COST) { this.Click_AddCost(); }
            else if (sender == M_T1) { this.Click_Transaction((ToolStripMenuItem)sender); }
            else if (sender == M_T2) { this.Click_Transaction((ToolStripMenuItem)sender); }
            else if (sender == M_T3) { this.Click_Transaction((ToolStripMenuItem)sender); }
            else if (sender == M_ATTACH)
            {
                MT_UPLOAD F = new MT_UPLOAD();
                F.Param.Add("AP_IN");
                F.Param.Add(T_ID.Text.Trim());
                F.ShowDialog();
                CustomClass.CustomModule.MyAttachFile("AP_IN\\" + T_ID.Text.Trim(), L_STATUS.Text.Trim(), M_ATTACH);
                F = null;
            }
            else if (sender == M_IMP)
            {
                if (M.MyPermission(CustomClass.CustomModule.FrmRep.AP, CustomClass.CustomModule.Permission.IMPORT, Strings.UCase(this.Name)))
                    return;
                if (CustomModule.MyPermissionHideCost())
                    return;
                SYS_IE frm = new SYS_IE(SYS_IE.IMP_EXP.IMPORT, SYS_IE.FORM_NAME.DORVOLIO_IN_P_RECEIVE_INVEN_HEADER, "purchase / receive inventory"); frm.Text = "Purchase / Receive Inventory"; frm.ShowDialog();
            }
            else if (sender == M_EXP)
            {
                if (M.MyPermission(CustomClass.CustomModule.FrmRep.AP, CustomClass.CustomModule.Permission.EXPORT, Strings.UCase(this.Name)))
                    return;
                if (CustomModule.MyPermissionHideCost())
                    return;
                SYS_IE frm = new SYS_IE(SYS_IE.IMP_EXP.EXPORT, SYS_IE.FORM_NAME.DORVOLIO_IN_P_RECEIVE_INVEN_HEADER, "purchase / receive inventory"); frm.Text = "Purchase / Receive Inventory"; frm.ShowDialog();
            }
            else if (sender == M_CLOSE) this.Close();
        }

        public void ComboBox_SelectedIndexChanged(object sender, EventArgs e)
        {
            if (sender == C_TYPE)
            {
                CustomClass.CustomModule.GridProperty("AP-IN", (sender as ComboBox).Text.Trim(), DGV);

                int ind = C_TYPE.SelectedIndex;

                if (ind == 0)
                    M_GEN.Enabled = true;
                else
                    M_GEN.Enabled = false;
            }
        }

        public void Button_Click(object sender, EventArgs e)
        {
            try
            {
                if (sender == B_ID)
                {
                    DIALOG F = new DIALOG(); F.Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_AP_IN";
                    F.Pro_Param.Add(T_ID.Text.Trim());
                    if (F.ShowDialog() == DialogResult.OK)
                    {
                        DataGridViewRow R = F.dgv.SelectedRows[0];
                        CustomClass.CustomModule.ARR_INDEX[(int)CustomModule.OFFSET.RANK_END] = CustomModule.INDEX_NUM("dorvolio_ap_in", Conversions.ToString(R.Cells[0].Value));
                        B_N.PerformClick();
                    }
                    F = null;
                }
                else if (sender == B_VEN)
                {
                    DIALOG F = new DIALOG(); F.Pro_AddNew = true; F.Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_VEN"; F.Pro_Param.Add(T_VEN.Text.Trim()); F.Pro_Param.Add("TRUE");
                    switch (F.ShowDialog())
                    {
                        case DialogResult.OK:
                            {
                                DataGridViewRow R = F.dgv.SelectedRows[0]; T_VEN.Text = Conversions.ToString(R.Cells[0].Value); T_VEN_NAME.Text = Conversions.ToString(R.Cells[1].Value); T_TERM.Text = Conversions.ToString(R.Cells["Payment Term"].Value); D_DUE.Value = CustomModule.SysDueDate(T_TERM.Text.Trim(), D_DATE.Value.Date); T_CUR.Text = Conversions.ToString(R.Cells["Currency"].Value); MyCurrency(2); Calculate_Master();
                                break;
                            }

                        case DialogResult.Yes:
                            {
                                MyAddNewVendor();
                                break;
                            }
                    }
                    F = null;
                }
                else if (sender == B_TERM)
                {
                    DIALOG F = new DIALOG(); F.Pro_AddNew = true; F.Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_PMT_TERM"; F.Pro_Param.Add(T_TERM.Text.Trim()); F.Pro_Param.Add("TRUE");
                    switch (F.ShowDialog())
                    {
                        case DialogResult.OK:
                            {
                                DataGridViewRow R = F.dgv.SelectedRows[0]; T_TERM.Text = Conversions.ToString(R.Cells[0].Value); D_DUE.Value = CustomModule.SysDueDate(T_TERM.Text.Trim(), D_DATE.Value.Date);
                                break;
                            }

                        case DialogResult.Yes:
                            {
                                MyAddNewTerm();
                                break;
                            }
                    }
                    F = null;
                }
                else if (sender == B_CLA)
                {
                    DIALOG F = new DIALOG(); F.Pro_AddNew = true; F.Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_CLA"; F.Pro_Param.Add(T_CLA.Text.Trim()); F.Pro_Param.Add("TRUE");
                    switch (F.ShowDialog())
                    {
                        case DialogResult.OK:
                            {
                                DataGridViewRow R = F.dgv.SelectedRows[0]; T_CLA.Text = Conversions.ToString(R.Cells[0].Value); T_CLA_NAME.Text = Conversions.ToString(R.Cells[1].Value);
                                break;
                            }

                        case DialogResult.Yes:
                            {
                                MyAddNewClass(null);
                                break;
                            }
                    }
                    F = null;
                }
                else if (sender == B_CAR)
                {
                    DIALOG F = new DIALOG(); F.Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_CB_CAR"; F.Pro_Param.Add(T_CAR.Text.Trim());
                    if (F.ShowDialog() == DialogResult.OK)
                    {
                        DataGridViewRow R = F.dgv.SelectedRows[0];
                        T_CAR.Text = CustomClass.CustomModule.NullOK(R.Cells[0].Value);
                    }
                    F = null;
                }
            }
            catch (Exception ex)
            {
                M.Loading_Message(CustomClass.CustomModule.MSG_TYPE.ERROR, CustomClass.CustomModule.MSG_KEY.CUSTOM, ex.Message);
            }
        }

        public void TextBox_KeyPress(object sender, KeyPressEventArgs e)
        {
            try
            {
                if (e.KeyChar == '\r')
                {
                    int left = Conversions.ToInteger(NewLateBinding.LateGet(sender, null, "Left", new object[] { }, null, null, null));
                    if (sender == T_TERM) left = T_VEN.Left;

                    var temp = new SHOW();
                    temp.TopLevel = false;
                    temp.Pro_TextBox = (TextBox)sender;
                    temp.Anchor = AnchorStyles.Top | AnchorStyles.Bottom | AnchorStyles.Left | AnchorStyles.Right;
                    temp.Location = new Point(left, Conversions.ToInteger(NewLateBinding.LateGet(sender, null, "Bottom", new object[] { }, null, null, null)) - 1);
                    temp.Width = DGV.Right - left;

                    var dgv = temp.Controls["dgv"] as CustomDataGridView;

                    {
                        temp.FormClosing += Temp_Form_Closing;
                        dgv.CellDoubleClick += Temp_GridView_CellDoubleClick;
                        dgv.KeyDown += Temp_GridView_KeyDown;
                        temp.B_ADD.Click += Temp_AddNew;
                    }
                    if (sender == T_ID) { CTRL = CTRL_KEYPRESS.T_ID; temp.Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_AP_IN"; temp.Pro_Param.Add(T_ID.Text.Trim()); }
                    else if (sender == T_VEN) { CTRL = CTRL_KEYPRESS.T_VEN; temp.Pro_AddNew = true; temp.Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_VEN"; temp.Pro_Param.Add(T_VEN.Text.Trim()); temp.Pro_Param.Add("TRUE"); }
                    else if (sender == T_TERM) { CTRL = CTRL_KEYPRESS.T_TERM; temp.Pro_AddNew = true; temp.Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_PMT_TERM"; temp.Pro_Param.Add(T_TERM.Text.Trim()); temp.Pro_Param.Add("TRUE"); }
                    else if (sender == T_CLA) { CTRL = CTRL_KEYPRESS.T_CLA; temp.Pro_AddNew = true; temp.Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_CLA"; temp.Pro_Param.Add(T_CLA.Text.Trim()); temp.Pro_Param.Add("TRUE"); }
                    else if (sender == T_CAR) { CTRL = CTRL_KEYPRESS.T_CAR; temp.Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_CB_CAR"; temp.Pro_Param.Add(T_CAR.Text.Trim()); }

                    this.Controls.Add(temp);
                    temp.BringToFront();
                    temp.Show();
                    temp.DGV.Focus();
                    switch (temp.DGV.RowCount)
                    {
                        case 0:
                            {
                                temp.Close();
                                CustomClass.CustomModule.Loading_Message(CustomClass.CustomModule.MSG_TYPE.INFO, CustomClass.CustomModule.MSG_KEY.GRID_FOUND_NO);
                                break;
                            }

                        case 1:
                            {
                                DoubleClick_KeyPress(dgv);
                                break;
                            }
                    }
                    temp = null;
                }
            }
            catch (Exception ex)
            {
                M.Loading_Message(CustomClass.CustomModule.MSG_TYPE.ERROR, CustomClass.CustomModule.MSG_KEY.CUSTOM, ex.Message);
            }
        }


    }
}
