/*
 * Provides per-row helpers for exporting DataSet tables to Excel worksheets through EPPlus, and
 * for importing item, vendor group, customer group and item group sheets on the SYS_IE form. Each
 * closure shares the form, a lookup DataSet and the rowIndex and recordCount counters, and its
 * progress methods turn those counters into the loading label, a percentage and the progress bar.
 * The export helpers write a header row of column names, then one worksheet row per DataRow at
 * rowIndex. The import helpers match sheet rows to a CodeGroup by uppercased name and check
 * account and type references against lookup tables. Some of them also set each row's state to
 * added or modified by whether its key already exists.
 */
namespace IE
{
    using CustomClass;
    using Microsoft.VisualBasic;
    using Microsoft.VisualBasic.CompilerServices;
    using OfficeOpenXml;
    using OfficeOpenXml.Style;
    using System;
    using System.Collections.Generic;
    using System.Data;
    using System.Diagnostics;
    using System.Linq;
    using System.Windows.Forms;

    public partial class SYS_IE : Form
    {
        internal partial class GroupExportClosure
        {
            /// <summary>
            /// Compares the row's var_group1 with firstGroup; the text-compare flag is false, so
            /// the comparison is binary and case-sensitive.
            /// </summary>
            public bool MatchesGroup1(DataRow r) => Operators.ConditionalCompareObjectEqual(r["var_group1"], this.firstGroup, false);

            /// <summary>
            /// Tests the same var_group1 column against secondGroup with the same case-sensitive
            /// comparison.
            /// </summary>
            public bool MatchesGroup2(DataRow r) => Operators.ConditionalCompareObjectEqual(r["var_group1"], this.secondGroup, false);

            public bool MatchesGroup3(DataRow r) => Operators.ConditionalCompareObjectEqual(r["var_group1"], this.thirdGroup, false);

            public bool MatchesGroup4(DataRow r) => Operators.ConditionalCompareObjectEqual(r["var_group1"], this.thirdGroup, false);

            public bool MatchesGroup5(DataRow r) => Operators.ConditionalCompareObjectEqual(r["var_group1"], this.fourthGroup, false);

            /// <summary>
            /// Must run before the export reports begin: Maximum becomes recordCount, and each
            /// ReportExportProgress then adds one to Value.
            /// </summary>
            public void ResetProgress()
            {
                this.form.pbPro.Value = 0;
                this.form.pbPro.Maximum = this.recordCount;
            }

            /// <summary>
            /// Counts rowIndex - 1 as the rows exported; at rowIndex 11 of 40 records the label
            /// shows "10 of 40" and the percentage is "25 %".
            /// </summary>
            public void ReportExportProgress()
            {
                this.form.lblLoading.Text = "Now exporting " + this.form.ProgressValue + " " + Conversions.ToString(checked(this.rowIndex - 1)) + " of " + Conversions.ToString(this.recordCount) + " records";
                this.form.lblPer.Text = ((double)checked((this.rowIndex - 1) * 100) / (double)this.recordCount).ToString("0.##") + " %";
                this.form.pbPro.Value = checked(this.form.pbPro.Value + 1);
            }

            /// <summary>
            /// Sets the bar to Maximum so it ends full whatever Value the reports reached, and
            /// repeats the same label and percentage.
            /// </summary>
            public void CompleteExportProgress()
            {
                this.form.lblLoading.Text = "Now exporting " + this.form.ProgressValue + " " + Conversions.ToString(checked(this.rowIndex - 1)) + " of " + Conversions.ToString(this.recordCount) + " records";
                this.form.lblPer.Text = ((double)checked((this.rowIndex - 1) * 100) / (double)this.recordCount).ToString("0.##") + " %";
                this.form.pbPro.Value = this.form.pbPro.Maximum;
            }
        }

