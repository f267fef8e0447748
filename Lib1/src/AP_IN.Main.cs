using System;
using System.Data;
using System.Linq;
using System.Windows.Forms;
using CustomClass;
using Microsoft.VisualBasic;
using M = CustomClass.CustomModule;

namespace Lib1
{
    /// <summary>
    /// A purchase / receive inventory document (dorvolio_ap_in, its lines dorvolio_ap_in_det) of a
    /// vendor: Open when saved, then Posted, then Paid. VAT falls on the lines that are not a
    /// service and WHT on the services, at the rates of the settings VAT_RATE and WHT_RATE.
    /// </summary>
    public partial class AP_IN
    {
        internal bool Tax_Bf_Disc;
        internal double P_DEC_AMT_FOR = 2;
        private readonly string TableName, Field, OrderBy;
        private readonly Control[] Ctr;
        private readonly object[] Cond = null;
        internal enum CTRL_KEYPRESS { T_ID, T_VEN, T_TERM, T_CLA, T_CAR }
        private CTRL_KEYPRESS CTRL;

        public AP_IN()
        {
            InitializeComponent();
            Tax_Bf_Disc = Config("TAX_BF_DISC") == "TRUE";
            TXT_HIDE[1].Text = Config("VAT_RATE");
            TXT_HIDE[2].Text = Config("WHT_RATE");
            TableName = "dorvolio_ap_in T1 LEFT JOIN dorvolio_mt_ven T2 ON T2.var_id = T1.var_venid LEFT JOIN dorvolio_mt_cla T3 ON T3.var_id = T1.var_claid";
            OrderBy = "T1.var_id";
            Field = "T1.var_id, T1.var_type, T1.var_status, COALESCE(T1.var_venid, ''), COALESCE(T2.var_name, ''), COALESCE(T1.var_termid, ''), T1.dat_date, T1.dat_due, " +
                    "COALESCE(T1.var_cur, ''), COALESCE(T1.var_claid, ''), COALESCE(T3.var_name, ''), COALESCE(T1.var_carid, '')";
            Ctr = new Control[] { T_ID, C_TYPE, L_STATUS, T_VEN, T_VEN_NAME, T_TERM, D_DATE, D_DUE, T_CUR, T_CLA, T_CLA_NAME, T_CAR };
            MyEnable(false);
        }

        private static string Config(string id) => M.NullOK(M.GetTable("dorvolio_sys_config", "var_name", null, new object[] { "var_id", "=", id }).AsEnumerable().Select(r => r[0]).FirstOrDefault());

        private void MyEnable(bool enable)
        {
            M.EnableCtrl(enable, T_VEN, B_VEN, T_TERM, B_TERM, T_CLA, B_CLA, T_CAR, B_CAR, D_DATE, D_DUE, DGV);
            M.EnableCtrl(enable, M_SAVE, M_DELETE, M_PRINT, M_PAID, M_COPY_1, M_ACTION, M_ACTION_1, M_ACTION_2, M_VIEW, M_ADD_COST, M_ATTACH);
        }

        /// <summary>Total and after-discount amounts of a line of items: quantity × price, less the discount %.</summary>
        private void Calculate_Row(DataGridViewRow r)
        {
            if (!DGV.Columns.Contains("Qty")) return;
            double total = M.ToDouble(M.ToDouble(r.Cells["Qty"].Value) * M.ToDouble(r.Cells["Price"].Value), (int)P_DEC_AMT_FOR);
            r.Cells["Total"].Value = total;
            r.Cells["After Disc"].Value = M.ToDouble(total * (1 - M.ToDouble(r.Cells["Disc %"].Value) / 100d), (int)P_DEC_AMT_FOR);
        }

        private void DGV_CellValueChanged(object sender, DataGridViewCellEventArgs e)
        {
            if (e.RowIndex < 0) return;
            string name = DGV.Columns[e.ColumnIndex].Name;
            if (name == "Total" || name == "After Disc") return;
            if (name == "Qty" || name == "Price" || name == "Disc %") Calculate_Row(DGV.Rows[e.RowIndex]);
            Calculate_Tax();
        }

