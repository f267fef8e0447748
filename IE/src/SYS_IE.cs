/*
 * Static helpers of the SYS_IE form: each takes one DataRow and either returns a single column as
 * a double, int or bool, or tests whether its Type column equals a fixed number from 1 to 5. They
 * read cells in two ways. Field<object> followed by a Convert or VB Conversions call accepts null
 * cells and several stored types. Field<double> requires the cell to hold a boxed double and
 * throws otherwise. No helper keeps state or touches the form, so they can be called in any order
 * on any row. Many helpers share an identical body, so editing one leaves the others unchanged.
 */
using System;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using MySql.Data.MySqlClient;
using System.Data;
using System.Windows.Forms;
using OfficeOpenXml.Style;
using OfficeOpenXml;

namespace IE
{
    public partial class SYS_IE : System.Windows.Forms.Form
    {
        private static double yk(System.Data.DataRow r)
        {
            return Convert.ToDouble(r.Field<object>("KHR"));
        }

        /// <summary>
        /// Same null-to-zero and parsing rules as yk, applied to Tax_On_Salary.
        /// </summary>
        private static double yl(System.Data.DataRow r)
        {
            return Convert.ToDouble(r.Field<object>("Tax_On_Salary"));
        }

        /// <summary>
        /// Conversions.ToInteger rounds a fractional value to the nearest even integer, so a stored
        /// 2.5 becomes 2 and 3.5 becomes 4. A null cell becomes 0, and numeric text such as "3" is
        /// parsed.
        /// </summary>
        private static int ym(System.Data.DataRow r)
        {
            return Conversions.ToInteger(r.Field<object>("Spouse"));
        }

        /// <summary>
        /// Children gets the same rounding as Spouse in ym, so 1.5 becomes 2 and 0.5 becomes 0.
        /// </summary>
        private static int yn(System.Data.DataRow r)
        {
            return Conversions.ToInteger(r.Field<object>("Children"));
        }

        /// <summary>
        /// An empty Allowance cell yields 0 through the null path described for yk.
        /// </summary>
        private static double yo(System.Data.DataRow r)
        {
            return Convert.ToDouble(r.Field<object>("Allowance"));
        }

        /// <summary>
        /// Salary_Tax_Calculation_Base is read with the same null-to-zero conversion as the other
        /// Convert-based readers.
        /// </summary>
        private static double yp(System.Data.DataRow r)
        {
            return Convert.ToDouble(r.Field<object>("Salary_Tax_Calculation_Base"));
        }

        /// <summary>
        /// Reads the first column by position, not by name, so reordering the query's columns
        /// changes what is tested. VB conversion makes any nonzero number true, accepts "True" or
        /// "False" text, and turns a null cell into false.
        /// </summary>
        private static bool yq(System.Data.DataRow C_EMP)
        {
            return Conversions.ToBoolean(C_EMP.Field<object>(0));
        }

        /// <summary>
        /// Identical to yq: the first column by position, converted with VB boolean rules.
        /// </summary>
        private static bool yr(System.Data.DataRow C_EMP)
        {
            return Conversions.ToBoolean(C_EMP.Field<object>(0));
        }

        /// <summary>
        /// Spouse is kept as a double here, unlike ym, which rounds it. A stored 1.5 stays 1.5
        /// through ys and yt but becomes 2 through ym.
        /// </summary>
        private static double ys(System.Data.DataRow SPOUSE)
        {
            return Convert.ToDouble(SPOUSE.Field<object>("Spouse"));
        }

        private static double yt(System.Data.DataRow SPOUSE)
        {
            return Convert.ToDouble(SPOUSE.Field<object>("Spouse"));
        }

        /// <summary>
        /// Children as a double keeps fractions. A stored 2.5 stays 2.5 here, while yn returns 2
        /// for the same cell.
        /// </summary>
        private static double yu(System.Data.DataRow CHILDREN)
        {
            return Convert.ToDouble(CHILDREN.Field<object>("Children"));
        }

        private static double yv(System.Data.DataRow CHILDREN)
        {
            return Convert.ToDouble(CHILDREN.Field<object>("Children"));
        }

