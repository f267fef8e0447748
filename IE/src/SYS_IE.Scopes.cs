using CustomClass;
using System.Collections.Generic;
using System.Data;

namespace IE
{
    public partial class SYS_IE
    {
        /// <summary>Export by var_group1: record count and index, the group keys, the form.</summary>
        internal partial class GroupExportClosure
        {
            public int recordCount, rowIndex;
            public object firstGroup, secondGroup, thirdGroup, fourthGroup;
            public SYS_IE form;
        }

        /// <summary>Employee import: last typed column, lookups, record count and index, the form.</summary>
        internal partial class EmployeeImportClosure
        {
            public int lastColumn, recordCount, rowIndex;
            public DataSet dataSet;
            public SYS_IE form;
        }

        /// <summary>Purchase request import: the scopes of one document and of one sheet row.</summary>
        internal partial class RequestImportClosure
        {
            private static bool SameEntry(DataRow x, DataRow y) => CustomModule.NullOK(x["Entry No"]) == CustomModule.NullOK(y["Entry No"]);

            internal class RequestRowClosure
            {
                public DataRow row;

                /// <summary>Sums of one document's lines: the sub-total, the discount, the VAT and WHT bases and their discounts.</summary>
                internal class RequestTotalsClosure
                {
                    public RequestImportClosure parent;
                    public RequestRowClosure header;
                    public double funDiscount, funVat, funWht, rate, discountTotal, vatBaseDiscount, whtBaseDiscount, subTotal, vatBase, whtBase, vat, vatPercent, wht, whtPercent;
                    public int lineNumber;
                    public List<DataRow> documentLines;
                    public DataRow lastDiscountLine;

                    public bool IsLineOfHeader(DataRow r) => SameEntry(r, header.row);

                    public void AddAmounts(DataRow r)
                    {
                        double amount = CustomModule.ToDouble(r["Amount"], (int)System.Math.Round(parent.amountDecimals));
                        double discount = CustomModule.ToDouble(amount * CustomModule.ToDouble(header.row["Discount %"], CustomModule.P_DEC_PER_SYS) / 100d, (int)System.Math.Round(parent.amountDecimals));
                        subTotal += amount;
                        discountTotal += discount;
                        vatBase += amount;
                        vatBaseDiscount += discount;
                        whtBase += amount;
                        whtBaseDiscount += discount;
                    }

                    public void AddLine(DataRow r)
                    {
                        DataRow line = parent.lines.NewRow();
                        foreach (DataColumn c in parent.lines.Columns)
                        {
                            if (r.Table.Columns.Contains(c.ColumnName)) line[c] = r[c.ColumnName];
                        }

                        if (parent.lines.Columns.Contains("int_line")) line["int_line"] = lineNumber;
                        lineNumber++;
                        parent.lines.Rows.Add(line);
                    }
                }
            }

            internal class DeletedEntryClosure
            {
                public DataRow row;

                public bool IsSameEntry(DataRow r) => CustomModule.NullOK(r[0]) == CustomModule.NullOK(row["Entry No"]);
            }

            internal class LocationCheckClosure
            {
                public DataRow row;

                public bool IsSameEntry(DataRow r) => SameEntry(r, row);
            }

            internal class ItemCheckClosure
            {
                public DataRow row;

                public bool IsSameEntry(DataRow r) => SameEntry(r, row);
            }

            internal class UomCheckClosure
            {
                public DataRow row;

                public bool IsSameEntry(DataRow r) => SameEntry(r, row);
            }
        }
    }
}