        /// <summary>The sub-total of the lines and the net amount: sub-total + VAT − WHT.</summary>
        public void Calculate_Master()
        {
            string column = C_TYPE.Text.Trim() == "Apply to GL Account" ? "Amount" : "After Disc";
            int dec = (int)P_DEC_AMT_FOR;
            double sub = DGV.Columns.Contains(column) ? DGV.Rows.Cast<DataGridViewRow>().Sum(r => M.ToDouble(r.Cells[column].Value, dec)) : 0;
            T_SUB.T_1.Text = M.ToDoubleFormat(sub, dec);
            T_NET.T_1.Text = M.ToDoubleFormat(sub + M.ToDouble(M.ToDFNum(T_VAT.T_1.Text)) - M.ToDouble(M.ToDFNum(T_WHT.T_1.Text)), dec);
        }

        /// <summary>Shows the lines of document id (the grid is laid out for its type) and what may be done with it in its status.</summary>
        public void Pagination(string id, string type)
        {
            DGV.Rows.Clear();
            if (!M.Exist("dorvolio_ap_in", "var_id", new object[] { "var_id", "=", id }, new string[0], false)) return;
            foreach (DataRow r in M.GetProcedure("DORVOLIO_PRO_LOAD_AP_IN", "P1", id, "P2", type).Tables[0].Rows) DGV.Rows.Add(r.ItemArray);
            MyCurrency(1);
            Calculate_Tax();
            M_SAVE.Tag = "SAVE";
            MyEnable(true);
            M.EnableCtrl(L_STATUS.Text == "Open", M_SAVE, M_DELETE, M_ACTION_1, DGV);
            M.EnableCtrl(L_STATUS.Text == "Posted", M_ACTION_2, M_PAID);
            M.MyAttachFile("AP_IN\\" + id, L_STATUS.Text, M_ATTACH);
        }

        /// <summary>Shows document id: the next move from the place before it.</summary>
        private void MyShow(string id)
        {
            M.ARR_INDEX[(int)M.OFFSET.RANK_END] = M.INDEX_NUM("dorvolio_ap_in", id);
            B_N.PerformClick();
        }

        public void Click_New()
        {
            MyEnable(true);
            M.ClearCtrl(new Control[] { T_VEN, T_VEN_NAME, T_TERM, T_CLA, T_CLA_NAME, T_CAR, L_STATUS, D_DATE, D_DUE, DGV }, true);
            T_ID.Text = "***NEW***";
            M_SAVE.Tag = "";
            M.ARR_INDEX[(int)M.OFFSET.RANK_END] = -1;
            if (C_TYPE.SelectedIndex < 0) C_TYPE.SelectedIndex = 0;
            T_CUR.Text = Config("FUN_CUR");
            MyCurrency(1);
            Calculate_Tax();
            M.EnableCtrl(false, M_DELETE, M_PRINT, M_PAID, M_COPY_1, M_ACTION, M_VIEW, M_ADD_COST, M_ATTACH);
        }