        /// <summary>
        /// Holds the state for exporting dataSet.Tables[tableIndex]. rowIndex is the worksheet row
        /// being written, and rowIndex minus one is the count of exported rows shown in the
        /// progress text.
        /// </summary>
        internal class ExportClosure
        {
            public DataSet dataSet;
            public int tableIndex;
            public int recordCount;
            public int rowIndex;
            public SYS_IE form;

            [DebuggerNonUserCode]
            public ExportClosure()
            {
            }

            /// <summary>
            /// Shares dataSet and form with the source by reference and copies the index and
            /// counter values.
            /// </summary>
            [DebuggerNonUserCode]
            public ExportClosure(ExportClosure other)
            {
                if (other != null)
                {
                    this.tableIndex = other.tableIndex;
                    this.dataSet = other.dataSet;
                    this.form = other.form;
                    this.recordCount = other.recordCount;
                    this.rowIndex = other.rowIndex;
                }
            }

            /// <summary>
            /// Finishes an export by filling the bar to Maximum after the last row. The label and
            /// percentage still read rowIndex - 1 against recordCount.
            /// </summary>
            public void CompleteProgress()
            {
                this.form.lblLoading.Text = string.Concat(new string[] { "Now exporting ", this.form.ProgressValue, " ", Conversions.ToString(checked(this.rowIndex - 1)), " of ", Conversions.ToString(this.recordCount), " records" });
                this.form.lblPer.Text = (((double)checked((this.rowIndex - 1) * 100) / (double)this.recordCount).ToString("0.##") + " %");
                this.form.pbPro.Value = this.form.pbPro.Maximum;
            }

            /// <summary>
            /// Ties the target worksheet to the export state, so WriteHeaderCell can be handed to a
            /// loop over the table's columns.
            /// </summary>
            internal class WorksheetClosure
            {
                public ExcelWorksheet worksheet;
                public ExportClosure parent;

                /// <summary>
                /// Copies only worksheet; parent must be set before WriteHeaderCell or
                /// ResetProgress, because both read it.
                /// </summary>
                [DebuggerNonUserCode]
                public WorksheetClosure(WorksheetClosure other)
                {
                    if (other != null)
                    {
                        this.worksheet = other.worksheet;
                    }
                }

                [DebuggerNonUserCode]
                public WorksheetClosure()
                {
                }

                /// <summary>
                /// Writes the column name into row 1 at IndexOf(c) + 1, because EPPlus cells are
                /// 1-based, so column 0 lands in A1. The cell gets a double bottom border and
                /// centered text. c must belong to the exported table, or IndexOf returns -1 and
                /// the column number becomes 0, which is not a valid worksheet column.
                /// </summary>
                public void WriteHeaderCell(DataColumn c)
                {
                    this.worksheet.SetValue(1, checked(this.parent.dataSet.Tables[this.parent.tableIndex].Columns.IndexOf(c) + 1), c.ColumnName);
                    this.worksheet.Cells[1, checked(this.parent.dataSet.Tables[this.parent.tableIndex].Columns.IndexOf(c) + 1)].Style.Border.Bottom.Style = ExcelBorderStyle.Double;
                    this.worksheet.Cells[1, checked(this.parent.dataSet.Tables[this.parent.tableIndex].Columns.IndexOf(c) + 1)].Style.HorizontalAlignment = ExcelHorizontalAlignment.Center;
                }

                /// <summary>
                /// Resets the bar the same way as the outer closure, reading recordCount through
                /// parent, which must already be set.
                /// </summary>
                public void ResetProgress()
                {
                    this.parent.form.pbPro.Value = 0;
                    this.parent.form.pbPro.Maximum = this.parent.recordCount;
                }

                /// <summary>
                /// Holds one source row together with the export and worksheet state, so WriteCell
                /// can be handed to a loop over columns for that row.
                /// </summary>
                internal class RowClosure
                {
                    public DataRow row;
                    public ExportClosure parent;
                    public WorksheetClosure sheet;

