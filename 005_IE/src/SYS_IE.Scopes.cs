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
        internal partial class ab
        {
            public int apn, apt, apu;
            public DataSet apo;
            public SYS_IE apv;
        }

        /// <summary>Purchase request import: the scopes of one document and of one sheet row.</summary>
        internal partial class ae
        {
            private static bool SameEntry(DataRow x, DataRow y) => CustomModule.NullOK(x["Entry No"]) == CustomModule.NullOK(y["Entry No"]);

            internal class ah
            {
                public DataRow asf;

                /// <summary>Sums of one document's lines (asq sub-total, asn discount, asr/aso and ass/asp the VAT and WHT bases and their discounts).</summary>
                internal class ai
                {
                    public ae asy;
                    public ah asx;
                    public double asg, ash, asi, asl, asn, aso, asp, asq, asr, ass, ast, asu, asv, asw;
                    public int ask;
                    public List<DataRow> asj;
                    public DataRow asm;

                    public bool asz(DataRow r) => SameEntry(r, asx.asf);

                    public void ata(DataRow r)
                    {
                        double amount = CustomModule.ToDouble(r["Amount"], (int)System.Math.Round(asy.aqx));
                        double discount = CustomModule.ToDouble(amount * CustomModule.ToDouble(asx.asf["Discount %"], CustomModule.P_DEC_PER_SYS) / 100d, (int)System.Math.Round(asy.aqx));
                        asq += amount;
                        asn += discount;
                        asr += amount;
                        aso += discount;
                        ass += amount;
                        asp += discount;
                    }

                    public void atb(DataRow r)
                    {
                        DataRow line = asy.aqs.NewRow();
                        foreach (DataColumn c in asy.aqs.Columns)
                        {
                            if (r.Table.Columns.Contains(c.ColumnName)) line[c] = r[c.ColumnName];
                        }

                        if (asy.aqs.Columns.Contains("int_line")) line["int_line"] = ask;
                        ask++;
                        asy.aqs.Rows.Add(line);
                    }
                }
            }

            internal class aj
            {
                public DataRow atc;

                public bool atd(DataRow r) => CustomModule.NullOK(r[0]) == CustomModule.NullOK(atc["Entry No"]);
            }

            internal class ak
            {
                public DataRow ate;

                public bool atf(DataRow r) => SameEntry(r, ate);
            }

            internal class al
            {
                public DataRow atg;

                public bool ath(DataRow r) => SameEntry(r, atg);
            }

            internal class am
            {
                public DataRow ati;

                public bool atj(DataRow r) => SameEntry(r, ati);
            }
        }
    }
}
