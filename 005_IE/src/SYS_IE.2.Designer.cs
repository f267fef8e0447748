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
    using System.Runtime.CompilerServices;
    using System.Windows.Forms;

    public partial class SYS_IE : Form
    {
        internal partial class d
        {
            public bool MatchesGroup1(DataRow r) => Operators.ConditionalCompareObjectEqual(r["var_group1"], this.aiu, false);

            public bool MatchesGroup2(DataRow r) => Operators.ConditionalCompareObjectEqual(r["var_group1"], this.aiv, false);

            public bool MatchesGroup3(DataRow r) => Operators.ConditionalCompareObjectEqual(r["var_group1"], this.aiw, false);

            public bool MatchesGroup4(DataRow r) => Operators.ConditionalCompareObjectEqual(r["var_group1"], this.aiw, false);

            public bool MatchesGroup5(DataRow r) => Operators.ConditionalCompareObjectEqual(r["var_group1"], this.aix, false);

            public void ResetProgress()
            {
                this.aiy.pbPro.Value = 0;
                this.aiy.pbPro.Maximum = this.ais;
            }

            public void ReportExportProgress()
            {
                this.aiy.lblLoading.Text = "Now exporting " + this.aiy.ProgressValue + " " + Conversions.ToString(checked(this.ait - 1)) + " of " + Conversions.ToString(this.ais) + " records";
                this.aiy.lblPer.Text = ((double)checked((this.ait - 1) * 100) / (double)this.ais).ToString("0.##") + " %";
                ProgressBar pbPro = this.aiy.pbPro;
                int num = checked(pbPro.Value + 1);
                pbPro.Value = num;
            }

            public void CompleteExportProgress()
            {
                this.aiy.lblLoading.Text = "Now exporting " + this.aiy.ProgressValue + " " + Conversions.ToString(checked(this.ait - 1)) + " of " + Conversions.ToString(this.ais) + " records";
                this.aiy.lblPer.Text = ((double)checked((this.ait - 1) * 100) / (double)this.ais).ToString("0.##") + " %";
                this.aiy.pbPro.Value = this.aiy.pbPro.Maximum;
            }
        }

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

            public void CompleteProgress()
            {
                this.form.lblLoading.Text = string.Concat(new string[] { "Now exporting ", this.form.ProgressValue, " ", Conversions.ToString(checked(this.rowIndex - 1)), " of ", Conversions.ToString(this.recordCount), " records" });
                this.form.lblPer.Text = (((double)checked((this.rowIndex - 1) * 100) / (double)this.recordCount).ToString("0.##") + " %");
                this.form.pbPro.Value = this.form.pbPro.Maximum;
            }

            internal class WorksheetClosure
            {
                public ExcelWorksheet worksheet;
                public ExportClosure parent;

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

                public void WriteHeaderCell(DataColumn c)
                {
                    this.worksheet.SetValue(1, checked(this.parent.dataSet.Tables[this.parent.tableIndex].Columns.IndexOf(c) + 1), c.ColumnName);
                    this.worksheet.Cells[1, checked(this.parent.dataSet.Tables[this.parent.tableIndex].Columns.IndexOf(c) + 1)].Style.Border.Bottom.Style = ExcelBorderStyle.Double;
                    this.worksheet.Cells[1, checked(this.parent.dataSet.Tables[this.parent.tableIndex].Columns.IndexOf(c) + 1)].Style.HorizontalAlignment = ExcelHorizontalAlignment.Center;
                }

                public void ResetProgress()
                {
                    this.parent.form.pbPro.Value = 0;
                    this.parent.form.pbPro.Maximum = this.parent.recordCount;
                }

                internal class RowClosure
                {
                    public DataRow row;
                    public ExportClosure parent;
                    public WorksheetClosure sheet;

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
                        ProgressBar pbPro = this.parent.form.pbPro;
                        int num = checked(pbPro.Value + 1);
                        pbPro.Value = num;
                    }

                    public void WriteCell(DataColumn c)
                    {
                        this.sheet.worksheet.SetValue(this.parent.rowIndex, checked(this.parent.dataSet.Tables[this.parent.tableIndex].Columns.IndexOf(c) + 1), RuntimeHelpers.GetObjectValue(this.row[c.ColumnName]));
                    }
                }
            }
        }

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

            public bool BelongsToGroup(DataRow r) => Operators.ConditionalCompareObjectEqual(Strings.UCase(CustomModule.NullOK(RuntimeHelpers.GetObjectValue(r[1]))), this.group.Name.ItemCode, false);

            public void ResetProgress()
            {
                this.form.pbPro.Value = 0;
                this.form.pbPro.Maximum = this.recordCount;
            }

            public void ReportProgress()
            {
                this.form.lblLoading.Text = "Now importing " + this.form.ProgressValue + " " + Conversions.ToString(checked(this.rowIndex - 1)) + " of " + Conversions.ToString(this.recordCount) + " records";
                this.form.lblPer.Text = ((double)checked((this.rowIndex - 1) * 100) / (double)this.recordCount).ToString("0.##") + " %";
                ProgressBar pbPro = this.form.pbPro;
                int num = checked(pbPro.Value + 1);
                pbPro.Value = num;
            }

            public void CompleteProgress()
            {
                this.form.lblLoading.Text = string.Concat(new string[] { "Now importing ", this.form.ProgressValue, " ", Conversions.ToString(checked(this.rowIndex - 1)), " of ", Conversions.ToString(this.recordCount), " records" });
                this.form.lblPer.Text = (((double)checked((this.rowIndex - 1) * 100) / (double)this.recordCount).ToString("0.##") + " %");
                this.form.pbPro.Value = this.form.pbPro.Maximum;
            }
        }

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

            public bool BelongsToGroup(DataRow r) => Operators.ConditionalCompareObjectEqual(Strings.UCase(CustomModule.NullOK(RuntimeHelpers.GetObjectValue(r["Vendor Group Name"]))), this.group.Name.ItemCode, false);

            public bool HasUnknownPayableAccount(DataRow r) => !(Operators.CompareString(CustomModule.NullOK(RuntimeHelpers.GetObjectValue(r["Payable Account"])).Trim(), "", false) == 0) & Information.IsNothing(this.dataSet.Tables[1].Rows.Find(RuntimeHelpers.GetObjectValue(r["Payable Account"])));

            public void ResetProgress()
            {
                this.form.pbPro.Value = 0;
                this.form.pbPro.Maximum = this.recordCount;
            }

            public void ReportProgress()
            {
                this.form.lblLoading.Text = "Now importing " + this.form.ProgressValue + " " + Conversions.ToString(checked(this.rowIndex - 1)) + " of " + Conversions.ToString(this.recordCount) + " records";
                this.form.lblPer.Text = ((double)checked((this.rowIndex - 1) * 100) / (double)this.recordCount).ToString("0.##") + " %";
                ProgressBar pbPro = this.form.pbPro;
                int num = checked(pbPro.Value + 1);
                pbPro.Value = num;
            }

            public void MarkRowState(DataRow r)
            {
                if (this.form.R_1.Checked)
                {
                    if (!Information.IsNothing(this.dataSet.Tables[2].Rows.Find(new object[] { RuntimeHelpers.GetObjectValue(r["var_type"]), RuntimeHelpers.GetObjectValue(r["var_groupid"]), RuntimeHelpers.GetObjectValue(r["var_subgroupid"]) })))
                    {
                        r.SetModified();
                    }
                    else
                    {
                        r.SetAdded();
                    }
                }
                else if (Information.IsNothing(this.dataSet.Tables[2].Rows.Find(new object[] { RuntimeHelpers.GetObjectValue(r["var_type"]), RuntimeHelpers.GetObjectValue(r["var_groupid"]), RuntimeHelpers.GetObjectValue(r["var_subgroupid"]) })))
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

            public bool BelongsToGroup(DataRow r) => Operators.ConditionalCompareObjectEqual(Strings.UCase(CustomModule.NullOK(RuntimeHelpers.GetObjectValue(r["Customer Group Name"]))), this.group.Name.ItemCode, false);

            public bool HasUnknownReceivableAccount(DataRow r) => !(Operators.CompareString(CustomModule.NullOK(RuntimeHelpers.GetObjectValue(r["Receivable Account"])).Trim(), "", false) == 0) & Information.IsNothing(this.dataSet.Tables[1].Rows.Find(RuntimeHelpers.GetObjectValue(r["Receivable Account"])));

            public void ResetProgress()
            {
                this.form.pbPro.Value = 0;
                this.form.pbPro.Maximum = this.recordCount;
            }

            public void ReportProgress()
            {
                this.form.lblLoading.Text = "Now importing " + this.form.ProgressValue + " " + Conversions.ToString(checked(this.rowIndex - 1)) + " of " + Conversions.ToString(this.recordCount) + " records";
                this.form.lblPer.Text = ((double)checked((this.rowIndex - 1) * 100) / (double)this.recordCount).ToString("0.##") + " %";
                ProgressBar pbPro = this.form.pbPro;
                int num = checked(pbPro.Value + 1);
                pbPro.Value = num;
            }

            public void MarkRowState(DataRow r)
            {
                if (this.form.R_1.Checked)
                {
                    if (!Information.IsNothing(this.dataSet.Tables[2].Rows.Find(new object[] { RuntimeHelpers.GetObjectValue(r["var_type"]), RuntimeHelpers.GetObjectValue(r["var_groupid"]), RuntimeHelpers.GetObjectValue(r["var_subgroupid"]) })))
                    {
                        r.SetModified();
                    }
                    else
                    {
                        r.SetAdded();
                    }
                }
                else if (Information.IsNothing(this.dataSet.Tables[2].Rows.Find(new object[] { RuntimeHelpers.GetObjectValue(r["var_type"]), RuntimeHelpers.GetObjectValue(r["var_groupid"]), RuntimeHelpers.GetObjectValue(r["var_subgroupid"]) })))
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

        internal partial class n
        {
            public DataSet ale;

            public string alf;

            public string alg;

            public string alh;

            public string ali;

            public string alj;

            public string[] alk;

            public string all;

            public CodeGroup alm;

            public int aln;

            public int alo;

            public SYS_IE alp;

            [DebuggerNonUserCode]
            public n()
            {
            }

            [DebuggerNonUserCode]
            public n(n other)
            {
                if (other != null)
                {
                    this.ali = other.ali;
                    this.alm = other.alm;
                    this.alh = other.alh;
                    this.aln = other.aln;
                    this.alp = other.alp;
                    this.alg = other.alg;
                    this.ale = other.ale;
                    this.alo = other.alo;
                    this.alf = other.alf;
                    this.alj = other.alj;
                    this.alk = other.alk;
                    this.all = other.all;
                }
            }

            public bool HasUnknownGroupType(DataRow r) => Information.IsNothing(this.ale.Tables[3].Rows.Find(RuntimeHelpers.GetObjectValue(r["Item Group Type"])));

            public bool BelongsToGroup(DataRow r) => Operators.ConditionalCompareObjectEqual(Strings.UCase(CustomModule.NullOK(RuntimeHelpers.GetObjectValue(r["Item Group Name"]))), this.alm.Name.ItemCode, false);

            public bool HasInvalidShowOnPos(DataRow r) => !this.alk.Contains<string>(CustomModule.NullOK(RuntimeHelpers.GetObjectValue(r["Show on POS"])));

            public bool HasInvalidInactive(DataRow r) => !this.alk.Contains<string>(CustomModule.NullOK(RuntimeHelpers.GetObjectValue(r["Inactive"])));

            public void ReadAccountCaption(DataRow r)
            {
                object obj2 = r["var_id"];
                if (Operators.ConditionalCompareObjectEqual(obj2, "AC1", false))
                {
                    this.alf = Conversions.ToString(r["var_name"]);
                }
                else if (Operators.ConditionalCompareObjectEqual(obj2, "AC2", false))
                {
                    this.alg = Conversions.ToString(r["var_name"]);
                }
                else if (Operators.ConditionalCompareObjectEqual(obj2, "AC3", false))
                {
                    this.alh = Conversions.ToString(r["var_name"]);
                }
                else if (Operators.ConditionalCompareObjectEqual(obj2, "AC4", false))
                {
                    this.ali = Conversions.ToString(r["var_name"]);
                }
                else if (Operators.ConditionalCompareObjectEqual(obj2, "AC5", false))
                {
                    this.alj = Conversions.ToString(r["var_name"]);
                }
            }

            public bool HasUnknownAccount(DataRow r)
            {
                string[] array = new string[] { "Inventory (Asset)", "Sale", "Sale Return", "Cost of Goods Sold (COGS)", this.alf, this.alg, this.alh, this.ali, this.alj, "Inventory Adjustment Expense", "Internal Usage Expense", "Unearned Revenue", "Deferred Discount", "Accumulated Depreciation", "Depreciation Expense" };
                foreach (string column in array)
                {
                    if (Operators.CompareString(CustomModule.NullOK(RuntimeHelpers.GetObjectValue(r[column])), "", false) != 0 && Information.IsNothing(this.ale.Tables[1].Rows.Find(RuntimeHelpers.GetObjectValue(r[column]))))
                    {
                        this.all = column;
                        return true;
                    }
                }
                return false;
            }
        }
    }
}