                    /// <summary>
                    /// Copies only row; parent and sheet must be set before ReportProgress or
                    /// WriteCell.
                    /// </summary>
                    [DebuggerNonUserCode]
                    public RowClosure(RowClosure other)
                    {
                        if (other != null)
                        {
                            this.row = other.row;
                        }
                    }

                    [DebuggerNonUserCode]
                    public RowClosure()
                    {
                    }

                    public void ReportProgress()
                    {
                        this.parent.form.lblLoading.Text = "Now exporting " + this.parent.form.ProgressValue + " " + Conversions.ToString(checked(this.parent.rowIndex - 1)) + " of " + Conversions.ToString(this.parent.recordCount) + " records";
                        this.parent.form.lblPer.Text = (((double)checked((this.parent.rowIndex - 1) * 100) / (double)this.parent.recordCount).ToString("0.##") + " %");
                        this.parent.form.pbPro.Value = checked(this.parent.form.pbPro.Value + 1);
                    }

                    /// <summary>
                    /// Writes the row's value for column c, read by column name, into worksheet row
                    /// parent.rowIndex at IndexOf(c) + 1. The header takes row 1, so data must
                    /// start at rowIndex 2, which also makes rowIndex - 1 the number of rows
                    /// written.
                    /// </summary>
                    public void WriteCell(DataColumn c)
                    {
                        this.sheet.worksheet.SetValue(this.parent.rowIndex, checked(this.parent.dataSet.Tables[this.parent.tableIndex].Columns.IndexOf(c) + 1), this.row[c.ColumnName]);
                    }
                }
            }
        }

        /// <summary>
        /// Holds the state for the item import's grouping check and progress; group is the
        /// CodeGroup being examined at the moment.
        /// </summary>
        internal class ItemImportClosure
        {
            public CodeGroup group;

            public int recordCount;

            public int rowIndex;

            public SYS_IE form;

            [DebuggerNonUserCode]
            public ItemImportClosure()
            {
            }

            [DebuggerNonUserCode]
            public ItemImportClosure(ItemImportClosure other)
            {
                if (other != null)
                {
                    this.recordCount = other.recordCount;
                    this.rowIndex = other.rowIndex;
                    this.form = other.form;
                    this.group = other.group;
                }
            }

            /// <summary>
            /// Uppercases column 1 before comparing it with the group key, which the CodeKey
            /// helpers also uppercase, so "ab12" and "AB12" fall into one group. After uppercasing,
            /// the comparison is binary.
            /// </summary>
            public bool BelongsToGroup(DataRow r) => Operators.ConditionalCompareObjectEqual(Strings.UCase(CustomModule.NullOK(r[1])), this.group.Name.ItemCode, false);

            public void ResetProgress()
            {
                this.form.pbPro.Value = 0;
                this.form.pbPro.Maximum = this.recordCount;
            }

            public void ReportProgress()
            {
                this.form.lblLoading.Text = "Now importing " + this.form.ProgressValue + " " + Conversions.ToString(checked(this.rowIndex - 1)) + " of " + Conversions.ToString(this.recordCount) + " records";
                this.form.lblPer.Text = ((double)checked((this.rowIndex - 1) * 100) / (double)this.recordCount).ToString("0.##") + " %";
                this.form.pbPro.Value = checked(this.form.pbPro.Value + 1);
            }

            public void CompleteProgress()
            {
                this.form.lblLoading.Text = string.Concat(new string[] { "Now importing ", this.form.ProgressValue, " ", Conversions.ToString(checked(this.rowIndex - 1)), " of ", Conversions.ToString(this.recordCount), " records" });
                this.form.lblPer.Text = (((double)checked((this.rowIndex - 1) * 100) / (double)this.recordCount).ToString("0.##") + " %");
                this.form.pbPro.Value = this.form.pbPro.Maximum;
            }
        }

        /// <summary>
        /// Holds the state for a vendor group import: the lookup DataSet, the group being examined
        /// and the progress counters.
        /// </summary>
        internal class VendorGroupImportClosure
        {
            public DataSet dataSet;
            public CodeGroup group;
            public int recordCount;
            public int rowIndex;
            public SYS_IE form;

