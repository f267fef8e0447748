namespace IE
{
    public partial class SYS_IE : System.Windows.Forms.Form
    {
        internal sealed class ItemKey
        {
            public ItemKey(object itemCode) { ItemCode = itemCode; }

            public object ItemCode { get; }

            public override bool Equals(object obj) {
                ItemKey other = obj as ItemKey;
                return other != null && object.Equals(ItemCode, other.ItemCode);
            }

            public override int GetHashCode() => ItemCode == null ? 0 : ItemCode.GetHashCode();
        }

        internal sealed class CodeGroup
        {
            public CodeGroup(ItemKey name, System.Collections.Generic.IEnumerable<System.Data.DataRow> nameGroup) {
                Name = name;
                NameGroup = nameGroup;
            }

            public ItemKey Name { get; }

            public System.Collections.Generic.IEnumerable<System.Data.DataRow> NameGroup { get; }
        }

        private void AddOutletRow(System.Data.DataRow r) {
            System.Data.DataRowCollection rows = Ds.Tables[0].Rows;
            rows.Add(r["Outlet Code"], r["Outlet Name"], r["Outlet Group ID"], CustomClass.CustomModule.ToDouble(r["Number of Customer"], 0), CustomClass.CustomModule.ToDouble(r["Sort Order"], 0), CustomClass.CustomModule.NullOK(r["Remark"]), CustomClass.CustomModule.ToBoolean(r["Inactive"]));
        }
        
        private void ShowImportFailed1() {
            lblLoading.Text = "Operation not completed. There are some errors in excel file.";
            lblPer.Text = "";
            pbPro.Value = 0;
        }
        
        private static bool IsCodeBlank1(System.Data.DataRow r) => CustomClass.CustomModule.NullOK(r[1]).Trim() == "";
        private static bool HasCode1(System.Data.DataRow r) => CustomClass.CustomModule.NullOK(r[1]) != "";
        private static ItemKey CodeKey1(System.Data.DataRow r) => new ItemKey(Microsoft.VisualBasic.Strings.UCase(Microsoft.VisualBasic.CompilerServices.Conversions.ToString(Microsoft.VisualBasic.Information.IsDBNull(r[1]) ? "" : r[1])));
        private static System.Data.DataRow SelectRow1(System.Data.DataRow r) => r;
        private static CodeGroup GroupByCode1(ItemKey Name, System.Collections.Generic.IEnumerable<System.Data.DataRow> groupRows) => new CodeGroup(Name, groupRows);
        private static bool IsDuplicateCode1(CodeGroup entry) => System.Linq.Enumerable.Count(entry.NameGroup) > 1 && Microsoft.VisualBasic.CompilerServices.Operators.ConditionalCompareObjectNotEqual(entry.Name.ItemCode, "", false);
        private static System.Data.DataRow SelectDuplicateRow1(System.Data.DataRow r) => r;
        
        private void CopyTypedRow1(System.Data.DataRow r) {
            System.Data.DataRow newRow = Ds.Tables[0].NewRow();
            for (int col = 0; col <= Ds.Tables[0].Columns.Count - 1; col++)
            {
                System.Type columnType = Ds.Tables[0].Columns[col].DataType;
                if (columnType == typeof(System.DateTime) || columnType == typeof(System.TimeSpan))
                {
                    newRow[col] = Microsoft.VisualBasic.Information.IsDate(r[col]) ? r[col] : System.DBNull.Value;
                }
                else if (columnType == typeof(double) || columnType == typeof(decimal) || columnType == typeof(int))
                {
                    newRow[col] = Microsoft.VisualBasic.CompilerServices.Versioned.IsNumeric(r[col]) ? r[col] : 0;
                }
                else
                {
                    newRow[col] = r[col];
                }
            }

            Ds.Tables[0].Rows.Add(newRow);
        }
        
        private void ShowImportFailed2() {
            lblLoading.Text = "Operation not completed. There are some errors in excel file.";
            lblPer.Text = "";
            pbPro.Value = 0;
        }
        
        private static bool IsCodeBlank2(System.Data.DataRow r) => CustomClass.CustomModule.NullOK(r[1]).Trim() == "";
        private static bool HasCode2(System.Data.DataRow r) => CustomClass.CustomModule.NullOK(r[1]) != "";
        private static ItemKey CodeKey2(System.Data.DataRow r) => new ItemKey(Microsoft.VisualBasic.Strings.UCase(Microsoft.VisualBasic.CompilerServices.Conversions.ToString(Microsoft.VisualBasic.Information.IsDBNull(r[1]) ? "" : r[1])));
        private static System.Data.DataRow SelectRow2(System.Data.DataRow r) => r;
        private static CodeGroup GroupByCode2(ItemKey Name, System.Collections.Generic.IEnumerable<System.Data.DataRow> groupRows) => new CodeGroup(Name, groupRows);
        private static bool IsDuplicateCode2(CodeGroup entry) => System.Linq.Enumerable.Count(entry.NameGroup) > 1 && Microsoft.VisualBasic.CompilerServices.Operators.ConditionalCompareObjectNotEqual(entry.Name.ItemCode, "", false);
        private static System.Data.DataRow SelectDuplicateRow2(System.Data.DataRow r) => r;
        
        private void CopyTypedRow2(System.Data.DataRow r) {
            System.Data.DataRow newRow = Ds.Tables[0].NewRow();
            for (int col = 0; col <= Ds.Tables[0].Columns.Count - 1; col++)
            {
                System.Type columnType = Ds.Tables[0].Columns[col].DataType;
                if (columnType == typeof(System.DateTime) || columnType == typeof(System.TimeSpan))
                {
                    newRow[col] = Microsoft.VisualBasic.Information.IsDate(r[col]) ? r[col] : System.DBNull.Value;
                }
                else if (columnType == typeof(double) || columnType == typeof(decimal) || columnType == typeof(int))
                {
                    newRow[col] = Microsoft.VisualBasic.CompilerServices.Versioned.IsNumeric(r[col]) ? r[col] : 0;
                }
                else
                {
                    newRow[col] = r[col];
                }
            }

            Ds.Tables[0].Rows.Add(newRow);
        }
        
        private void ShowImportFailed3() {
            lblLoading.Text = "Operation not completed. There are some errors in excel file.";
            lblPer.Text = "";
            pbPro.Value = 0;
        }
        
        private static bool IsFirstColumnBlank3(System.Data.DataRow r) => CustomClass.CustomModule.NullOK(r[0]).Trim() == "";
        private static bool HasFirstColumn3(System.Data.DataRow r) => CustomClass.CustomModule.NullOK(r[0]) != "";
        private static ItemKey FirstColumnKey3(System.Data.DataRow r) => new ItemKey(Microsoft.VisualBasic.Strings.UCase(Microsoft.VisualBasic.CompilerServices.Conversions.ToString(Microsoft.VisualBasic.Information.IsDBNull(r[0]) ? "" : r[0])));
        private static System.Data.DataRow SelectFirstColumnRow3(System.Data.DataRow r) => r;
        private static CodeGroup GroupByFirstColumn3(ItemKey Name, System.Collections.Generic.IEnumerable<System.Data.DataRow> groupRows) => new CodeGroup(Name, groupRows);
        private static bool IsDuplicateFirstColumn3(CodeGroup entry) => System.Linq.Enumerable.Count(entry.NameGroup) > 1 && Microsoft.VisualBasic.CompilerServices.Operators.ConditionalCompareObjectNotEqual(entry.Name.ItemCode, "", false);
        private static System.Data.DataRow SelectDuplicateFirstColumnRow3(System.Data.DataRow r) => r;
        private static bool IsCodeBlank3(System.Data.DataRow r) => CustomClass.CustomModule.NullOK(r[1]).Trim() == "";
        private static bool HasCode3(System.Data.DataRow r) => CustomClass.CustomModule.NullOK(r[1]) != "";
        private static ItemKey CodeKey3(System.Data.DataRow r) => new ItemKey(Microsoft.VisualBasic.Strings.UCase(Microsoft.VisualBasic.CompilerServices.Conversions.ToString(Microsoft.VisualBasic.Information.IsDBNull(r[1]) ? "" : r[1])));
        private static System.Data.DataRow SelectCodeRow3(System.Data.DataRow r) => r;
        private static CodeGroup GroupByCode3(ItemKey Name, System.Collections.Generic.IEnumerable<System.Data.DataRow> groupRows) => new CodeGroup(Name, groupRows);
        private static bool IsDuplicateCode3(CodeGroup entry) => System.Linq.Enumerable.Count(entry.NameGroup) > 1 && Microsoft.VisualBasic.CompilerServices.Operators.ConditionalCompareObjectNotEqual(entry.Name.ItemCode, "", false);
        private static System.Data.DataRow SelectDuplicateCodeRow3(System.Data.DataRow r) => r;
        private static string GetFirstColumnText3(System.Data.DataRow r) => CustomClass.CustomModule.NullOK(r[0]);
        private static bool IsThirdColumnNotPositive(System.Data.DataRow r) => CustomClass.CustomModule.ToDouble(r[2], 2) <= 0d;
        private static bool IsFourthColumnNotPositive(System.Data.DataRow r) => CustomClass.CustomModule.ToDouble(r[3], 2) <= 0d;
        private static bool IsFifthColumnNotPositive(System.Data.DataRow r) => CustomClass.CustomModule.ToDouble(r[4], 2) <= 0d;
        
        private void AddMemberCardRow(System.Data.DataRow r) {
            Ds.Tables[0].Rows.Add(r[0], r[1], CustomClass.CustomModule.ToDouble(r[2], 2), CustomClass.CustomModule.ToDouble(r[3], 2), CustomClass.CustomModule.ToDouble(r[4], 2), CustomClass.CustomModule.NullOK(r[5]), r[6], r[7], CustomClass.CustomModule.ToBoolean(r[12]), CustomClass.CustomModule.ToBoolean(r[13]), CustomClass.CustomModule.ToBoolean(r[14]), CustomClass.CustomModule.ToBoolean(r[15]), CustomClass.CustomModule.ToBoolean(r[16]), CustomClass.CustomModule.ToBoolean(r[17]), CustomClass.CustomModule.ToBoolean(r[18]), CustomClass.CustomModule.ToBoolean(r[19]), CustomClass.CustomModule.ToBoolean(r[20]));
            if (CustomClass.CustomModule.NullOK(r[8]).Trim() != "") {
                Ds.Tables[1].Rows.Add("MEM-CARD-PAY", r[0], "DEFAULT", r[8]);
            }

            if (CustomClass.CustomModule.NullOK(r[9]).Trim() != "") {
                Ds.Tables[1].Rows.Add("MEM-CARD-POINT", r[0], "DEFAULT", r[9]);
            }

            if (CustomClass.CustomModule.NullOK(r[10]).Trim() != "") {
                Ds.Tables[1].Rows.Add("MEM-CARD-DIS", r[0], "DEFAULT", r[10]);
            }

            if (CustomClass.CustomModule.NullOK(r[11]).Trim() != "") {
                Ds.Tables[1].Rows.Add("MEM-CARD-SVC", r[0], "DEFAULT", r[11]);
            }
        }
        
        private void AddThirdTableRow(System.Data.DataRow r) {
            System.Data.DataRowCollection rows = Ds.Tables[2].Rows;
            rows.Add(r[0], r[1], r[3]);
        }
        
        private void AddFourthTableRow(System.Data.DataRow r) {
            System.Data.DataRowCollection rows = Ds.Tables[3].Rows;
            rows.Add(r[0], r[1], r[3]);
        }
        
        private void AddFifthTableRow(System.Data.DataRow r) {
            System.Data.DataRowCollection rows = Ds.Tables[4].Rows;
            rows.Add(r[0], r[1], CustomClass.CustomModule.ToDouble(r[2], 2), CustomClass.CustomModule.ToDouble(r[3], 2));
        }
        
        private void AddSixthTableRow(System.Data.DataRow r) {
            System.Data.DataRowCollection rows = Ds.Tables[5].Rows;
            rows.Add(r[0], r[1], r[3], CustomClass.CustomModule.ToDouble(r[4], 2));
        }
        
        private void ShowImportFailed4() {
            lblLoading.Text = "Operation not completed. There are some errors in excel file.";
            lblPer.Text = "";
            pbPro.Value = 0;
        }
        
        private static bool IsFirstColumnBlank4(System.Data.DataRow r) => CustomClass.CustomModule.NullOK(r[0]).Trim() == "";
        private static bool HasFirstColumn4(System.Data.DataRow r) => CustomClass.CustomModule.NullOK(r[0]) != "";
        private static ItemKey FirstColumnKey4(System.Data.DataRow r) => new ItemKey(Microsoft.VisualBasic.Strings.UCase(Microsoft.VisualBasic.CompilerServices.Conversions.ToString(Microsoft.VisualBasic.Information.IsDBNull(r[0]) ? "" : r[0])));
        private static System.Data.DataRow SelectFirstColumnRow4(System.Data.DataRow r) => r;
        private static CodeGroup GroupByFirstColumn4(ItemKey Name, System.Collections.Generic.IEnumerable<System.Data.DataRow> groupRows) => new CodeGroup(Name, groupRows);
        private static bool IsDuplicateFirstColumn4(CodeGroup entry) => System.Linq.Enumerable.Count(entry.NameGroup) > 1 && Microsoft.VisualBasic.CompilerServices.Operators.ConditionalCompareObjectNotEqual(entry.Name.ItemCode, "", false);
        private static System.Data.DataRow SelectDuplicateFirstColumnRow4(System.Data.DataRow r) => r;
        
        private void ShowImportFailed5() {
            lblLoading.Text = "Operation not completed. There are some errors in excel file.";
            lblPer.Text = "";
            pbPro.Value = 0;
        }
    }
}
