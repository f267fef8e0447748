using CustomClass;
using Microsoft.VisualBasic;
using MySql.Data.MySqlClient;
using OfficeOpenXml;
using System;
using System.Data;
using System.IO;
using System.Linq;
using System.Threading;
using System.Windows.Forms;

namespace IE
{
    /// <summary>
    /// Imports items from an Excel file (sheet SHEET1, the item table's columns in order) on a worker
    /// thread, or exports the items of a code range and of the checked groups.
    /// </summary>
    public partial class SYS_IE_ITE : Form
    {
        public enum IMP_EXP { IMP, EXP }

        public enum FORM_NAME { MT_ITE_IMP }

        private readonly IMP_EXP IE;
        private readonly FORM_NAME FN;
        private DataSet Ds;
        private MySqlDataAdapter[] Da;
        private Thread Th;
        private bool IsUpdateDatabase;
        private bool IsProcess;
        private string FilePath;

        internal GroupBox GB1, GB2;
        internal ComboBox C_TYPE;
        internal TextBox T_F, T_T;
        internal CheckedListBox L_GROUP;
        internal CheckBox R_1;
        internal Button btnOK, btnClose;
        internal ProgressBar pbPro;
        internal Label lblLoading;

        public SYS_IE_ITE(IMP_EXP ie, FORM_NAME fn)
        {
            IE = ie;
            FN = fn;
            InitializeComponent();
        }

        private void InitializeComponent()
        {
            GB1 = new GroupBox { Text = "Export", Location = new System.Drawing.Point(12, 8), Size = new System.Drawing.Size(400, 200) };
            C_TYPE = new ComboBox { DropDownStyle = ComboBoxStyle.DropDownList, Location = new System.Drawing.Point(12, 20), Width = 370 };
            C_TYPE.Items.Add("Item");
            T_F = new TextBox { Location = new System.Drawing.Point(12, 50), Width = 180 };
            T_T = new TextBox { Location = new System.Drawing.Point(202, 50), Width = 180 };
            L_GROUP = new CheckedListBox { Location = new System.Drawing.Point(12, 80), Size = new System.Drawing.Size(370, 110), CheckOnClick = true };
            L_GROUP.Items.Add("All", true);
            foreach (DataRow r in CustomModule.GetTable("dorvolio_mt_ite", "DISTINCT var_groupid", "var_groupid").Rows) L_GROUP.Items.Add(CustomModule.NullOK(r[0]), true);
            L_GROUP.MouseUp += MyCheckedListBoxMouseUpAndDown;
            GB1.Controls.AddRange(new Control[] { C_TYPE, T_F, T_T, L_GROUP });
            GB2 = new GroupBox { Text = "Import", Location = new System.Drawing.Point(12, 8), Size = new System.Drawing.Size(400, 200) };
            R_1 = new CheckBox { Text = "Update the items that exist", Location = new System.Drawing.Point(12, 20), Width = 370 };
            GB2.Controls.Add(R_1);
            lblLoading = new Label { Location = new System.Drawing.Point(12, 216), Size = new System.Drawing.Size(400, 20) };
            pbPro = new ProgressBar { Location = new System.Drawing.Point(12, 240), Size = new System.Drawing.Size(400, 20) };
            btnOK = new Button { Text = "OK", Location = new System.Drawing.Point(256, 270) };
            btnClose = new Button { Text = "Close", Location = new System.Drawing.Point(337, 270) };
            btnOK.Click += btnOK_Click;
            btnClose.Click += btnOK_Click;
            Controls.AddRange(new Control[] { GB1, GB2, lblLoading, pbPro, btnOK, btnClose });
            ClientSize = new System.Drawing.Size(424, 385);
            FormBorderStyle = FormBorderStyle.FixedDialog;
            StartPosition = FormStartPosition.CenterParent;
            Text = "Item";
            Load += Form_Load;
        }

