/*
 * Runs a form that either imports item master data from an Excel sheet into MySQL or exports it,
 * depending on the IE and FN settings. In import mode, loading builds the data adapters into Da
 * and the dataset Ds. IMP_GENERAL then copies the sheet into a table shaped like Ds.Tables[0],
 * marks each row as an insert or an update, and writes it through Da[0]. Progress goes back to the
 * UI through BeginInvoke. The IsUpdateDatabase and IsProcess flags, along with the worker thread
 * Th, are shared with OnFormClosing, which uses them to block or confirm closing during work.
 */
using CustomClass;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using MySql.Data.MySqlClient;
using System;
using System.Data;
using System.Linq;
using System.Threading;
using System.Windows.Forms;

namespace IE
{
    public partial class SYS_IE_ITE : Form
    {
        protected override void OnFormClosing(FormClosingEventArgs e)
        {
            DialogResult msg_result;

            try
            {
                if (IsUpdateDatabase)
                {
                    // The worker thread is paused while the message box is shown and resumed
                    // before returning, and the close is cancelled, so the database write
                    // continues undisturbed.
                    Th.Suspend();
                    e.Cancel = true;
                    Interaction.MsgBox("The system is being insert or update data to database. Operation not allowed!", MsgBoxStyle.Exclamation, CustomModule.AppMsg);
                    Th.Resume();
                    return;
                }
                else
                {
                    e.Cancel = false;
                }

                if (IsProcess)
                {
                    Th.Suspend();
                    // MsgBoxResult and DialogResult share numeric values, so the cast compares
                    // correctly. If the answer is Yes, Th stays suspended and the close proceeds,
                    // because e.Cancel was set false above.
                    msg_result = (DialogResult)Interaction.MsgBox("The system is being process. Do you want to end this processing?",
                        MsgBoxStyle.Question | MsgBoxStyle.DefaultButton2 | MsgBoxStyle.YesNo | MsgBoxStyle.Critical, CustomClass.CustomModule.AppMsg);
                    if (msg_result == DialogResult.No)
                    {
                        Th.Resume();
                        e.Cancel = true;
                    }
                }
            }
            catch (Exception ex)
            {
                // Exceptions are only reported here, and base.OnFormClosing still runs with
                // whatever e.Cancel holds.
                CustomModule.Loading_Message(CustomModule.MSG_TYPE.Warning, CustomModule.MSG_KEY.Exception, ex.Message);
            }

            base.OnFormClosing(e);
        }

        public void Form_Load(object sender, EventArgs e)
        {
            CustomModule.MyIcon(this);

            // The form is pinned to the top of the screen and made 80 pixels shorter than its
            // designed height.
            Top = 0;
            Height = Height - 80;

            C_TYPE.SelectedIndex = 0;

            switch (IE)
            {
                case IMP_EXP.IMP:
                    // Import mode hides GB1 and moves GB2 into its place, so only the import
                    // controls appear.
                    GB1.Visible = false;
                    GB2.Visible = true;
                    GB2.Location = GB1.Location;

                    switch (FN)
                    {
                        case FORM_NAME.MT_ITE_IMP:
                            // The adapter order matters. Da[0] must be the dorvolio_mt_ite adapter
                            // because IMP_GENERAL updates through Da[0]. The "dorvolio_mt_ite_uom"
                            // table appears twice, once for each of the two filter clauses listed
                            // below.
                            Da = CustomModule.MySqlDataAdapter(new [] { 
                                "dorvolio_mt_ite",
                                "dorvolio_mt_ite_uom",
                                "dorvolio_mt_acc_set",
                                "dorvolio_mt_ite_uom",
                                "dorvolio_mt_ite_ass",
                                "dorvolio_mt_ite_pri",
                                "dorvolio_mt_ite_pri_his",
                                "dorvolio_mt_of_value"
                            }, (FORM_NAME.MT_ITE_IMP).ToString(), new[] { 
                                "var_id = @var_id",
                                "var_id = @var_id AND tin_def = @tin_def",
                                "var_type = @var_type AND var_groupid = @var_groupid AND var_subgroupid = @var_subgroupid",
                                "var_id = @var_id AND var_uomid = @var_uomid",
                                "var_id = @var_id AND var_itemid = @var_itemid AND var_uomid_ass = @var_uomid_ass AND var_uomid = @var_uomid",
                                "var_id = @var_id AND var_pricecode = @var_pricecode AND var_uomid = @var_uomid AND var_cur = @var_cur",
                                "int_line = @int_line",
                                "int_id = @int_id AND var_modid = @var_modid AND var_num = @var_num"
                            }, ref Ds);
                            break;
                    }
                    break;

                case IMP_EXP.EXP:
                    GB2.Visible = false;
                    // Export mode defaults both range boxes to "All".
                    T_F.Text = "All";
                    T_T.Text = "All";
                    break;
            }
        }