        public void Click_Save()
        {
            bool isNew = M.NullOK(M_SAVE.Tag) == "";
            if (M.MyPermission(M.FrmRep.AP, isNew ? M.Permission.ADD : M.Permission.EDIT, "AP_IN")) return;
            if (M.InvalidComboBox(C_TYPE, "Transaction Type")) return;
            if (M.InvalidTextBoxDatabase(T_VEN, new[] { "Vendor" }, "dorvolio_mt_ven", "var_id", new object[] { "var_id", "=", T_VEN.Text.Trim(), "AND", "tin_inactive", "=", 0 })) return;
            if (M.SysClass(T_CLA.Text) && M.InvalidTextBoxDatabase(T_CLA, new[] { "Class" }, "dorvolio_mt_cla", "var_id", new object[] { "var_id", "=", T_CLA.Text.Trim(), "AND", "tin_inactive", "=", 0 })) return;
            DGV.EndEdit();
            try
            {
                string id = T_ID.Text.Trim();
                if (isNew)
                {
                    if (id == "***NEW***") id = M.NullOK(M.GetFunction("DORVOLIO_FUN_PREFIX", "P1", "AP-IN", "P2", 1));
                    if (M.Exist("dorvolio_ap_in", "var_id", new object[] { "var_id", "=", id }, new[] { "document", id }, true)) return;
                }
                M.DeleteTable("dorvolio_ap_in_det", "var_id", "=", id);
                bool gl = C_TYPE.Text == "Apply to GL Account";
                foreach (DataGridViewRow r in DGV.Rows.Cast<DataGridViewRow>().Where(r => !r.IsNewRow))
                {
                    object Cell(string name) => DGV.Columns.Contains(name) ? r.Cells[name].Value : null;
                    M.InsertTable("dorvolio_ap_in_det", "var_id", id, "int_line", r.Index + 1, "tin_serv", M.ToBoolean(r.Cells[0].Value), "var_itemid", Cell("Item ID"),
                                  "var_accid", Cell("Account"), "var_desc", Cell("Description"), "var_locid", Cell("Location"), "var_uomid", Cell("UOM"), "dou_qty", M.ToDouble(Cell("Qty")),
                                  "dou_price", M.ToDouble(Cell("Price")), "dou_total", M.ToDouble(Cell("Total")), "dou_discper", M.ToDouble(Cell("Disc %")),
                                  "dou_afterdisc", M.ToDouble(Cell("After Disc")), "dou_amount", M.ToDouble(Cell(gl ? "Amount" : "After Disc")));
                }
                object[] header = { "var_type", C_TYPE.Text, "var_venid", T_VEN.Text.Trim(), "var_termid", T_TERM.Text.Trim(), "dat_date", D_DATE.Value.Date, "dat_due", D_DUE.Value.Date,
                                    "var_cur", T_CUR.Text.Trim(), "var_claid", T_CLA.Text.Trim(), "var_carid", T_CAR.Text.Trim(), "dou_sub", M.ToDouble(M.ToDFNum(T_SUB.T_1.Text)),
                                    "dou_vat", M.ToDouble(M.ToDFNum(T_VAT.T_1.Text)), "dou_wht", M.ToDouble(M.ToDFNum(T_WHT.T_1.Text)), "dou_net", M.ToDouble(M.ToDFNum(T_NET.T_1.Text)) };
                if (isNew)
                    M.InsertTable("dorvolio_ap_in", new object[] { "var_id", id, "var_status", "Open", "var_create", M.UID, "dat_create", DateTime.Now }.Concat(header).ToArray());
                else
                    M.UpdateTable("dorvolio_ap_in", new object[] { "var_id", "=", id }, header.Concat(new object[] { "var_modify", M.UID, "dat_modify", DateTime.Now }).ToArray());
                M.Loading_Message(M.MSG_TYPE.INFO, isNew ? M.MSG_KEY.SAVED : M.MSG_KEY.UPDATED, "document", id);
                MyShow(id);
            }
            catch (Exception ex)
            {
                M.Loading_Message(M.MSG_TYPE.ERROR, M.MSG_KEY.CUSTOM, ex.Message);
            }
        }

        public void Click_Delete()
        {
            string id = T_ID.Text.Trim();
            if (M.MyPermission(M.FrmRep.AP, M.Permission.DELETE, "AP_IN")) return;
            if (!M.Loading_Message(M.MSG_TYPE.CON, M.MSG_KEY.DELETE, "document", id)) return;
            M.DeleteTable("dorvolio_ap_in_det", "var_id", "=", id);
            M.DeleteTable("dorvolio_ap_in", "var_id", "=", id);
            M.Loading_Message(M.MSG_TYPE.INFO, M.MSG_KEY.DELETED, "document", id);
            MyShow(id);
        }

        public void Click_Preview()
        {
            if (M.MyPermission(M.FrmRep.AP, M.Permission.Print, "AP_IN")) return;
            var view = new Rep1.CrystalView { RepPath = Application.StartupPath + "\\File\\RPT\\DORVOLIO_AP_IN.RPT", MdiParent = M.F };
            view.Value.Add(T_ID.Text.Trim());
            view.Show();
        }

        /// <summary>Sets the status of document id (Posted, Open, Paid) and shows it again.</summary>
        private void SetStatus(string id, string status, M.Permission right)
        {
            if (M.MyPermission(M.FrmRep.AP, right, "AP_IN")) return;
            M.UpdateTable("dorvolio_ap_in", new object[] { "var_id", "=", id }, "var_status", status, "tin_paid", status == "Paid" ? 1 : 0, "var_modify", M.UID, "dat_modify", DateTime.Now);
            M.Loading_Message(M.MSG_TYPE.INFO, M.MSG_KEY.UPDATED, "document", id);
            MyShow(id);
        }