            [DebuggerNonUserCode()]
            public VendorGroupImportClosure(VendorGroupImportClosure other)
            {
                if (other != null)
                {
                    this.rowIndex = other.rowIndex;
                    this.group = other.group;
                    this.form = other.form;
                    this.dataSet = other.dataSet;
                    this.recordCount = other.recordCount;
                }
            }

            [DebuggerNonUserCode()]
            public VendorGroupImportClosure()
            {
            }

            /// <summary>
            /// Groups rows by Vendor Group Name, uppercased to match the uppercased key of the
            /// group.
            /// </summary>
            public bool BelongsToGroup(DataRow r) => Operators.ConditionalCompareObjectEqual(Strings.UCase(CustomModule.NullOK(r["Vendor Group Name"])), this.group.Name.ItemCode, false);

            /// <summary>
            /// A blank or all-space account passes. The blank test trims the cell, but the lookup
            /// in dataSet.Tables[1] uses the raw cell, so " 2100" is looked up with its leading
            /// space.
            /// </summary>
            public bool HasUnknownPayableAccount(DataRow r) => !(Operators.CompareString(CustomModule.NullOK(r["Payable Account"]).Trim(), "", false) == 0) & Information.IsNothing(this.dataSet.Tables[1].Rows.Find(r["Payable Account"]));

            public void ResetProgress()
            {
                this.form.pbPro.Value = 0;
                this.form.pbPro.Maximum = this.recordCount;
            }

            public void ReportProgress()
            {
                this.form.lblLoading.Text = "Now importing " + this.form.ProgressValue + " " + Conversions.ToString(checked(this.rowIndex - 1)) + " of " + Conversions.ToString(this.recordCount) + " records";
                this.form.lblPer.Text = ((double)checked((this.rowIndex - 1) * 100) / (double)this.recordCount).ToString("0.##") + " %";
                this.form.pbPro.Value = checked(this.form.pbPro.Value + 1);
            }

            /// <summary>
            /// The key (var_type, var_groupid, var_subgroupid) is looked up in dataSet.Tables[2].
            /// With R_1 checked, an existing key marks the row modified and a new one marks it
            /// added. When R_1 is unchecked, only new keys are marked added and existing rows keep
            /// their state. In every case the row must be Unchanged for SetAdded or SetModified to
            /// succeed.
            /// </summary>
            public void MarkRowState(DataRow r)
            {
                if (this.form.R_1.Checked)
                {
                    if (!Information.IsNothing(this.dataSet.Tables[2].Rows.Find(new object[] { r["var_type"], r["var_groupid"], r["var_subgroupid"] })))
                    {
                        r.SetModified();
                    }
                    else
                    {
                        r.SetAdded();
                    }
                }
                else if (Information.IsNothing(this.dataSet.Tables[2].Rows.Find(new object[] { r["var_type"], r["var_groupid"], r["var_subgroupid"] })))
                {
                    r.SetAdded();
                }
            }

            public void CompleteProgress()
            {
                this.form.lblLoading.Text = "Now importing " + this.form.ProgressValue + " " + Conversions.ToString(checked(this.rowIndex - 1)) + " of " + Conversions.ToString(this.recordCount) + " records";
                this.form.lblPer.Text = ((double)checked((this.rowIndex - 1) * 100) / (double)this.recordCount).ToString("0.##") + " %";
                this.form.pbPro.Value = this.form.pbPro.Maximum;
            }
        }

        /// <summary>
        /// Works the same way as the vendor group closure, but for Customer Group Name and
        /// Receivable Account.
        /// </summary>
        internal class CustomerGroupImportClosure
        {
            public DataSet dataSet;
            public CodeGroup group;
            public int recordCount;
            public int rowIndex;
            public SYS_IE form;

