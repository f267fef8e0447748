/*
 * Checks a purchase document's header and grid against master tables before it is saved, then
 * rebuilds and writes its detail rows. Permission_Save returns true at the first failed check,
 * after it has shown a warning and moved the grid's current cell to the offending cell. It returns
 * false only when every check passes. Insert_Detail fills the Ds table through the Da adapter,
 * clears its rows and has the two mapping routines build the lines. It then adds the converted
 * discount, VAT and WHT amounts to the last matching tax lines, deletes the stored lines for the
 * document and writes the new ones.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using System.Windows.Forms;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using MySql.Data.MySqlClient;
using CustomClass;
using static CustomClass.CustomModule;

namespace Lib1
{
    public partial class AP_PR : Form
    {
        #region " Methods "

        /// <summary>
        /// Returns true to stop the save and false to allow it, so a caller must treat true as
        /// failure. A Type other than the two handled cases runs only the header checks.
        /// </summary>
        public bool Permission_Save(string Type)
        {
            #region " Check Input "

            // Each header check stops at the first failure, so the first invalid field is the one
            // reported.
            if (InvalidComboBox(C_TYPE, new[] { "Transaction Type" }))
                return true;

            // The employee must exist in the employee table with tin_inactive equal to 0.
            if (Conversions.ToBoolean(InvalidTextBoxDatabase(T_EMP, new[] { "Employee" }, "dorvolio_mt_emp", "var_id", new object[] {
                "var_id", "=", T_EMP.Text.Trim(),
                "AND",
                "tin_inactive", "=", 0 })))
                return true;

            // The header class is looked up only when SysClass returns true for its trimmed text.
            // Otherwise any value, including an empty one, passes.
            if (SysClass(T_CLA.Text.Trim()))
            {
                if (Conversions.ToBoolean(InvalidTextBoxDatabase(T_CLA, new[] { "Class" }, "dorvolio_mt_cla", "var_id", new object[] {
                    "var_id", "=", T_CLA.Text.Trim(),
                    "AND",
                    "tin_inactive", "=", 0 })))
                    return true;
            }

            if (InvalidLineNumber(DGV))
                return true;

            // Commits any pending cell edit before the grid's cells are read below, so a value
            // still being typed is checked too.
            DGV.EndEdit();
            DGV.Select();

            #endregion

            DataTable table;
            DataGridViewCell e;

            switch (Type)
            {
                case "Purchase Inventory":

                    #region " Check Input Detail "

                    // Each lookup loads only the ids whose tin_inactive is 0. A grid value that
                    // matches an inactive id therefore counts as not found.
                    table = GetTable("dorvolio_mt_ven", "var_id", null, new object[] { "tin_inactive", "=", 0 }, null, null);
                    // Rows.Find throws when the table has no primary key, so the key must be set
                    // before the search below.
                    table.PrimaryKey = new[] { table.Columns[0] };

                    // Rows with an empty vendor cell are skipped. The first row whose vendor is
                    // not in the table is reported, and its vendor cell becomes current.
                    e = DGV.Rows.Cast<DataGridViewRow>().Where(objDGVrow => objDGVrow.Cells["dgvtxt_vendor"].Value != null &&
                                                                            table.Rows.Find(objDGVrow.Cells["dgvtxt_vendor"].Value) == null)
                                        .Select(objDGVrow => objDGVrow.Cells["dgvtxt_vendor"])
                                        .FirstOrDefault();

                    if (e != null)
                    {
                        Loading_Message(CustomModule.MSG_TYPE.Warning, CustomModule.MSG_KEY.Datanot, new[] { "Vendor" });
                        DGV.CurrentCell = e;
                        return true;
                    }

                    table = GetTable("dorvolio_mt_ite", "var_id", null, new object[] { "tin_inactive", "=", 0 }, null, null);
                    table.PrimaryKey = new[] { table.Columns[0] };

                    // The same pattern as the vendor check, applied to the item number column.
                    e = DGV.Rows.Cast<DataGridViewRow>().Where(objDGVrow => objDGVrow.Cells["dgvtxt_itmnum"].Value != null &&
                                                                            table.Rows.Find(objDGVrow.Cells["dgvtxt_itmnum"].Value) == null)
                                        .Select(objDGVrow => objDGVrow.Cells["dgvtxt_itmnum"])
                                        .FirstOrDefault();

                    if (e != null)
                    {
                        Loading_Message(CustomModule.MSG_TYPE.Warning, CustomModule.MSG_KEY.Datanot, new[] { "Item" });
                        DGV.CurrentCell = e;
                        return true;
                    }

                    table = GetTable("dorvolio_mt_loc", "var_id", null, new object[] { "tin_inactive", "=", 0 }, null, null);
                    table.PrimaryKey = new[] { table.Columns[0] };

                    // The same pattern applied to the location column.
                    e = DGV.Rows.Cast<DataGridViewRow>().Where(objDGVrow => objDGVrow.Cells["dgvtxt_locnum"].Value != null &&
                                                                            table.Rows.Find(objDGVrow.Cells["dgvtxt_locnum"].Value) == null)
                                        .Select(objDGVrow => objDGVrow.Cells["dgvtxt_locnum"])
                                        .FirstOrDefault();

                    if (e != null)
                    {
                        Loading_Message(CustomModule.MSG_TYPE.Warning, CustomModule.MSG_KEY.Datanot, new[] { "Location" });
                        DGV.CurrentCell = e;
                        return true;
                    }

                    table = GetTable("dorvolio_mt_cla", "var_id", null, new object[] { "tin_inactive", "=", 0 }, null, null);
                    table.PrimaryKey = new[] { table.Columns[0] };

                    e = DGV.Rows.Cast<DataGridViewRow>().Where(objDGVrow => objDGVrow.Cells["dgvtxt_class"].Value != null &&
                                                                            table.Rows.Find(objDGVrow.Cells["dgvtxt_class"].Value) == null)
                                        .Select(objDGVrow => objDGVrow.Cells["dgvtxt_class"])
                                        .FirstOrDefault();

                    // An unknown class is reported only when SysClass returns true for that cell's
                    // value. Otherwise the row passes even though its class was not found.
                    if (e != null)
                    {
                        // Only the first row with an unknown class is examined. If SysClass
                        // returns false for it, the later rows are not checked and validation goes
                        // on.
                        if (SysClass(NullOK(e.Value)))
                        {
                            Loading_Message(CustomModule.MSG_TYPE.Warning, CustomModule.MSG_KEY.Datanot, new[] { "Class" });
                            DGV.CurrentCell = e;
                            return true;
                        }
                    }

                    // The unit table is keyed on the id and unit id pair, and no inactive filter
                    // is applied here.
                    table = GetTable("dorvolio_mt_ite_uom", "var_id, var_uomid", null, null, null, null);
                    table.PrimaryKey = new[] { table.Columns[0], table.Columns[1] };

                    // A row is checked only when its item, unit, vendor and location are all
                    // filled. For example, item A with unit BOX fails when no (A, BOX) row exists,
                    // even if item A has other units.
                    e = DGV.Rows.Cast<DataGridViewRow>().Where(objDGVrow =>
                                                                        objDGVrow.Cells["dgvtxt_itmnum"].Value != null &&
                                                                        objDGVrow.Cells["dgvtxt_uom"].Value != null &&
                                                                        objDGVrow.Cells["dgvtxt_vendor"].Value != null &&
                                                                        objDGVrow.Cells["dgvtxt_locnum"].Value != null &&
                                                                        table.Rows.Find(new[] { objDGVrow.Cells["dgvtxt_itmnum"].Value, objDGVrow.Cells["dgvtxt_uom"].Value }) == null)
                                        .Select(objDGVrow => objDGVrow.Cells["dgvtxt_uom"])
                                        .FirstOrDefault();

                    if (e != null)
                    {
                        Loading_Message(CustomModule.MSG_TYPE.Warning, CustomModule.MSG_KEY.Datanot, new[] { "Unit of Measure" });
                        DGV.CurrentCell = e;
                        return true;
                    }

                    // Receive Check
                    table = GetTable("dorvolio_sys_config T1", "T1.var_id", null, new object[] { "T1.var_id", "=", "RECEIVE", "AND", "T1.var_name", "=", "FALSE" }, null, null);

                    // The stored-line comparison runs only when the config table has a row whose
                    // var_id is RECEIVE and whose var_name is FALSE.
                    if (table.Rows.Count > 0)
                    {
                        // Loads the item lines already stored for this document, so the grid can
                        // be compared with them. The first four selected columns form the lookup
                        // key, which the tax lines after the last item line share with it.
                        table = GetTable("dorvolio_ap_pr_det T1", "T1.int_poline, T1.var_itemid, T1.var_locid, T1.var_uomid, T1.dou_orderqty, T1.dou_orderfoc",
                                         "T1.int_line", new object[] { "var_id", "=", T_ID.Text.Trim(), "AND", "T1.var_type", "=", "ITE" }, null, null);

                        // Rows.Find below is passed its four values in this column order: PO line,
                        // item, location, unit.
                        table.PrimaryKey = new[] { table.Columns[0], table.Columns[1], table.Columns[2], table.Columns[3] };

                        // Only grid rows with an item number take part in both comparisons, and
                        // both of them skip rows whose PO line is empty.
                        List<DataGridViewRow> List = DGV.Rows.Cast<DataGridViewRow>().Where(objDGVrow => objDGVrow.Cells["dgvtxt_itmnum"].Value != null)
                                          .ToList();

                        // First Check: Not found in DB
                        e = List.Where(objDGVrow => objDGVrow.Cells["dgvtxt_poline"].Value != null &&
                                                    table.Rows.Find(new[] { objDGVrow.Cells["dgvtxt_poline"].Value, objDGVrow.Cells["dgvtxt_itmnum"].Value,
                                                                            objDGVrow.Cells["dgvtxt_locnum"].Value, objDGVrow.Cells["dgvtxt_uom"].Value }) == null)
                                 .Select(objDGVrow => objDGVrow.Cells["dgvcmb_type"])
                                 .FirstOrDefault();

                        if (e != null)
                        {
                            Loading_Message(CustomModule.MSG_TYPE.Warning, CustomModule.MSG_KEY.Datanot, new[] { "PO Line" });
                            DGV.CurrentCell = e;
                            return true;
                        }

                        // Second Check: Order Qty Underflow
                        e = List.Where(objDGVrow =>
                                 {
                                     if (objDGVrow.Cells["dgvtxt_poline"].Value == null)
                                         return false;
                                     DataRow aFound = table.Rows.Find(new[] { objDGVrow.Cells["dgvtxt_poline"].Value, objDGVrow.Cells["dgvtxt_itmnum"].Value,
                                                                              objDGVrow.Cells["dgvtxt_locnum"].Value, objDGVrow.Cells["dgvtxt_uom"].Value });
                                     return aFound != null &&
                                            (CustomModule.ToDoubleNoRound(objDGVrow.Cells["dgvtxt_orderqty"].Value) < CustomModule.ToDoubleNoRound(aFound["dou_orderqty"]) ||
                                             CustomModule.ToDoubleNoRound(objDGVrow.Cells["dgvtxt_orderfoc"].Value) < CustomModule.ToDoubleNoRound(aFound["dou_orderfoc"]));
                                 })
                                 .Select(objDGVrow => objDGVrow.Cells["dgvcmb_type"])
                                 .FirstOrDefault();

                        if (e != null)
                        {
                            Loading_Message(CustomModule.MSG_TYPE.Warning, CustomModule.MSG_KEY.INVALID, new[] { "Qty" });
                            DGV.CurrentCell = e;
                            return true;
                        }
                    }

                    #endregion

                    break;

                case "Apply to GL Account":

                    #region " Check Input Detail "

                    // The GL case repeats the vendor and class checks, and it looks up the account
                    // column in place of item, location and unit.
                    table = GetTable("dorvolio_mt_ven", "var_id", null, new object[] { "tin_inactive", "=", 0 }, null, null);
                    table.PrimaryKey = new[] { table.Columns[0] };

                    e = DGV.Rows.Cast<DataGridViewRow>().Where(objDGVrow => objDGVrow.Cells["dgvtxt_vendor"].Value != null &&
                                                                            table.Rows.Find(objDGVrow.Cells["dgvtxt_vendor"].Value) == null)
                                        .Select(objDGVrow => objDGVrow.Cells["dgvtxt_vendor"])
                                        .FirstOrDefault();

                    if (e != null)
                    {
                        Loading_Message(CustomModule.MSG_TYPE.Warning, CustomModule.MSG_KEY.Datanot, new[] { "Vendor" });
                        DGV.CurrentCell = e;
                        return true;
                    }

                    table = GetTable("dorvolio_mt_acc", "var_id", null, new object[] { "tin_inactive", "=", 0 }, null, null);
                    table.PrimaryKey = new[] { table.Columns[0] };

                    e = DGV.Rows.Cast<DataGridViewRow>().Where(objDGVrow => objDGVrow.Cells["dgvtxt_accnum"].Value != null &&
                                                                            table.Rows.Find(objDGVrow.Cells["dgvtxt_accnum"].Value) == null)
                                        .Select(objDGVrow => objDGVrow.Cells["dgvtxt_accnum"])
                                        .FirstOrDefault();

                    if (e != null)
                    {
                        Loading_Message(CustomModule.MSG_TYPE.Warning, CustomModule.MSG_KEY.Datanot, new[] { "Account" });
                        DGV.CurrentCell = e;
                        return true;
                    }

                    table = GetTable("dorvolio_mt_cla", "var_id", null, new object[] { "tin_inactive", "=", 0 }, null, null);
                    table.PrimaryKey = new[] { table.Columns[0] };

                    e = DGV.Rows.Cast<DataGridViewRow>().Where(objDGVrow => objDGVrow.Cells["dgvtxt_class"].Value != null &&
                                                                            table.Rows.Find(objDGVrow.Cells["dgvtxt_class"].Value) == null)
                                        .Select(objDGVrow => objDGVrow.Cells["dgvtxt_class"])
                                        .FirstOrDefault();

                    if (e != null)
                    {
                        if (SysClass(NullOK(e.Value)))
                        {
                            Loading_Message(CustomModule.MSG_TYPE.Warning, CustomModule.MSG_KEY.Datanot, new[] { "Class" });
                            DGV.CurrentCell = e;
                            return true;
                        }
                    }

                    // A row that has an amount needs both an account and a vendor. The vendor cell
                    // is focused even when only the account is missing.
                    e = DGV.Rows.Cast<DataGridViewRow>().Where(objDGVrow => objDGVrow.Cells["dgvtxt_amount"].Value != null &&
                                                                            (objDGVrow.Cells["dgvtxt_accnum"].Value == null ||
                                                                             objDGVrow.Cells["dgvtxt_vendor"].Value == null))
                                        .Select(objDGVrow => objDGVrow.Cells["dgvtxt_vendor"])
                                        .FirstOrDefault();

                    if (e != null)
                    {
                        Loading_Message(CustomModule.MSG_TYPE.Warning, CustomModule.MSG_KEY.ColEmpty, new string[0]);
                        DGV.CurrentCell = e;
                        return true;
                    }

                    #endregion

                    break;
            }

            // Reached when all checks pass, and also when Type matches neither case.
            return false;
        }

        /// <summary>
        /// Builds every detail row for document Num from the grid and replaces the stored rows.
        /// C_TYPE must hold one of the two handled types, or Da and Ds are not set up here.
        /// </summary>
        public void Insert_Detail(string Num)
        {
            #region " Local Variables "

            switch (C_TYPE.Text.Trim())
            {
                case "Purchase Inventory":
                    // The adapter call receives Ds by ref and selects rows by var_id. The table
                    // name passed differs per type, while Ds.Tables[0] is used below in both
                    // cases.
                    Da = CustomModule.MySqlDataAdapter(new[] { "dorvolio_ap_pr_det" }, "AP_PR_PI", new[] { "var_id = @var_id" }, ref Ds);
                    break;

                case "Apply to GL Account":
                    Da = CustomModule.MySqlDataAdapter(new[] { "dorvolio_ap_pr_det" }, "AP_PR_GL", new[] { "var_id = @var_id" }, ref Ds);
                    break;
            }

            // Clear removes the rows without marking them deleted, so the adapter's Update issues
            // no deletes for them. The old rows are removed by DeleteTable further down.
            Ds.Tables[0].Rows.Clear();

            // These totals stay in the foreign amount, rounded to P_DEC_AMT_FOR digits, and are
            // passed unconverted to the mapping routines. The checked casts throw
            // OverflowException if a rounded decimal count falls outside the int range.
            double aVATTotal = CustomModule.ToDouble(T_VAT.T_1.Text.Trim(), checked((int)Math.Round(P_DEC_AMT_FOR)));
            double aWHTTotal = CustomModule.ToDouble(T_WHT.T_1.Text.Trim(), checked((int)Math.Round(P_DEC_AMT_FOR)));
            // Both variables hold the last grid row with a vendor value, or null when no row has
            // one.
            DataGridViewRow aLastLine = DGV.Rows.Cast<DataGridViewRow>().Where(objDGVrow => objDGVrow.Cells["dgvtxt_vendor"].Value != null).LastOrDefault();
            DataGridViewRow aLastLine1 = DGV.Rows.Cast<DataGridViewRow>().Where(objDGVrow => objDGVrow.Cells["dgvtxt_vendor"].Value != null).LastOrDefault();

            // A rate of zero or below is replaced with 1, so amounts keep their foreign value in
            // that case.
            double aRate = CustomModule.ToDoubleNoRound(T_RATE1.Text.Trim()) <= 0 ? 1 : CustomModule.ToDoubleNoRound(T_RATE1.Text.Trim());
            // The foreign amount is rounded to P_DEC_AMT_FOR digits, multiplied by the rate and
            // rounded again to P_DEC_AMT_FUN digits. For example, 10.005 with 2 foreign digits,
            // rate 1.5 and 2 functional digits gives 10.01 × 1.5 = 15.015, which rounds to about
            // 15.02.
            double aDisc = checked(CustomModule.ToDouble(CustomModule.ToDouble(T_DISC.T_1.Text.Trim(), (int)Math.Round(P_DEC_AMT_FOR)) *
                aRate, (int)Math.Round(P_DEC_AMT_FUN)
            ));

            double aVAT = checked(CustomModule.ToDouble(CustomModule.ToDouble(T_VAT.T_1.Text.Trim(), (int)Math.Round(P_DEC_AMT_FOR)) *
                aRate, (int)Math.Round(P_DEC_AMT_FUN)
            ));

            double aWHT = checked(CustomModule.ToDouble(CustomModule.ToDouble(T_WHT.T_1.Text.Trim(), (int)Math.Round(P_DEC_AMT_FOR)) *
                aRate, (int)Math.Round(P_DEC_AMT_FUN)
            ));
            #endregion

            #region " Mapping Tax in Table "
            switch (C_TYPE.Text.Trim())
            {
                case "Purchase Inventory":
                    {
                        // The counter starts at the highest PO line in the grid. It is passed by
                        // ref, so any change made by one row's mapping carries over to the next
                        // row.
                        int aCNT = Conversions.ToInteger(DGV.Rows.Cast<DataGridViewRow>().Max(objDGVrow => objDGVrow.Cells["dgvtxt_poline"].Value));

                        // Only rows whose vendor cell has a Tag are mapped. Rows with a vendor
                        // value but no Tag are left out of the saved lines.
                        DGV.Rows.Cast<DataGridViewRow>().Where(objDGVrow => objDGVrow.Cells["dgvtxt_vendor"].Tag != null)
                                                        .ToList()
                                                        .ForEach(objDGVrow => Mapping_Detail_PI(objDGVrow, Num, ref aCNT, aVATTotal, aWHTTotal,
                                                                                                aLastLine, aLastLine1, aRate, aDisc, aVAT, aWHT));
                        break;
                    }

                case "Apply to GL Account":
                    {
                        // In the GL case the counter starts from the highest value in the line
                        // column, not the PO line column.
                        int aCNT = Conversions.ToInteger(DGV.Rows.Cast<DataGridViewRow>().Max(objDGVrow => objDGVrow.Cells["dgvtxt_line"].Value));

                        DGV.Rows.Cast<DataGridViewRow>().Where(objDGVrow => objDGVrow.Cells["dgvtxt_vendor"].Tag != null)
                                                        .ToList()
                                                        .ForEach(objDGVrow => Mapping_Detail_GL(objDGVrow, Num, ref aCNT, aVATTotal, aWHTTotal,
                                                                                                aLastLine, aLastLine1, aRate, aDisc, aVAT, aWHT));
                        break;
                    }

                default:

                    break;
            }
            #endregion

            #region " Mapping Discount "

            // The whole discount goes onto the last TXD row with a non-zero amount. For example,
            // funsub 100 and fundisdol 5 with aDisc 3 give fundisdol 8 and funnet 92. When no such
            // row exists, the discount is not added anywhere.
            if (aDisc != 0)
            {
                DataRow aDTable = Ds.Tables[0].Rows.Cast<DataRow>().Where(objRow => string.CompareOrdinal(Conversions.ToString(objRow["var_type"]), "TXD") == 0 && Conversions.ToDouble(objRow["dou_amount"]) != 0).LastOrDefault();

                if (aDTable != null)
                {
                    aDTable["dou_fundisdol"] = CustomModule.ToDouble(Operators.AddObject(aDTable["dou_fundisdol"], aDisc), checked((int)Math.Round(P_DEC_AMT_FUN)));
                    // The net is recomputed from the updated discount so that it stays equal to
                    // funsub minus fundisdol.
                    aDTable["dou_funnet"] = CustomModule.ToDouble(Operators.SubtractObject(aDTable["dou_funsub"], aDTable["dou_fundisdol"]), checked((int)Math.Round(P_DEC_AMT_FUN)));
                }
            }

            #endregion

            #region " Mapping VAT "

            if (aVAT != 0)
            {
                // The converted VAT is added to dou_funtaxdol of the last TXV row with a non-zero
                // amount. With no such row it is dropped.
                DataRow aVTable = Ds.Tables[0].Rows.Cast<DataRow>().Where(objRow => string.CompareOrdinal(Conversions.ToString(objRow["var_type"]), "TXV") == 0 && Conversions.ToDouble(objRow["dou_amount"]) != 0).LastOrDefault();
                if (aVTable != null) aVTable["dou_funtaxdol"] = CustomModule.ToDouble(Operators.AddObject(aVTable["dou_funtaxdol"], aVAT), checked((int)Math.Round(P_DEC_AMT_FUN)));
            }

            #endregion

            #region " Mapping WHT "

            if (aWHT != 0)
            {
                // The converted WHT is added to dou_funtaxdol1 of the last TXW row with a non-zero
                // amount. With no such row it is dropped.
                DataRow aWTable = Ds.Tables[0].Rows.Cast<DataRow>().Where(objRow => string.CompareOrdinal(Conversions.ToString(objRow["var_type"]), "TXW") == 0 && Conversions.ToDouble(objRow["dou_amount"]) != 0).LastOrDefault();
                if (aWTable != null) aWTable["dou_funtaxdol1"] = CustomModule.ToDouble(Operators.AddObject(aWTable["dou_funtaxdol1"], aWHT), checked((int)Math.Round(P_DEC_AMT_FUN)));
            }

            #endregion

            #region " Updating Database "
            // The stored rows for Num are removed first. The rows added to Ds after the clear are
            // written as inserts, so the old rows would otherwise remain beside them.
            DeleteTable("dorvolio_ap_pr_det", new object[] { "var_id", "=", Num });

            // The command builder generates the insert, update and delete commands from the
            // adapter's select command, and it must exist before Update runs.
            MySqlCommandBuilder Builder = new MySqlCommandBuilder(Da[0]);
            Da[0].Update(Ds.Tables[0]);
            #endregion
        }

        #endregion
    }
}