        /// <summary>
        /// USD read through Convert, so an empty cell gives 0 and text is parsed with the current
        /// culture.
        /// </summary>
        private static double yw(System.Data.DataRow USD)
        {
            return Convert.ToDouble(USD.Field<object>("USD"));
        }

        private static double yx(System.Data.DataRow USD)
        {
            return Convert.ToDouble(USD.Field<object>("USD"));
        }

        /// <summary>
        /// Same KHR conversion as yk, including 0 for an empty cell.
        /// </summary>
        private static double yy(System.Data.DataRow KHR)
        {
            return Convert.ToDouble(KHR.Field<object>("KHR"));
        }

        private static double yz(System.Data.DataRow KHR)
        {
            return Convert.ToDouble(KHR.Field<object>("KHR"));
        }

        /// <summary>
        /// Allowance readers matching yo; an empty cell gives 0.
        /// </summary>
        private static double za(System.Data.DataRow ALLOWANCE)
        {
            return Convert.ToDouble(ALLOWANCE.Field<object>("Allowance"));
        }

        private static double zb(System.Data.DataRow ALLOWANCE)
        {
            return Convert.ToDouble(ALLOWANCE.Field<object>("Allowance"));
        }

        /// <summary>
        /// Salary_Tax_Calculation_Base readers matching yp.
        /// </summary>
        private static double zc(System.Data.DataRow STCB)
        {
            return Convert.ToDouble(STCB.Field<object>("Salary_Tax_Calculation_Base"));
        }

        private static double zd(System.Data.DataRow STCB)
        {
            return Convert.ToDouble(STCB.Field<object>("Salary_Tax_Calculation_Base"));
        }

        /// <summary>
        /// ze, zf, zg and zh all read Tax_On_Salary the same way as yl.
        /// </summary>
        private static double ze(System.Data.DataRow TOS)
        {
            return Convert.ToDouble(TOS.Field<object>("Tax_On_Salary"));
        }

        private static double zf(System.Data.DataRow TOS)
        {
            return Convert.ToDouble(TOS.Field<object>("Tax_On_Salary"));
        }

        private static double zg(System.Data.DataRow TOS)
        {
            return Convert.ToDouble(TOS.Field<object>("Tax_On_Salary"));
        }

        private static double zh(System.Data.DataRow TOS)
        {
            return Convert.ToDouble(TOS.Field<object>("Tax_On_Salary"));
        }

        /// <summary>
        /// Same first-column boolean test as yq, so column order in the source table matters here
        /// too.
        /// </summary>
        private static bool zi(System.Data.DataRow C_EMP)
        {
            return Conversions.ToBoolean(C_EMP.Field<object>(0));
        }

        private static bool zj(System.Data.DataRow C_EMP)
        {
            return Conversions.ToBoolean(C_EMP.Field<object>(0));
        }

        /// <summary>
        /// The parameter name does not affect the lookup: zk reads the USD column by name from
        /// whatever row it is given.
        /// </summary>
        private static double zk(System.Data.DataRow C_EMP)
        {
            return Convert.ToDouble(C_EMP.Field<object>("USD"));
        }

        private static double zl(System.Data.DataRow USD)
        {
            return Convert.ToDouble(USD.Field<object>("USD"));
        }

        /// <summary>
        /// zm reads KHR from the given row with the same null-to-zero rule as yk.
        /// </summary>
        private static double zm(System.Data.DataRow C_EMP)
        {
            return Convert.ToDouble(C_EMP.Field<object>("KHR"));
        }

        private static double zn(System.Data.DataRow KHR)
        {
            return Convert.ToDouble(KHR.Field<object>("KHR"));
        }

        /// <summary>
        /// zo, zp, zq and zr are further Tax_On_Salary readers identical to yl.
        /// </summary>
        private static double zo(System.Data.DataRow TOS)
        {
            return Convert.ToDouble(TOS.Field<object>("Tax_On_Salary"));
        }

        private static double zp(System.Data.DataRow TOS)
        {
            return Convert.ToDouble(TOS.Field<object>("Tax_On_Salary"));
        }

        private static double zq(System.Data.DataRow TOS)
        {
            return Convert.ToDouble(TOS.Field<object>("Tax_On_Salary"));
        }

