using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using System;
using System.Data;
using System.Diagnostics;
using System.Linq;
using System.Runtime.CompilerServices;
using System.Windows.Forms;

namespace Lib1
{
    public partial class AP_RF : Form
    {
        /// <summary>
        /// Accumulates three running totals over grid rows; Owner must be set before AddRow runs,
        /// since every conversion reads Owner.P_DEC_AMT_FOR.
        /// </summary>
        internal class TotalsClosure
        {
            public double AppliedTotal;
            public double AdjustTotal;
            public double AmountTotal;
            public AP_RF Owner;
            [DebuggerNonUserCode()]
            public TotalsClosure()
            {
            }

            /// <summary>
            /// Copies all four fields from other; a null other leaves the totals at zero and Owner
            /// null.
            /// </summary>
            [DebuggerNonUserCode()]
            public TotalsClosure(AP_RF.TotalsClosure other)
            {
                if (other is null)
                {
                }
                else
                {
                    AmountTotal = other.AmountTotal;
                    AppliedTotal = other.AppliedTotal;
                    AdjustTotal = other.AdjustTotal;
                    Owner = other.Owner;
                }
            }

            [SpecialName()]
            public void AddRow(DataGridViewRow r)
            {
                // Each cell value is converted, added, and the sum converted again with
                // P_DEC_AMT_FOR, so the conversion is applied to the running total after every
                // row, not only to each cell.
                AmountTotal = CustomClass.CustomModule.ToDouble(AmountTotal + CustomClass.CustomModule.ToDouble(r.Cells[5].Value, Owner.P_DEC_AMT_FOR), Owner.P_DEC_AMT_FOR);
                AppliedTotal = CustomClass.CustomModule.ToDouble(AppliedTotal + CustomClass.CustomModule.ToDouble(r.Cells[8].Value, Owner.P_DEC_AMT_FOR), Owner.P_DEC_AMT_FOR);
                AdjustTotal = CustomClass.CustomModule.ToDouble(AdjustTotal + CustomClass.CustomModule.ToDouble(r.Cells[9].Value, Owner.P_DEC_AMT_FOR), Owner.P_DEC_AMT_FOR);
            }
        }

        /// <summary>
        /// Predicate over DataRows that pairs a table row with the grid row held in Row.
        /// </summary>
        internal class RowNumberMatcher
        {
            public DataGridViewRow Row;
            [DebuggerNonUserCode()]
            public RowNumberMatcher()
            {
            }

            [DebuggerNonUserCode()]
            public RowNumberMatcher(AP_RF.RowNumberMatcher other)
            {
                if (other is object)
                    Row = other.Row;
            }

            [SpecialName()]
            public bool MatchesRowNumber(DataRow rd1)
            {
                // The last argument false selects binary comparison, so a string var_num must
                // match the column-0 value exactly, including case; numeric values are compared
                // after VB conversion.
                return Operators.ConditionalCompareObjectEqual(rd1["var_num"], Row.Cells[0].Value, false);
            }
        }

        internal class KeyMatcher
        {
            public string Key;
            [DebuggerNonUserCode()]
            public KeyMatcher()
            {
            }

            [DebuggerNonUserCode()]
            public KeyMatcher(AP_RF.KeyMatcher other)
            {
                if (other is object)
                    Key = other.Key;
            }

            [SpecialName()]
            public bool MatchesKey(DataGridViewRow r)
            {
                // Both sides are lowered before a binary compare, which makes the key match
                // case-insensitive; Key must be set first or ToLower throws
                // NullReferenceException.
                return Operators.CompareString(CustomClass.CustomModule.NullOK(r.Cells[0].Value).ToLower(), Key.ToLower(), false) == 0;
            }
        }

        /// <summary>
        /// Tests grid rows against Table; Rows.Find needs Table to have a primary key, and the two
        /// methods below expect keys of different widths.
        /// </summary>
        internal class RowFilterClosure
        {
            public DataTable Table;
            public AP_RF Owner;
            [DebuggerNonUserCode()]
            public RowFilterClosure()
            {
            }