        public void btnOK_Click(object sender, EventArgs e)
        {
            // This handler serves more than one button; any sender other than btnOK closes the
            // form.
            if (sender == btnOK)
            {
                switch (IE)
                {
                    case IMP_EXP.IMP:
                        Import();
                        break;

                    case IMP_EXP.EXP:
                        Export();
                        break;
                }
            }
            else
            {
                Close();
            }
        }

        /// <summary>
        /// Keeps an "All" entry at index 0 in step with the other items. For example, with All plus
        /// three items, max_Items is 3. Checking items 1 to 3 gives three checked indices, so All
        /// becomes checked. Unchecking item 2 while All is checked leaves three checked indices,
        /// minus one for All gives 2, which is not 3, so All is cleared.
        /// </summary>
        public void MyCheckedListBoxMouseUpAndDown(object sender, MouseEventArgs e)
        {
            int i;
            int chk_count;
            CheckedListBox c_LB = sender as CheckedListBox;
            int max_Items = c_LB.Items.Count - 1;

            // Clicking index 0 copies the All state to every other item.
            if (c_LB.SelectedIndex == 0)
            {
                if (Operators.ConditionalCompareObjectEqual(c_LB.Items[0], "All", false))
                {
                    if (c_LB.GetItemChecked(0))
                    {
                        for (i = 1; i <= max_Items; i++)
                        {
                            c_LB.SetItemChecked(i, true);
                        }
                    }
                    else
                    {
                        for (i = 1; i <= max_Items; i++)
                        {
                            c_LB.SetItemChecked(i, false);
                        }
                    }
                }
            }
            else
            {
                if (Operators.ConditionalCompareObjectEqual(c_LB.Items[0], "All", false))
                {
                    chk_count = c_LB.CheckedIndices.Count;
                    if (c_LB.GetItemChecked(0)) chk_count--;
                    if (chk_count == max_Items)
                    {
                        c_LB.SetItemChecked(0, true);
                    }
                    else
                    {
                        c_LB.SetItemChecked(0, false);
                    }
                }
            }
        }

        public void IMP_GENERAL()
        {
            SYS_IE_ITE.ImportClosure closure;
            DataSet Ds;

            try
            {
                closure = new ImportClosure();
                closure.form = this;

                // This local Ds hides the field Ds and holds the existing keys returned by the
                // procedure. Making column 0 its primary key lets Rows.Find look up each imported
                // key.
                Ds = CustomModule.GetProcedure("DORVOLIO_PRO_IMP_EXP_1", "P1", FN.ToString());
                Ds.Tables[0].PrimaryKey = new[] { Ds.Tables[0].Columns[0] };

                // The copy comes from the field Ds, not the local one, so the table's schema
                // matches what Da[0] updates.
                closure.table = this.Ds.Tables[0].Copy();

                DataTable dt = ExcelToDatatable(FilePath, "SHEET1");

                // Each Excel row is passed to closure.AddSheetRow, which fills closure.table.
                dt.Rows.Cast<DataRow>().ToList().ForEach(new Action<DataRow>(closure.AddSheetRow));

                closure.recordCount = closure.table.Rows.Count;
                closure.rowIndex = 1;

                this.BeginInvoke(new MethodInvoker(closure.ResetProgress));

                // AcceptChanges leaves every row Unchanged, so Update later writes only the rows
                // the loop explicitly marks.
                closure.table.AcceptChanges();

                foreach (DataRow x in closure.table.Rows)
                {
                    // BeginInvoke queues the progress update on the UI thread without waiting,
                    // since this loop runs outside it.
                    this.BeginInvoke(new MethodInvoker(closure.ReportProgress));
                    closure.rowIndex++;

                    // With R_1 checked, a key that already exists becomes an UPDATE and a new key
                    // an INSERT. Otherwise existing keys stay Unchanged and are skipped. For
                    // example, if key A exists and key B is new, R_1 writes A as an update and B
                    // as an insert, while the other mode writes B only.
                    if (R_1.Checked)
                    {
                        if (!Information.IsNothing(Ds.Tables[0].Rows.Find(x[0]))) x.SetModified();
                        else x.SetAdded();
                    }
                    else
                    {
                        if (Information.IsNothing(Ds.Tables[0].Rows.Find(x[0]))) x.SetAdded();
                    }

                    Thread.Sleep(1);
                }

                // The flag is set before the write, so OnFormClosing refuses to close while Update
                // runs.
                IsUpdateDatabase = true;

                // The command builder produces the INSERT and UPDATE commands for Da[0]. It must
                // exist before Update is called.
                new MySqlCommandBuilder(Da[0]);
                this.Da[0].Update(closure.table);

                this.BeginInvoke(new MethodInvoker(closure.CompleteProgress));
                CloseForm("import");
            }
            catch (Exception ex)
            {
                // On failure, the UI is updated through BeginInvoke and processing ends before the
                // error message is shown.
                this.BeginInvoke(new MethodInvoker(ShowImportFailed));
                EndProcess();
                Interaction.MsgBox("Error: " + ex.Message, MsgBoxStyle.Critical, CustomModule.AppMsg);
            }
        }
    }
}