        private static double zr(System.Data.DataRow TOS)
        {
            return Convert.ToDouble(TOS.Field<object>("Tax_On_Salary"));
        }

        /// <summary>
        /// Field&lt;double&gt; unboxes directly, so the cell must hold a double. A decimal or int
        /// column, or a DBNull cell, throws InvalidCastException instead of converting. An empty
        /// Purchase therefore fails here, where a Convert-based reader would return 0.
        /// </summary>
        private static double zs(System.Data.DataRow r)
        {
            return r.Field<double>("Purchase");
        }

        private static double zt(System.Data.DataRow r)
        {
            return r.Field<double>("Purchase");
        }

        private static double zu(System.Data.DataRow r)
        {
            return r.Field<double>("Purchase");
        }

        private static double zv(System.Data.DataRow r)
        {
            return r.Field<double>("Purchase");
        }

        /// <summary>
        /// Taxable has the same strict typing as the Purchase readers; a null cell throws rather
        /// than giving 0.
        /// </summary>
        private static double zw(System.Data.DataRow r)
        {
            return r.Field<double>("Taxable");
        }

        private static double zx(System.Data.DataRow r)
        {
            return r.Field<double>("Taxable");
        }

        /// <summary>
        /// Taxable_Value is rounded to an int with VB rules, so 10.5 becomes 10 and 11.5 becomes
        /// 12, while the Taxable readers keep fractions.
        /// </summary>
        private static int zy(System.Data.DataRow r)
        {
            return Conversions.ToInteger(r.Field<object>("Taxable_Value"));
        }

        private static int zz(System.Data.DataRow r)
        {
            return Conversions.ToInteger(r.Field<object>("Taxable_Value"));
        }

        /// <summary>
        /// Strict double read of Taxable, matching zw and zx.
        /// </summary>
        private static double aaa(System.Data.DataRow r)
        {
            return r.Field<double>("Taxable");
        }

        private static double aab(System.Data.DataRow r)
        {
            return r.Field<double>("Purchase");
        }

        /// <summary>
        /// Same VB rounding of Taxable_Value as zy; a null cell gives 0.
        /// </summary>
        private static int aac(System.Data.DataRow r)
        {
            return Conversions.ToInteger(r.Field<object>("Taxable_Value"));
        }

        private static int aad(System.Data.DataRow r)
        {
            return Conversions.ToInteger(r.Field<object>("Taxable_Value"));
        }

        /// <summary>
        /// VAT_Exempt_Sales must be stored as a double, or the read throws.
        /// </summary>
        private static double aae(System.Data.DataRow r)
        {
            return r.Field<double>("VAT_Exempt_Sales");
        }

        private static double aaf(System.Data.DataRow r)
        {
            return r.Field<double>("VAT_Exempt_Sales");
        }

        /// <summary>
        /// KHR is rounded to an int here, so 1000.6 becomes 1001, whereas yk and zm keep it as a
        /// double. Using these on amounts with fractional parts drops that detail.
        /// </summary>
        private static int aag(System.Data.DataRow r)
        {
            return Conversions.ToInteger(r.Field<object>("KHR"));
        }

        private static int aah(System.Data.DataRow r)
        {
            return Conversions.ToInteger(r.Field<object>("KHR"));
        }

        /// <summary>
        /// Sale_Value1 must be stored as a double. aai through aal share this body.
        /// </summary>
        private static double aai(System.Data.DataRow r)
        {
            return r.Field<double>("Sale_Value1");
        }

        private static double aaj(System.Data.DataRow r)
        {
            return r.Field<double>("Sale_Value1");
        }

        private static double aak(System.Data.DataRow r)
        {
            return r.Field<double>("Sale_Value1");
        }

        private static double aal(System.Data.DataRow r)
        {
            return r.Field<double>("Sale_Value1");
        }

        /// <summary>
        /// VB object comparison in binary text mode: a Type stored as int, long, decimal or the
        /// text "1" is compared numerically and matches 1. A null cell is compared as 0, so it
        /// never matches.
        /// </summary>
        private static bool aam(System.Data.DataRow s)
        {
            return Operators.ConditionalCompareObjectEqual(s.Field<object>("Type"), 1, false);
        }