            [DebuggerNonUserCode()]
            public RowFilterClosure(AP_RF.RowFilterClosure other)
            {
                if (other is null)
                {
                }
                else
                {
                    Table = other.Table;
                    Owner = other.Owner;
                }
            }

            [SpecialName()]
            public bool IsUnlistedWithBalance(DataGridViewRow r)
            {
                bool e = !r.IsNewRow;
                DataRowCollection o = Table.Rows;
                // The Find key pairs column 0 with the trimmed T_CUS text, so Table needs a
                // two-column primary key in exactly that order.
                var c = new object[] { r.Cells[0].Value, Owner.T_CUS.Text.Trim() };
                // The non-short-circuit & evaluates every part, the Find included, even for the
                // new row; the result is true only when the row is not new, no table row matches,
                // and applied plus adjust is above zero, e.g. 100 applied and -100 adjust gives 0
                // and fails.
                return e & Information.IsNothing(o.Find(c)) & CustomClass.CustomModule.ToDouble(CustomClass.CustomModule.ToDouble(r.Cells[8].Value, Owner.P_DEC_AMT_FOR) + CustomClass.CustomModule.ToDouble(r.Cells[9].Value, Owner.P_DEC_AMT_FOR), Owner.P_DEC_AMT_FOR) > 0d;
            }

            /// <summary>
            /// True when applied plus adjust is above column 5 of the matching table row, e.g. 60
            /// applied plus 50 adjust is 110 against 100 listed, so true.
            /// </summary>
            [SpecialName()]
            public bool ExceedsListedAmount(DataGridViewRow r)
            {
                // Looks up by column 0 alone, so Table here needs a one-column primary key.
                DataRow c = Table.Rows.Find(r.Cells[0].Value);
                // A key with no table row counts as exceeding, and this branch does not exclude
                // the new row.
                if (Information.IsNothing(c))
                    return true;
                else
                    return !r.IsNewRow & CustomClass.CustomModule.ToDouble(CustomClass.CustomModule.ToDouble(r.Cells[8].Value, Owner.P_DEC_AMT_FOR) + CustomClass.CustomModule.ToDouble(r.Cells[9].Value, Owner.P_DEC_AMT_FOR), Owner.P_DEC_AMT_FOR) > CustomClass.CustomModule.ToDouble(c[5], Owner.P_DEC_AMT_FOR);
            }

            /// <summary>
            /// Matches DT_TEMP rows that belong both to the current document (var_id equal to
            /// trimmed T_ID text) and to the grid row in Row (var_num equal to column 0).
            /// </summary>
            internal class TempRowMatcher
            {
                public DataGridViewRow Row;
                public AP_RF.RowFilterClosure Parent;
                [DebuggerNonUserCode()]
                public TempRowMatcher()
                {
                }

                [DebuggerNonUserCode()]
                public TempRowMatcher(AP_RF.RowFilterClosure.TempRowMatcher other)
                {
                    if (other is null)
                    {
                    }
                    else
                    {
                        Parent = other.Parent;
                        Row = other.Row;
                    }
                }

                [SpecialName()]
                public bool MatchesTempRow(DataRow rr)
                {
                    // AndObject combines the two object comparisons and ToBoolean turns the result
                    // into a bool; both must be equal for a match.
                    return Conversions.ToBoolean(Operators.AndObject(Operators.CompareObjectEqual(rr["var_id"], Parent.Owner.T_ID.Text.Trim(), false), Operators.CompareObjectEqual(rr["var_num"], Row.Cells[0].Value, false)));
                }
            }