        public void Click_Paid(string id) => SetStatus(id, "Paid", M.Permission.EDIT);
        public void Click_Post() => SetStatus(T_ID.Text.Trim(), "Posted", M.Permission.Post);
        public void Click_Post_Delete() => SetStatus(T_ID.Text.Trim(), "Open", M.Permission.Post);

        public void Click_Copy_To()
        {
            T_ID.Text = "***NEW***"; M_SAVE.Tag = ""; L_STATUS.Text = "";
            M.ARR_INDEX[(int)M.OFFSET.RANK_END] = -1;
            MyEnable(true);
            M.EnableCtrl(false, M_DELETE, M_PRINT, M_PAID, M_COPY_1, M_ACTION, M_VIEW, M_ADD_COST, M_ATTACH);
        }

        /// <summary>Loads the document picked, then keeps this one's number: saving writes its content here.</summary>
        public void Click_Copy_From()
        {
            string id = T_ID.Text.Trim(), status = L_STATUS.Text;
            object tag = M_SAVE.Tag;
            var F = new DIALOG { Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_AP_IN" };
            F.Pro_Param.Add("");
            if (F.ShowDialog() != DialogResult.OK) return;
            MyShow(M.NullOK(F.dgv.SelectedRows[0].Cells[0].Value));
            Click_Copy_To();
            if (M.NullOK(tag) != "") { T_ID.Text = id; M_SAVE.Tag = tag; L_STATUS.Text = status; }
        }

        /// <summary>The payments that apply this document.</summary>
        public void Click_View()
        {
            var F = new DIALOG { Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_AP_IN_PAY", Text = "Payments of " + T_ID.Text.Trim() };
            F.Pro_Param.Add(T_ID.Text.Trim());
            F.ShowDialog();
        }

        /// <summary>Adds the item lines of this vendor on a purchase request picked from its list.</summary>
        public void Click_PO()
        {
            var F = new DIALOG { Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_AP_PR" };
            F.Pro_Param.Add("");
            if (F.ShowDialog() != DialogResult.OK) return;
            DataTable lines = M.GetTable("dorvolio_ap_pr_det T1 LEFT JOIN dorvolio_mt_ite T2 ON T2.var_id = T1.var_itemid", "T1.var_itemid, T2.var_name, T1.var_locid, T1.var_uomid, T1.dou_orderqty, T1.dou_price",
                                         "T1.int_line", new object[] { "T1.var_id", "=", F.dgv.SelectedRows[0].Cells[0].Value, "AND", "T1.var_type", "=", "ITE", "AND", "T1.var_venid", "=", T_VEN.Text.Trim() });
            foreach (DataRow r in lines.Rows)
                Calculate_Row(DGV.Rows[DGV.Rows.Add(false, r[0], r[1], r[2], r[3], r[4], r[5])]);
            Calculate_Tax();
        }

        /// <summary>A new additional costing document of the same vendor.</summary>
        public void Click_AddCost()
        {
            var keep = new[] { T_VEN, T_VEN_NAME, T_TERM, T_CUR, T_CLA, T_CLA_NAME }.Select(t => t.Text).ToArray();
            Click_New();
            C_TYPE.SelectedIndex = 1;
            var boxes = new[] { T_VEN, T_VEN_NAME, T_TERM, T_CUR, T_CLA, T_CLA_NAME };
            for (int i = 0; i < boxes.Length; i++) boxes[i].Text = keep[i];
            D_DUE.Value = M.SysDueDate(T_TERM.Text.Trim(), D_DATE.Value.Date);
        }

        /// <summary>A new document of the type of the menu item.</summary>
        public void Click_Transaction(ToolStripMenuItem item)
        {
            Click_New();
            C_TYPE.SelectedIndex = Array.IndexOf(new[] { M_T1, M_T2, M_T3 }, item);
        }

        /// <summary>The decimals of amounts in the document's currency.</summary>
        public void MyCurrency(int mode)
        {
            DataTable dec = M.GetProcedure("DORVOLIO_PRO_LOAD_CUR_RATE_DEC", "P1", "", "P2", T_CUR.Text.Trim()).Tables[0];
            P_DEC_AMT_FOR = dec.Rows.Count > 0 ? M.ToDouble(dec.Rows[0]["int_amt"]) : 2;
        }

        /// <summary>Asks a code and a name, and adds them to Table: the code and the name, or null when no new code was given.</summary>
        private static string[] AddNew(string noun, string table, params object[] more)
        {
            string id = Interaction.InputBox(noun + " ID", M.AppMsg).Trim();
            if (id == "" || M.Exist(table, "var_id", new object[] { "var_id", "=", id }, new[] { noun, id }, true)) return null;
            string name = Interaction.InputBox(noun + " Name", M.AppMsg).Trim();
            M.InsertTable(table, new object[] { "var_id", id, "var_name", name }.Concat(more).ToArray());
            return new[] { id, name };
        }

        public void MyAddNewVendor()
        {
            string[] added = AddNew("Vendor", "dorvolio_mt_ven", "var_cur", Config("FUN_CUR"));
            if (added == null) return;
            T_VEN.Text = added[0]; T_VEN_NAME.Text = added[1];
        }

        public void MyAddNewTerm()
        {
            string[] added = AddNew("Payment Term", "dorvolio_mt_pmt_term");
            if (added == null) return;
            T_TERM.Text = added[0]; D_DUE.Value = M.SysDueDate(added[0], D_DATE.Value.Date);
        }

        public void MyAddNewClass(object sender)
        {
            string[] added = AddNew("Class", "dorvolio_mt_cla");
            if (added == null) return;
            T_CLA.Text = added[0]; T_CLA_NAME.Text = added[1];
        }

        public void Temp_Form_Closing(object sender, FormClosingEventArgs e)
        {
            (CTRL == CTRL_KEYPRESS.T_ID ? T_ID : CTRL == CTRL_KEYPRESS.T_VEN ? T_VEN : CTRL == CTRL_KEYPRESS.T_TERM ? T_TERM : CTRL == CTRL_KEYPRESS.T_CLA ? T_CLA : T_CAR).Focus();
        }

        public void Temp_GridView_CellDoubleClick(object sender, DataGridViewCellEventArgs e)
        {
            if (e.RowIndex != -1 && e.ColumnIndex != -1) DoubleClick_KeyPress((CustomDataGridView)sender);
        }

        public void Temp_GridView_KeyDown(object sender, KeyEventArgs e)
        {
            if (e.KeyCode == Keys.Enter) DoubleClick_KeyPress((CustomDataGridView)sender);
        }

        public void Temp_AddNew(object sender, EventArgs e)
        {
            (Controls["SHOW"] as Form)?.Close();
            if (CTRL == CTRL_KEYPRESS.T_VEN) MyAddNewVendor();
            else if (CTRL == CTRL_KEYPRESS.T_TERM) MyAddNewTerm();
            else if (CTRL == CTRL_KEYPRESS.T_CLA) MyAddNewClass(null);
        }

        /// <summary>Takes the row picked in the inline list into the box that opened it.</summary>
        public void DoubleClick_KeyPress(CustomDataGridView dgv)
        {
            if (dgv.SelectedRows.Count == 0) return;
            DataGridViewRow R = dgv.SelectedRows[0];
            switch (CTRL)
            {
                case CTRL_KEYPRESS.T_ID:
                    MyShow(M.NullOK(R.Cells[0].Value));
                    break;
                case CTRL_KEYPRESS.T_VEN:
                    T_VEN.Text = M.NullOK(R.Cells[0].Value); T_VEN_NAME.Text = M.NullOK(R.Cells[1].Value); T_TERM.Text = M.NullOK(R.Cells["Payment Term"].Value);
                    D_DUE.Value = M.SysDueDate(T_TERM.Text.Trim(), D_DATE.Value.Date); T_CUR.Text = M.NullOK(R.Cells["Currency"].Value); MyCurrency(2); Calculate_Master();
                    break;
                case CTRL_KEYPRESS.T_TERM:
                    T_TERM.Text = M.NullOK(R.Cells[0].Value); D_DUE.Value = M.SysDueDate(T_TERM.Text.Trim(), D_DATE.Value.Date);
                    break;
                case CTRL_KEYPRESS.T_CLA:
                    T_CLA.Text = M.NullOK(R.Cells[0].Value); T_CLA_NAME.Text = M.NullOK(R.Cells[1].Value);
                    break;
                default:
                    T_CAR.Text = M.NullOK(R.Cells[0].Value);
                    break;
            }
            (Controls["SHOW"] as Form)?.Close();
        }
    }
}