        /// <summary>
        /// KHR1 is read strictly as a double, so an empty KHR1 cell throws InvalidCastException.
        /// </summary>
        private static double aan(System.Data.DataRow r)
        {
            return r.Field<double>("KHR1");
        }

        private static bool aao(System.Data.DataRow s)
        {
            return Operators.ConditionalCompareObjectEqual(s.Field<object>("Type"), 1, false);
        }

        private static double aap(System.Data.DataRow r)
        {
            return r.Field<double>("KHR1");
        }

        /// <summary>
        /// Matches rows whose Type equals 2, with the numeric widening described for aam.
        /// </summary>
        private static bool aaq(System.Data.DataRow s)
        {
            return Operators.ConditionalCompareObjectEqual(s.Field<object>("Type"), 2, false);
        }

        private static double aar(System.Data.DataRow r)
        {
            return r.Field<double>("KHR1");
        }

        private static bool aas(System.Data.DataRow s)
        {
            return Operators.ConditionalCompareObjectEqual(s.Field<object>("Type"), 2, false);
        }

        private static double aat(System.Data.DataRow r)
        {
            return r.Field<double>("KHR1");
        }

        /// <summary>
        /// Matches Type 3; a stored 3.0 or the text "3" also compares equal.
        /// </summary>
        private static bool aau(System.Data.DataRow s)
        {
            return Operators.ConditionalCompareObjectEqual(s.Field<object>("Type"), 3, false);
        }

        private static double aav(System.Data.DataRow r)
        {
            return r.Field<double>("KHR1");
        }

        private static bool aaw(System.Data.DataRow s)
        {
            return Operators.ConditionalCompareObjectEqual(s.Field<object>("Type"), 3, false);
        }

        private static double aax(System.Data.DataRow r)
        {
            return r.Field<double>("KHR1");
        }

        /// <summary>
        /// Matches Type 4 under the same comparison rules.
        /// </summary>
        private static bool aay(System.Data.DataRow s)
        {
            return Operators.ConditionalCompareObjectEqual(s.Field<object>("Type"), 4, false);
        }

        private static double aaz(System.Data.DataRow r)
        {
            return r.Field<double>("KHR1");
        }

        private static bool aba(System.Data.DataRow s)
        {
            return Operators.ConditionalCompareObjectEqual(s.Field<object>("Type"), 4, false);
        }

        private static double abb(System.Data.DataRow r)
        {
            return r.Field<double>("KHR1");
        }

        /// <summary>
        /// Matches Type 5. Each of these tests accepts exactly one value, so a row whose Type is 0
        /// or 6 passes none of them.
        /// </summary>
        private static bool abc(System.Data.DataRow s)
        {
            return Operators.ConditionalCompareObjectEqual(s.Field<object>("Type"), 5, false);
        }

        private static double abd(System.Data.DataRow r)
        {
            return r.Field<double>("KHR1");
        }

        private static bool abe(System.Data.DataRow s)
        {
            return Operators.ConditionalCompareObjectEqual(s.Field<object>("Type"), 5, false);
        }

        private static double abf(System.Data.DataRow r)
        {
            return r.Field<double>("KHR1");
        }

        /// <summary>
        /// abf, abg and abh read KHR1 with no Type test at all, under the same strict double rule.
        /// </summary>
        private static double abg(System.Data.DataRow r)
        {
            return r.Field<double>("KHR1");
        }

        private static double abh(System.Data.DataRow r)
        {
            return r.Field<double>("KHR1");
        }

        /// <summary>
        /// The same Type tests for 1 through 5 as aam to abe, while the readers between them (abj,
        /// abl and so on) take KHR instead of KHR1.
        /// </summary>
        private static bool abi(System.Data.DataRow s)
        {
            return Operators.ConditionalCompareObjectEqual(s.Field<object>("Type"), 1, false);
        }

        /// <summary>
        /// Unlike yk, this reads KHR through Field&lt;double&gt;, so an empty or non-double cell
        /// throws instead of giving 0.
        /// </summary>
        private static double abj(System.Data.DataRow r)
        {
            return r.Field<double>("KHR");
        }