            [DebuggerNonUserCode()]
            public CustomerGroupImportClosure(CustomerGroupImportClosure other)
            {
                if (other != null)
                {
                    this.recordCount = other.recordCount;
                    this.rowIndex = other.rowIndex;
                    this.form = other.form;
                    this.group = other.group;
                    this.dataSet = other.dataSet;
                }
            }

            [DebuggerNonUserCode()]
            public CustomerGroupImportClosure()
            {
            }

            public bool BelongsToGroup(DataRow r) => Operators.ConditionalCompareObjectEqual(Strings.UCase(CustomModule.NullOK(r["Customer Group Name"])), this.group.Name.ItemCode, false);

            /// <summary>
            /// A blank receivable account passes; a non-blank one must be found in
            /// dataSet.Tables[1], looked up with the cell untrimmed.
            /// </summary>
            public bool HasUnknownReceivableAccount(DataRow r) => !(Operators.CompareString(CustomModule.NullOK(r["Receivable Account"]).Trim(), "", false) == 0) & Information.IsNothing(this.dataSet.Tables[1].Rows.Find(r["Receivable Account"]));

            public void ResetProgress()
            {
                this.form.pbPro.Value = 0;
                this.form.pbPro.Maximum = this.recordCount;
            }

            public void ReportProgress()
            {
                this.form.lblLoading.Text = "Now importing " + this.form.ProgressValue + " " + Conversions.ToString(checked(this.rowIndex - 1)) + " of " + Conversions.ToString(this.recordCount) + " records";
                this.form.lblPer.Text = ((double)checked((this.rowIndex - 1) * 100) / (double)this.recordCount).ToString("0.##") + " %";
                this.form.pbPro.Value = checked(this.form.pbPro.Value + 1);
            }

            /// <summary>
            /// Uses the same three-part key and the same R_1 rule as the vendor group MarkRowState.
            /// </summary>
            public void MarkRowState(DataRow r)
            {
                if (this.form.R_1.Checked)
                {
                    if (!Information.IsNothing(this.dataSet.Tables[2].Rows.Find(new object[] { r["var_type"], r["var_groupid"], r["var_subgroupid"] })))
                    {
                        r.SetModified();
                    }
                    else
                    {
                        r.SetAdded();
                    }
                }
                else if (Information.IsNothing(this.dataSet.Tables[2].Rows.Find(new object[] { r["var_type"], r["var_groupid"], r["var_subgroupid"] })))
                {
                    r.SetAdded();
                }
            }

            public void CompleteProgress()
            {
                this.form.lblLoading.Text = "Now importing " + this.form.ProgressValue + " " + Conversions.ToString(checked(this.rowIndex - 1)) + " of " + Conversions.ToString(this.recordCount) + " records";
                this.form.lblPer.Text = ((double)checked((this.rowIndex - 1) * 100) / (double)this.recordCount).ToString("0.##") + " %";
                this.form.pbPro.Value = this.form.pbPro.Maximum;
            }
        }

        internal partial class ItemGroupImportClosure
        {
            public DataSet dataSet;

            /// <summary>
            /// account1Caption through account5Caption hold sheet column names set by
            /// ReadAccountCaption; HasUnknownAccount indexes rows by them, so they must be filled
            /// before it runs.
            /// </summary>
            public string account1Caption;

            public string account2Caption;

            public string account3Caption;

            public string account4Caption;

            public string account5Caption;

            /// <summary>
            /// Holds the accepted texts for the yes/no columns; a cell is valid only when it equals
            /// one of them exactly.
            /// </summary>
            public string[] booleanValues;

            /// <summary>
            /// HasUnknownAccount sets this to the first failing column name. It keeps its last
            /// value when a later row passes.
            /// </summary>
            public string unknownAccountColumn;

            public CodeGroup group;

            public int recordCount;

            public int rowIndex;

            public SYS_IE form;

            [DebuggerNonUserCode]
            public ItemGroupImportClosure()
            {
            }