        /// <summary>The rows of the sheet (the first one when Sheet is null or not found) under its header row.</summary>
        internal static DataTable ExcelToDatatable(string Path, string Sheet)
        {
            DataTable dt = new DataTable();
            using (ExcelPackage package = new ExcelPackage(new FileInfo(Path)))
            {
                ExcelWorksheet ws = package.Workbook.Worksheets.FirstOrDefault(w => string.Equals(w.Name, Sheet, StringComparison.OrdinalIgnoreCase)) ?? package.Workbook.Worksheets.First();
                if (ws.Dimension == null) return dt;
                for (int c = 1; c <= ws.Dimension.End.Column; c++) dt.Columns.Add(CustomModule.NullOK(ws.Cells[1, c].Value), typeof(object));
                for (int r = 2; r <= ws.Dimension.End.Row; r++)
                {
                    object[] values = new object[dt.Columns.Count];
                    for (int c = 1; c <= values.Length; c++)
                    {
                        // A number under a date format is a date.
                        object v = ws.Cells[r, c].Value;
                        string format = ws.Cells[r, c].Style.Numberformat.Format ?? "";
                        values[c - 1] = v is double d && (format.Contains("yy") || format.Contains("mmm")) ? DateTime.FromOADate(d) : v ?? DBNull.Value;
                    }
                    if (values.Any(v => CustomModule.NullOK(v).Trim() != "")) dt.Rows.Add(values);
                }
            }

            return dt;
        }

        private void Import()
        {
            using (OpenFileDialog dialog = new OpenFileDialog { Filter = "Excel (*.xlsx)|*.xlsx" })
            {
                if (dialog.ShowDialog(this) != DialogResult.OK) return;
                FilePath = dialog.FileName;
            }

            IsProcess = true;
            btnOK.Enabled = false;
            Th = new Thread(IMP_GENERAL) { IsBackground = true };
            Th.Start();
        }

        private void Export()
        {
            using (SaveFileDialog dialog = new SaveFileDialog { Filter = "Excel (*.xlsx)|*.xlsx", FileName = "Item.xlsx" })
            {
                if (dialog.ShowDialog(this) != DialogResult.OK) return;
                FilePath = dialog.FileName;
            }

            DataTable dt = CustomModule.GetProcedure("DORVOLIO_PRO_IMP_EXP_1", "P1", FN.ToString()).Tables[0];
            string from = T_F.Text.Trim(), to = T_T.Text.Trim();
            foreach (DataRow r in dt.Rows.Cast<DataRow>().ToList())
            {
                string id = CustomModule.NullOK(r[0]);
                bool inRange = (from == "All" || from == "" || string.Compare(id, from, StringComparison.OrdinalIgnoreCase) >= 0) && (to == "All" || to == "" || string.Compare(id, to, StringComparison.OrdinalIgnoreCase) <= 0);
                if (!inRange || !L_GROUP.CheckedItems.Contains(CustomModule.NullOK(r["var_groupid"]))) dt.Rows.Remove(r);
            }

            using (ExcelPackage package = new ExcelPackage())
            {
                package.Workbook.Worksheets.Add("SHEET1").Cells["A1"].LoadFromDataTable(dt, true);
                package.SaveAs(new FileInfo(FilePath));
            }

            lblLoading.Text = "Exported " + dt.Rows.Count + " items.";
        }

        /// <summary>Ends the worker's run on the form's thread: reports it, and closes with OK.</summary>
        private void CloseForm(string Action)
        {
            EndProcess();
            BeginInvoke(new MethodInvoker(() =>
            {
                Interaction.MsgBox("The " + Action + " is completed.", MsgBoxStyle.Information, CustomModule.AppMsg);
                DialogResult = DialogResult.OK;
            }));
        }

        private void EndProcess()
        {
            IsUpdateDatabase = false;
            IsProcess = false;
        }

        private void ShowImportFailed()
        {
            lblLoading.Text = "Operation not completed. There are some errors in excel file.";
            pbPro.Value = 0;
            btnOK.Enabled = true;
        }

        /// <summary>Item import state: the rows read from the sheet, their count and index.</summary>
        internal class ImportClosure
        {
            public SYS_IE_ITE form;
            public DataTable table;
            public int recordCount, rowIndex;

            public void AddSheetRow(DataRow r)
            {
                DataRow row = table.NewRow();
                for (int c = 0; c < Math.Min(table.Columns.Count, r.Table.Columns.Count); c++)
                {
                    row[c] = CustomModule.NullOK(r[c]) == "" ? DBNull.Value : r[c];
                }

                table.Rows.Add(row);
            }

            public void ResetProgress()
            {
                form.pbPro.Value = 0;
                form.pbPro.Maximum = recordCount;
            }

            public void ReportProgress()
            {
                form.lblLoading.Text = "Now importing item " + Math.Min(rowIndex, recordCount) + " of " + recordCount + " records";
                if (form.pbPro.Value < form.pbPro.Maximum) form.pbPro.Value++;
            }

            public void CompleteProgress()
            {
                form.lblLoading.Text = "Imported " + recordCount + " items.";
                form.pbPro.Value = form.pbPro.Maximum;
            }
        }
    }
}