        private static bool abk(System.Data.DataRow s)
        {
            return Operators.ConditionalCompareObjectEqual(s.Field<object>("Type"), 1, false);
        }

        private static double abl(System.Data.DataRow r)
        {
            return r.Field<double>("KHR");
        }

        /// <summary>
        /// Type 2 test, identical in body to aaq.
        /// </summary>
        private static bool abm(System.Data.DataRow s)
        {
            return Operators.ConditionalCompareObjectEqual(s.Field<object>("Type"), 2, false);
        }

        private static double abn(System.Data.DataRow r)
        {
            return r.Field<double>("KHR");
        }

        private static bool abo(System.Data.DataRow s)
        {
            return Operators.ConditionalCompareObjectEqual(s.Field<object>("Type"), 2, false);
        }

        private static double abp(System.Data.DataRow r)
        {
            return r.Field<double>("KHR");
        }

        /// <summary>
        /// Type 3 test, identical in body to aau.
        /// </summary>
        private static bool abq(System.Data.DataRow s)
        {
            return Operators.ConditionalCompareObjectEqual(s.Field<object>("Type"), 3, false);
        }

        private static double abr(System.Data.DataRow r)
        {
            return r.Field<double>("KHR");
        }

        private static bool abs(System.Data.DataRow s)
        {
            return Operators.ConditionalCompareObjectEqual(s.Field<object>("Type"), 3, false);
        }

        private static double abt(System.Data.DataRow r)
        {
            return r.Field<double>("KHR");
        }

        /// <summary>
        /// Type 4 test, identical in body to aay.
        /// </summary>
        private static bool abu(System.Data.DataRow s)
        {
            return Operators.ConditionalCompareObjectEqual(s.Field<object>("Type"), 4, false);
        }

        private static double abv(System.Data.DataRow r)
        {
            return r.Field<double>("KHR");
        }

        private static bool abw(System.Data.DataRow s)
        {
            return Operators.ConditionalCompareObjectEqual(s.Field<object>("Type"), 4, false);
        }

        private static double abx(System.Data.DataRow r)
        {
            return r.Field<double>("KHR");
        }

        /// <summary>
        /// Type 5 test, identical in body to abc.
        /// </summary>
        private static bool aby(System.Data.DataRow s)
        {
            return Operators.ConditionalCompareObjectEqual(s.Field<object>("Type"), 5, false);
        }

        private static double abz(System.Data.DataRow r)
        {
            return r.Field<double>("KHR");
        }

        private static bool aca(System.Data.DataRow s)
        {
            return Operators.ConditionalCompareObjectEqual(s.Field<object>("Type"), 5, false);
        }

        private static double acb(System.Data.DataRow r)
        {
            return r.Field<double>("KHR");
        }

        /// <summary>
        /// acc and acd read KHR with no Type test, and they throw on an empty cell.
        /// </summary>
        private static double acc(System.Data.DataRow r)
        {
            return r.Field<double>("KHR");
        }

        private static double acd(System.Data.DataRow r)
        {
            return r.Field<double>("KHR");
        }

        /// <summary>
        /// Another Type 1 test; ace and acg have the same body as aam.
        /// </summary>
        private static bool ace(System.Data.DataRow s)
        {
            return Operators.ConditionalCompareObjectEqual(s.Field<object>("Type"), 1, false);
        }

        /// <summary>
        /// KHR1 read strictly as a double, the same as aan.
        /// </summary>
        private static double acf(System.Data.DataRow r)
        {
            return r.Field<double>("KHR1");
        }

        private static bool acg(System.Data.DataRow s)
        {
            return Operators.ConditionalCompareObjectEqual(s.Field<object>("Type"), 1, false);
        }

        private static double ach(System.Data.DataRow r)
        {
            return r.Field<double>("KHR1");
        }

        /// <summary>
        /// Type 2 test; acj reads KHR1 under the same strict rule as the readers above.
        /// </summary>
        private static bool aci(System.Data.DataRow s)
        {
            return Operators.ConditionalCompareObjectEqual(s.Field<object>("Type"), 2, false);
        }

        private static double acj(System.Data.DataRow r)
        {
            return r.Field<double>("KHR1");
        }
    }
}