            /// <summary>
            /// Copies every field, sharing the DataSet, group, form and booleanValues array by
            /// reference.
            /// </summary>
            [DebuggerNonUserCode]
            public ItemGroupImportClosure(ItemGroupImportClosure other)
            {
                if (other != null)
                {
                    this.account4Caption = other.account4Caption;
                    this.group = other.group;
                    this.account3Caption = other.account3Caption;
                    this.recordCount = other.recordCount;
                    this.form = other.form;
                    this.account2Caption = other.account2Caption;
                    this.dataSet = other.dataSet;
                    this.rowIndex = other.rowIndex;
                    this.account1Caption = other.account1Caption;
                    this.account5Caption = other.account5Caption;
                    this.booleanValues = other.booleanValues;
                    this.unknownAccountColumn = other.unknownAccountColumn;
                }
            }

            /// <summary>
            /// Checks the Item Group Type against the keys of dataSet.Tables[3].
            /// </summary>
            public bool HasUnknownGroupType(DataRow r) => Information.IsNothing(this.dataSet.Tables[3].Rows.Find(r["Item Group Type"]));

            public bool BelongsToGroup(DataRow r) => Operators.ConditionalCompareObjectEqual(Strings.UCase(CustomModule.NullOK(r["Item Group Name"])), this.group.Name.ItemCode, false);

            /// <summary>
            /// Contains uses default ordinal string equality, so "true" does not match "True"
            /// unless both appear in booleanValues; Inactive below follows the same rule.
            /// </summary>
            public bool HasInvalidShowOnPos(DataRow r) => !this.booleanValues.Contains<string>(CustomModule.NullOK(r["Show on POS"]));

            public bool HasInvalidInactive(DataRow r) => !this.booleanValues.Contains<string>(CustomModule.NullOK(r["Inactive"]));

            /// <summary>
            /// Runs over the caption rows: a var_id of AC1 to AC5 sets the matching caption to
            /// var_name, and other ids are ignored. A later row with the same id overwrites the
            /// earlier caption.
            /// </summary>
            public void ReadAccountCaption(DataRow r)
            {
                object id = r["var_id"];
                if (Operators.ConditionalCompareObjectEqual(id, "AC1", false))
                {
                    this.account1Caption = Conversions.ToString(r["var_name"]);
                }
                else if (Operators.ConditionalCompareObjectEqual(id, "AC2", false))
                {
                    this.account2Caption = Conversions.ToString(r["var_name"]);
                }
                else if (Operators.ConditionalCompareObjectEqual(id, "AC3", false))
                {
                    this.account3Caption = Conversions.ToString(r["var_name"]);
                }
                else if (Operators.ConditionalCompareObjectEqual(id, "AC4", false))
                {
                    this.account4Caption = Conversions.ToString(r["var_name"]);
                }
                else if (Operators.ConditionalCompareObjectEqual(id, "AC5", false))
                {
                    this.account5Caption = Conversions.ToString(r["var_name"]);
                }
            }

            /// <summary>
            /// Checks fifteen account columns in order, skips blank cells, and stops at the first
            /// non-blank value missing from dataSet.Tables[1], recording that column in
            /// unknownAccountColumn. Five of the column names are the captions, so a caption that
            /// is unset or names a column not in the sheet makes r[column] throw.
            /// </summary>
            public bool HasUnknownAccount(DataRow r)
            {
                string[] array = new string[] { "Inventory (Asset)", "Sale", "Sale Return", "Cost of Goods Sold (COGS)", this.account1Caption, this.account2Caption, this.account3Caption, this.account4Caption, this.account5Caption, "Inventory Adjustment Expense", "Internal Usage Expense", "Unearned Revenue", "Deferred Discount", "Accumulated Depreciation", "Depreciation Expense" };
                foreach (string column in array)
                {
                    if (Operators.CompareString(CustomModule.NullOK(r[column]), "", false) != 0 && Information.IsNothing(this.dataSet.Tables[1].Rows.Find(r[column])))
                    {
                        this.unknownAccountColumn = column;
                        return true;
                    }
                }
                return false;
            }
        }
    }
}