            [SpecialName()]
            public bool AppliedChanged(DataGridViewRow r)
            {
                var c = new TempRowMatcher();
                c.Parent = this;
                c.Row = r;
                // Sums dou_app over every DT_TEMP row of this document and grid key; with no
                // matches Sum returns 0, which makes any non-zero applied cell count as changed.
                double e = Owner.DT_TEMP.Rows.Cast<DataRow>().Where(c.MatchesTempRow).Sum(new Func<DataRow, double>(AP_RF.AppliedValue));
                return !c.Row.IsNewRow & !(CustomClass.CustomModule.ToDouble(c.Row.Cells[8].Value, Owner.P_DEC_AMT_FOR) == CustomClass.CustomModule.ToDouble(e, Owner.P_DEC_AMT_FOR));
            }
        }

        public void DGV_CellDoubleClick(object sender, DataGridViewCellEventArgs e)
        {
            DataGridViewRow row;
            DataTable retTable;
            AP_RET retForm;
            Form retChild;
            DataTable dnTable;
            AP_DN dnForm;
            Form dnChild;
            DataTable pyTable;
            AP_PY pyForm;
            Form pyChild;
            string docType;
            AP_RET retView;
            AP_DN dnView;
            AP_PY pyView;
            // Header cells report -1 as their row or column index, so both indexes must be real
            // for a document to open.
            if (!(e.RowIndex == -1) & !(e.ColumnIndex == -1))
            {
                // Only read-only columns open a document; clicks on editable columns are left to
                // normal editing.
                if (DGV.Columns[e.ColumnIndex].ReadOnly)
                {
                    row = DGV.Rows[e.RowIndex];
                    // The type text is trimmed and lowered, so spacing and case in C_TYPE do not
                    // affect the choice of branch.
                    docType = C_TYPE.Text.Trim().ToLower();
                    if (Operators.CompareString(docType, "purchase return", false) == 0)
                    {
                        // When MyPermission returns true for Update on AP_RET, the handler returns
                        // without opening anything.
                        if (CustomClass.CustomModule.MyPermission(CustomClass.CustomModule.FrmRep.Frm, CustomClass.CustomModule.Permission.Update, "AP_RET"))
                        {
                            return;
                        }

                        // Looks up the clicked document by the var_id held in column 0; an empty
                        // result opens nothing and leaves this form open.
                        retTable = CustomClass.CustomModule.GetTable("dorvolio_ap_ret T", "T.var_id", null, new object[] { "T.var_id", "=", row.Cells[0].Value }, null, null);
                        if (retTable.Rows.Count > 0)
                        {
                            // Reuses the AP_RET child that GetChild returns, or creates a new
                            // AP_RET when it returns nothing.
                            retChild = CustomClass.CustomModule.GetChild("AP_RET", "AP_RET");
                            retForm = null;
                            if (Information.IsNothing(retChild))
                                retForm = new AP_RET();
                            else
                            {
                                retForm = (AP_RET)retChild;
                            }

                            retView = retForm;
                            retView.BringToFront();
                            retView.MdiParent = CustomClass.CustomModule.F;
                            retView.Show();
                            // Slot 8 of ARR_INDEX receives INDEX_NUM for the first found id, and
                            // is set before B_N is clicked on the shown form.
                            CustomClass.CustomModule.ARR_INDEX[8] = CustomClass.CustomModule.INDEX_NUM("dorvolio_ap_ret", Conversions.ToString(retTable.AsEnumerable().ElementAtOrDefault(0)[0]), "");
                            retView.B_N.PerformClick();
                            retView = null;
                            // When AP_RF is shown modally it closes once the target form is open.
                            if (Modal)
                                Close();
                        }
                    }
                    else if (Operators.CompareString(docType, "debit note", false) == 0)
                    {
                        // Same flow as the purchase return branch, using AP_DN and slot 9 of
                        // ARR_INDEX.
                        if (CustomClass.CustomModule.MyPermission(CustomClass.CustomModule.FrmRep.Frm, CustomClass.CustomModule.Permission.Update, "AP_DN"))
                        {
                            return;
                        }

                        dnTable = CustomClass.CustomModule.GetTable("dorvolio_ap_dn T", "T.var_id", null, new object[] { "T.var_id", "=", row.Cells[0].Value }, null, null);
                        if (dnTable.Rows.Count > 0)
                        {
                            dnChild = CustomClass.CustomModule.GetChild("AP_DN", "AP_DN");
                            dnForm = null;
                            if (Information.IsNothing(dnChild))
                                dnForm = new AP_DN();
                            else
                            {
                                dnForm = (AP_DN)dnChild;
                            }

                            dnView = dnForm;
                            dnView.BringToFront();
                            dnView.MdiParent = CustomClass.CustomModule.F;
                            dnView.Show();
                            CustomClass.CustomModule.ARR_INDEX[9] = CustomClass.CustomModule.INDEX_NUM("dorvolio_ap_dn", Conversions.ToString(dnTable.AsEnumerable().ElementAtOrDefault(0)[0]), "");
                            dnView.B_N.PerformClick();
                            dnView = null;
                            if (Modal)
                                Close();
                        }
                    }
                    else if (Operators.CompareString(docType, "prepayment", false) == 0)
                    {
                        // Same flow again, using AP_PY and slot 10 of ARR_INDEX.
                        if (CustomClass.CustomModule.MyPermission(CustomClass.CustomModule.FrmRep.Frm, CustomClass.CustomModule.Permission.Update, "AP_PY"))
                        {
                            return;
                        }

                        pyTable = CustomClass.CustomModule.GetTable("dorvolio_ap_py T", "T.var_id", null, new object[] { "T.var_id", "=", row.Cells[0].Value }, null, null);
                        if (pyTable.Rows.Count > 0)
                        {
                            pyChild = CustomClass.CustomModule.GetChild("AP_PY", "AP_PY");
                            pyForm = null;
                            if (Information.IsNothing(pyChild))
                                pyForm = new AP_PY();
                            else
                            {
                                pyForm = (AP_PY)pyChild;
                            }

                            pyView = pyForm;
                            pyView.BringToFront();
                            pyView.MdiParent = CustomClass.CustomModule.F;
                            pyView.Show();
                            CustomClass.CustomModule.ARR_INDEX[10] = CustomClass.CustomModule.INDEX_NUM("dorvolio_ap_py", Conversions.ToString(pyTable.AsEnumerable().ElementAtOrDefault(0)[0]), "");
                            pyView.B_N.PerformClick();
                            pyView = null;
                            if (Modal)
                                Close();
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Accumulates applied and adjust totals only; Owner must be set before AddRow runs.
        /// </summary>
        internal class AppliedTotalsClosure
        {
            public double AppliedTotal;
            public double AdjustTotal;
            public AP_RF Owner;
            [DebuggerNonUserCode()]
            public AppliedTotalsClosure()
            {
            }

            [DebuggerNonUserCode()]
            public AppliedTotalsClosure(AP_RF.AppliedTotalsClosure other)
            {
                if (other is null)
                {
                }
                else
                {
                    AppliedTotal = other.AppliedTotal;
                    AdjustTotal = other.AdjustTotal;
                    Owner = other.Owner;
                }
            }

            [SpecialName()]
            public void AddRow(DataGridViewRow r)
            {
                // Unlike TotalsClosure.AddRow, only each cell value is converted; the running sum
                // is not converted again.
                AppliedTotal += CustomClass.CustomModule.ToDouble(r.Cells[8].Value, Owner.P_DEC_AMT_FOR);
                AdjustTotal += CustomClass.CustomModule.ToDouble(r.Cells[9].Value, Owner.P_DEC_AMT_FOR);
            }
        }

        /// <summary>
        /// Adds the row's values by position, so the source table's column order must match DGV's
        /// columns.
        /// </summary>
        [SpecialName()]
        private void AddToGrid(DataRow r)
        {
            DGV.Rows.Add(r.ItemArray);
        }

        /// <summary>
        /// ItemArray copies the values into a new DT_TEMP row; the source row stays in its own
        /// table.
        /// </summary>
        [SpecialName()]
        private void AddToTemp(DataRow r)
        {
            DT_TEMP.Rows.Add(r.ItemArray);
        }

        /// <summary>
        /// The cast is unchecked, so a control that is not a CheckBox throws InvalidCastException;
        /// IsCheckBox can filter controls before this runs.
        /// </summary>
        [SpecialName()]
        private static void Uncheck(Control c)
        {
            ((CheckBox)c).Checked = false;
        }

        [SpecialName()]
        private static bool IsCheckBox(Control c)
        {
            return c is CheckBox;
        }

        /// <summary>
        /// Identical to AddToGrid: values are added by position into a new grid row.
        /// </summary>
        [SpecialName()]
        private void AddToGridCopy(DataRow r)
        {
            DGV.Rows.Add(r.ItemArray);
        }

        [SpecialName()]
        private void AddToTempCopy(DataRow r)
        {
            DT_TEMP.Rows.Add(r.ItemArray);
        }

        /// <summary>
        /// rd1 must belong to DT_TEMP; removing rows while enumerating DT_TEMP.Rows itself throws,
        /// so a copied list has to be iterated instead.
        /// </summary>
        [SpecialName()]
        private void RemoveFromTemp(DataRow rd1)
        {
            DT_TEMP.Rows.Remove(rd1);
        }

        [SpecialName()]
        private void CopyToTemp(DataRow rr)
        {
            DT_TEMP.Rows.Add(rr.ItemArray);
        }

        /// <summary>
        /// Excludes the grid's trailing placeholder row that holds no data.
        /// </summary>
        [SpecialName()]
        private static bool IsFilledRow(DataGridViewRow r)
        {
            return !r.IsNewRow;
        }

        /// <summary>
        /// Column 0 holds the key that every matcher and lookup in AP_RF compares against.
        /// </summary>
        [SpecialName()]
        private static object GetRowKey(DataGridViewRow r)
        {
            return r.Cells[0].Value;
        }

        [SpecialName()]
        private static DataGridViewCell GetKeyCell(DataGridViewRow r)
        {
            return r.Cells[0];
        }

        [SpecialName()]
        private static DataGridViewCell GetAdjustCell(DataGridViewRow r)
        {
            return r.Cells[9];
        }

        /// <summary>
        /// Field&lt;double&gt; throws on a DBNull or a non-double dou_app value, so every summed
        /// DT_TEMP row needs a double there.
        /// </summary>
        [SpecialName()]
        private static double AppliedValue(DataRow rr)
        {
            return rr.Field<double>("dou_app");
        }

        /// <summary>
        /// Returns column 11 of the row.
        /// </summary>
        [SpecialName()]
        private static DataGridViewCell GetCell11(DataGridViewRow r)
        {
            return r.Cells[11];
        }

        [SpecialName()]
        private bool HasBalance(DataGridViewRow r)
        {
            // True for a filled row whose applied plus adjust is above zero, e.g. 40 and -40 sum
            // to 0 and are excluded.
            return !r.IsNewRow & CustomClass.CustomModule.ToDouble(CustomClass.CustomModule.ToDouble(r.Cells[8].Value, P_DEC_AMT_FOR) + CustomClass.CustomModule.ToDouble(r.Cells[9].Value, P_DEC_AMT_FOR), P_DEC_AMT_FOR) > 0d;
        }

        [SpecialName()]
        private double RowBalance(DataGridViewRow r)
        {
            // Sums applied and adjust, converting each cell and then the sum with P_DEC_AMT_FOR.
            return CustomClass.CustomModule.ToDouble(CustomClass.CustomModule.ToDouble(r.Cells[8].Value, P_DEC_AMT_FOR) + CustomClass.CustomModule.ToDouble(r.Cells[9].Value, P_DEC_AMT_FOR), P_DEC_AMT_FOR);
        }

        [SpecialName()]
        private static bool IsFilledRowCopy(DataGridViewRow r)
        {
            return !r.IsNewRow;
        }

        internal class BalanceMatcher
        {
            public double[] Values;
            public AP_RF Owner;
            [DebuggerNonUserCode()]
            public BalanceMatcher()
            {
            }

            [DebuggerNonUserCode()]
            public BalanceMatcher(AP_RF.BalanceMatcher other)
            {
                if (other is null)
                {
                }
                else
                {
                    Values = other.Values;
                    Owner = other.Owner;
                }
            }

            [SpecialName()]
            public bool MatchesBalance(DataGridViewRow r)
            {
                // Compares column 5 minus applied against Values[0]; only the first element is
                // read, so Values needs at least one entry, e.g. 100 minus 40 matches a Values[0]
                // of 60.
                return CustomClass.CustomModule.ToDouble(CustomClass.CustomModule.ToDouble(r.Cells[5].Value, Owner.P_DEC_AMT_FOR) - CustomClass.CustomModule.ToDouble(r.Cells[8].Value, Owner.P_DEC_AMT_FOR), Owner.P_DEC_AMT_FOR) == CustomClass.CustomModule.ToDouble(Values[0], Owner.P_DEC_AMT_FOR);
            }
        }

        [SpecialName()]
        private static void ClearAdjust(DataGridViewRow r)
        {
            r.Cells[9].Value = 0;
        }

        [SpecialName()]
        private static DataGridViewCell GetAdjustCellCopy(DataGridViewRow r)
        {
            return r.Cells[9];
        }

        [SpecialName()]
        private bool HasNonZeroBalance(DataGridViewRow r)
        {
            // Negative sums also count here, unlike HasBalance, so 20 applied and -50 adjust is
            // included.
            return !r.IsNewRow & !(CustomClass.CustomModule.ToDouble(CustomClass.CustomModule.ToDouble(r.Cells[8].Value, P_DEC_AMT_FOR) + CustomClass.CustomModule.ToDouble(r.Cells[9].Value, P_DEC_AMT_FOR), P_DEC_AMT_FOR) == 0d);
        }

        [SpecialName()]
        private static object GetRowKeyCopy(DataGridViewRow r)
        {
            return r.Cells[0].Value;
        }

        [SpecialName()]
        private static void MarkAdded(DataRow r)
        {
            // SetAdded throws InvalidOperationException unless the row is currently Unchanged.
            r.SetAdded();
        }

        [SpecialName()]
        private void RemoveFromGrid(DataGridViewRow r)
        {
            // The row must be in DGV and not be the new-row placeholder, or Remove throws.
            DGV.Rows.Remove(r);
        }

        /// <summary>
        /// Builds report rows in Owner.Ds.Tables[0] one grid row at a time while adding each row's
        /// converted total to Owner.FUN_AR_NET; DocumentId, Rate, RateTable and Owner must be set
        /// before AddReportRow runs.
        /// </summary>
        internal class ReportRowsClosure
        {
            public DataTable RateTable;
            public double Applied;
            public double Adjust;
            public double Total;
            public double FunApplied;
            public double FunTotal;
            public double FunAdjust;
            public string DocumentId;
            public int Counter;
            public double Rate;
            public double RowRate;
            public AP_RF Owner;
            /// <summary>
            /// Copies every field from other; a null other leaves all fields at their defaults.
            /// </summary>
            [DebuggerNonUserCode()]
            public ReportRowsClosure(ReportRowsClosure other)
            {
                if (other is null)
                {
                }
                else
                {
                    Total = other.Total;
                    FunTotal = other.FunTotal;
                    Rate = other.Rate;
                    Applied = other.Applied;
                    RateTable = other.RateTable;
                    RowRate = other.RowRate;
                    Adjust = other.Adjust;
                    FunApplied = other.FunApplied;
                    Owner = other.Owner;
                    FunAdjust = other.FunAdjust;
                    DocumentId = other.DocumentId;
                    Counter = other.Counter;
                }
            }

            [DebuggerNonUserCode()]
            public ReportRowsClosure()
            {
            }

            [SpecialName()]
            public void AddReportRow(DataGridViewRow r)
            {
                // checked makes the counter throw OverflowException instead of wrapping at
                // int.MaxValue.
                Counter = checked(Counter + 1);
                Applied = CustomClass.CustomModule.ToDouble(r.Cells[8].Value, Owner.P_DEC_AMT_FOR);
                Adjust = CustomClass.CustomModule.ToDouble(r.Cells[9].Value, Owner.P_DEC_AMT_FOR);
                Total = CustomClass.CustomModule.ToDouble(Adjust + Applied, Owner.P_DEC_AMT_FOR);
                // RateTable is keyed on the grid key; a missing entry falls back to rate 1, and a
                // found rate is converted with P_DEC_RATE_FOR, e.g. a total of 100 at a row rate
                // of 1.25 gives FunTotal 125.
                DataRow c = RateTable.Rows.Find(r.Cells[0].Value);
                RowRate = Information.IsNothing(c) ? 1d : CustomClass.CustomModule.ToDouble(c[1], Owner.P_DEC_RATE_FOR);
                FunTotal = CustomClass.CustomModule.ToDouble(Total * RowRate, Owner.P_DEC_AMT_FUN);
                // FUN_AR_NET is only added to here, so it must be reset before a new pass or
                // totals from earlier passes carry over.
                Owner.FUN_AR_NET = CustomClass.CustomModule.ToDouble(Owner.FUN_AR_NET + FunTotal, Owner.P_DEC_AMT_FUN);
                // FunApplied and FunAdjust scale by the shared Rate field, while FunTotal uses
                // RowRate, e.g. Applied 80 at Rate 1.5 gives 120.
                FunApplied = CustomClass.CustomModule.ToDouble(Applied * Rate, Owner.P_DEC_AMT_FUN);
                FunAdjust = CustomClass.CustomModule.ToDouble(Adjust * Rate, Owner.P_DEC_AMT_FUN);
                // Adds DocumentId, a one-based line number from the grid index, the key, column 7,
                // applied, adjust and their two converted values; Tables[0] must have columns in
                // that order.
                Owner.Ds.Tables[0].Rows.Add(DocumentId, checked(r.Index + 1), r.Cells[0].Value, r.Cells[7].Value, Applied, Adjust, FunApplied, FunAdjust);
            }

            [SpecialName()]
            public void SetDocumentId(DataRow r)
            {
                // Overwrites column 0 of an existing row, so rows added earlier can be stamped
                // with a DocumentId set later.
                r[0] = DocumentId;
            }
        }

        /// <summary>
        /// Gives each listed control name a fixed index from 0 to 5.
        /// </summary>
        public enum CTRL_KEYPRESS
        {
            T_ID = 0,
            T_PER_ID = 1,
            T_METH = 2,
            T_DOC = 3,
            T_ACC = 4,
            T_CLA = 5
        }

        [SpecialName()]
        private bool HasZeroBalance(DataGridViewRow r)
        {
            // For filled rows this is the complement of HasNonZeroBalance, e.g. 30 applied and -30
            // adjust counts as zero.
            return !r.IsNewRow & CustomClass.CustomModule.ToDouble(CustomClass.CustomModule.ToDouble(r.Cells[8].Value, P_DEC_AMT_FOR) + CustomClass.CustomModule.ToDouble(r.Cells[9].Value, P_DEC_AMT_FOR), P_DEC_AMT_FOR) == 0d;
        }
    }
}
