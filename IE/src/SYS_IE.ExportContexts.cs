/*
 * Holds two nested classes that carry per-export state (totals, a position counter, four group
 * keys and the owning form), plus static row helpers that read typed values out of DataRow
 * columns. An ExportContext is filled in by its caller, copied with the copy constructor where a
 * separate instance is needed, and used both to filter rows by "var_group1" and to drive the
 * form's progress bar and labels. ResetProgress must run before StepProgress so the bar's Maximum
 * equals Total. The static helpers are single-column selectors and predicates over "Type", "KHR",
 * "KHR1", "USD", "USD1", "Spouse", "Children", "Salary_Tax_Calculation_Base", "Tax_On_Salary" and
 * the first column.
 */
using System;
using System.Data;
using System.Windows.Forms;
using System.Runtime.CompilerServices;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;

namespace IE
{
    public partial class SYS_IE : Form
    {
        /// <summary>
        /// Mutable state shared between a caller and its row filters and progress methods; every
        /// field is public and has no default beyond the CLR zero or null.
        /// </summary>
        internal class ExportContext
        {
            /// <summary>
            /// Record count used as the progress bar Maximum and as the divisor of the percentage;
            /// when it is 0 the percentage becomes NaN or Infinity rather than throwing, because
            /// the division is done in double.
            /// </summary>
            public int Total;
            /// <summary>
            /// One past the number of records finished: the progress text shows Index - 1, so Index
            /// = 6 reads as 5 done.
            /// </summary>
            public int Index;
            /// <summary>
            /// Group keys compared against the row's "var_group1" column by the Matches methods;
            /// every one of them reads that same column.
            /// </summary>
            public string FirstGroup;
            public string SecondGroup;
            public string ThirdGroup;
            public string FourthGroup;
            /// <summary>
            /// Form whose pbPro, lblLoading, lblPer and ProgressValue are updated; it must be set
            /// before any progress method runs, as the default constructor leaves it null.
            /// </summary>
            public SYS_IE Owner;
            
            /// <summary>
            /// Shallow copy: the strings and the Owner reference are shared with other, not
            /// duplicated, so both contexts update the same form.
            /// </summary>
            public ExportContext(ExportContext other)
            {
                // A null source yields a context with all defaults, the same as the parameterless
                // constructor.
                if (other != null)
                {
                    Total = other.Total;
                    Index = other.Index;
                    FirstGroup = other.FirstGroup;
                    SecondGroup = other.SecondGroup;
                    ThirdGroup = other.ThirdGroup;
                    FourthGroup = other.FourthGroup;
                    Owner = other.Owner;
                }
            }

            public ExportContext()
            {
            }

            /// <summary>
            /// Binary (case-sensitive) VB comparison of the row's "var_group1" value with
            /// FirstGroup; the false argument selects binary rather than text comparison.
            /// </summary>
            public bool MatchesFirstGroupA(DataRow r)
            {
                return Operators.ConditionalCompareObjectEqual(r["var_group1"], FirstGroup, false);
            }

            public bool MatchesFirstGroupB(DataRow r)
            {
                return Operators.ConditionalCompareObjectEqual(r["var_group1"], FirstGroup, false);
            }

            /// <summary>
            /// Same test as the first-group matchers but against SecondGroup; the column read is
            /// still "var_group1".
            /// </summary>
            public bool MatchesSecondGroup(DataRow r)
            {
                return Operators.ConditionalCompareObjectEqual(r["var_group1"], SecondGroup, false);
            }

            /// <summary>
            /// Both ThirdGroup matchers run identical code, so either can be used as the row
            /// predicate.
            /// </summary>
            public bool MatchesThirdGroupA(DataRow r)
            {
                return Operators.ConditionalCompareObjectEqual(r["var_group1"], ThirdGroup, false);
            }

            public bool MatchesThirdGroupB(DataRow r)
            {
                return Operators.ConditionalCompareObjectEqual(r["var_group1"], ThirdGroup, false);
            }

            public bool MatchesFourthGroup(DataRow r)
            {
                return Operators.ConditionalCompareObjectEqual(r["var_group1"], FourthGroup, false);
            }

            /// <summary>
            /// Starts the bar at 0 with Maximum = Total, so exactly Total calls to StepProgress
            /// fill it.
            /// </summary>
            public void ResetProgress()
            {
                Owner.pbPro.Value = 0;
                Owner.pbPro.Maximum = Total;
            }

            /// <summary>
            /// Reports the state before the bar moves: text and percentage use Index - 1, then the
            /// bar gains one step.
            /// </summary>
            public void StepProgress()
            {
                // ProgressValue is concatenated as text between "Now exporting" and the count.
                Owner.lblLoading.Text = "Now exporting " + Owner.ProgressValue + " " + (Index - 1) + " of " + Total + " records";
                // The multiplication by 100 happens in int before the cast, then the double
                // division keeps the fraction; Index = 2, Total = 3 gives 100 / 3 = 33.333…, shown
                // as "33.33 %" since "0.##" keeps at most two decimals.
                Owner.lblPer.Text = ((double)((Index - 1) * 100) / Total).ToString("0.##") + " %";
                // ProgressBar rejects a Value above Maximum, so StepProgress may be called at most
                // Total times after ResetProgress.
                Owner.pbPro.Value = Owner.pbPro.Value + 1;
            }

            /// <summary>
            /// Writes the same text as StepProgress, but jumps the bar straight to its Maximum
            /// whatever Index holds.
            /// </summary>
            public void CompleteProgress()
            {
                Owner.lblLoading.Text = "Now exporting " + Owner.ProgressValue + " " + (Index - 1) + " of " + Total + " records";
                Owner.lblPer.Text = ((double)((Index - 1) * 100) / Total).ToString("0.##") + " %";
                Owner.pbPro.Value = Owner.pbPro.Maximum;
            }
        }

        internal partial class GroupExportContext
        {
            /// <summary>
            /// Same field layout and meaning as ExportContext, used only for group filtering here,
            /// with no progress methods in this part of the class.
            /// </summary>
            public int Total;
            public int Index;
            public string FirstGroup;
            public string SecondGroup;
            public string ThirdGroup;
            public string FourthGroup;
            public SYS_IE Owner;
            
            /// <summary>
            /// Shallow copy with the same null handling as the ExportContext copy constructor.
            /// </summary>
            public GroupExportContext(GroupExportContext other)
            {
                if (other != null)
                {
                    Total = other.Total;
                    Index = other.Index;
                    FirstGroup = other.FirstGroup;
                    SecondGroup = other.SecondGroup;
                    ThirdGroup = other.ThirdGroup;
                    FourthGroup = other.FourthGroup;
                    Owner = other.Owner;
                }
            }

            public GroupExportContext()
            {
            }

            /// <summary>
            /// Binary VB comparison of "var_group1" with FirstGroup, identical to ExportContext's
            /// matcher.
            /// </summary>
            public bool MatchesFirstGroup(DataRow r)
            {
                return Operators.ConditionalCompareObjectEqual(r["var_group1"], FirstGroup, false);
            }
        }

        /// <summary>
        /// Type predicates read "Type" as object, so Field maps DBNull to null before the VB
        /// equality test against the integer constant; the A/B/C/D suffixes share one body per
        /// constant.
        /// </summary>
        private static bool IsType2A(DataRow s) => Operators.ConditionalCompareObjectEqual(s.Field<object>("Type"), 2, false);
        /// <summary>
        /// Field&lt;double&gt; unboxes directly, so the column value must be stored as a double; a
        /// DBNull or a differently typed value throws InvalidCastException.
        /// </summary>
        private static double Khr1Value1(DataRow r) => r.Field<double>("KHR1");
        private static bool IsType3A(DataRow s) => Operators.ConditionalCompareObjectEqual(s.Field<object>("Type"), 3, false);
        private static double Khr1Value2(DataRow r) => r.Field<double>("KHR1");
        private static bool IsType3B(DataRow s) => Operators.ConditionalCompareObjectEqual(s.Field<object>("Type"), 3, false);
        private static double Khr1Value3(DataRow r) => r.Field<double>("KHR1");
        private static bool IsType4A(DataRow s) => Operators.ConditionalCompareObjectEqual(s.Field<object>("Type"), 4, false);
        private static double Khr1Value4(DataRow r) => r.Field<double>("KHR1");
        private static bool IsType4B(DataRow s) => Operators.ConditionalCompareObjectEqual(s.Field<object>("Type"), 4, false);
        private static double Khr1Value5(DataRow r) => r.Field<double>("KHR1");
        private static double Khr1Value6(DataRow r) => r.Field<double>("KHR1");
        private static double Khr1Value7(DataRow r) => Convert.ToDouble(r.Field<double>("KHR1"));
        private static bool IsType1A(DataRow s) => Operators.ConditionalCompareObjectEqual(s.Field<object>("Type"), 1, false);
        private static double KhrValue1(DataRow r) => r.Field<double>("KHR");
        private static bool IsType1B(DataRow s) => Operators.ConditionalCompareObjectEqual(s.Field<object>("Type"), 1, false);
        private static double KhrValue2(DataRow r) => Convert.ToDouble(r.Field<double>("KHR"));
        private static bool IsType2B(DataRow s) => Operators.ConditionalCompareObjectEqual(s.Field<object>("Type"), 2, false);
        private static double KhrValue3(DataRow r) => r.Field<double>("KHR");
        private static bool IsType2C(DataRow s) => Operators.ConditionalCompareObjectEqual(s.Field<object>("Type"), 2, false);
        private static double KhrValue4(DataRow r) => Convert.ToDouble(r.Field<double>("KHR"));
        private static bool IsType3C(DataRow s) => Operators.ConditionalCompareObjectEqual(s.Field<object>("Type"), 3, false);
        private static double KhrValue5(DataRow r) => r.Field<double>("KHR");
        private static bool IsType3D(DataRow s) => Operators.ConditionalCompareObjectEqual(s.Field<object>("Type"), 3, false);
        private static double KhrValue6(DataRow r) => Convert.ToDouble(r.Field<double>("KHR"));
        private static bool IsType4C(DataRow s) => Operators.ConditionalCompareObjectEqual(s.Field<object>("Type"), 4, false);
        private static double KhrValue7(DataRow r) => r.Field<double>("KHR");
        private static bool IsType4D(DataRow s) => Operators.ConditionalCompareObjectEqual(s.Field<object>("Type"), 4, false);
        private static double KhrValue8(DataRow r) => Convert.ToDouble(r.Field<double>("KHR"));
        private static double KhrValue9(DataRow r) => r.Field<double>("KHR");
        private static double KhrValue10(DataRow r) => Convert.ToDouble(r.Field<double>("KHR"));
        /// <summary>
        /// Reads the first column by position and converts it with VB rules: null (from DBNull)
        /// becomes false, a nonzero number true, and strings such as "True" are parsed.
        /// </summary>
        private static bool IsChecked1(DataRow C_EMP) => Conversions.ToBoolean(C_EMP.Field<object>(0));
        private static bool IsChecked2(DataRow C_EMP) => Conversions.ToBoolean(C_EMP.Field<object>(0));
        private static bool IsChecked3(DataRow C_EMP) => Conversions.ToBoolean(C_EMP.Field<object>(0));
        private static bool IsChecked4(DataRow C_EMP) => Conversions.ToBoolean(C_EMP.Field<object>(0));
        /// <summary>
        /// VB integer conversion rounds to the nearest even integer on .5, so 2.5 becomes 2 and 3.5
        /// becomes 4; null becomes 0 and values outside the int range throw OverflowException.
        /// </summary>
        private static int KhrAsInteger1(DataRow KHR) => Conversions.ToInteger(KHR.Field<object>("KHR"));
        private static int KhrAsInteger2(DataRow KHR) => Conversions.ToInteger(KHR.Field<object>("KHR"));
        private static int KhrAsInteger3(DataRow KHR) => Conversions.ToInteger(KHR.Field<object>("KHR"));
        private static double KhrAsDouble1(DataRow KHR) { var value = KHR.Field<object>("KHR"); return value == null ? 0 : Convert.ToDouble(value); }
        /// <summary>
        /// The same conversion rules as the KHR integer selectors, applied to "Spouse"; three
        /// copies share one body.
        /// </summary>
        private static int SpouseAsInteger1(DataRow SPOUSE) => Conversions.ToInteger(SPOUSE.Field<object>("Spouse"));
        private static int SpouseAsInteger2(DataRow SPOUSE) => Conversions.ToInteger(SPOUSE.Field<object>("Spouse"));
        private static int SpouseAsInteger3(DataRow SPOUSE) => Conversions.ToInteger(SPOUSE.Field<object>("Spouse"));
        private static double SpouseAsDouble(DataRow SPOUSE) { var value = SPOUSE.Field<object>("Spouse"); return value == null ? 0 : Convert.ToDouble(value); }
        private static int ChildrenAsInteger1(DataRow CHILDREN) => Conversions.ToInteger(CHILDREN.Field<object>("Children"));
        private static int ChildrenAsInteger2(DataRow CHILDREN) => Conversions.ToInteger(CHILDREN.Field<object>("Children"));
        private static int ChildrenAsInteger3(DataRow CHILDREN) => Conversions.ToInteger(CHILDREN.Field<object>("Children"));
        private static double ChildrenAsDouble(DataRow CHILDREN) { var value = CHILDREN.Field<object>("Children"); return value == null ? 0 : Convert.ToDouble(value); }
        /// <summary>
        /// Integer and double views of "Salary_Tax_Calculation_Base": the integer form rounds
        /// (1234.5 becomes 1234), the double form keeps the fraction and maps null to 0.
        /// </summary>
        private static int TaxBaseAsInteger1(DataRow STCB) => Conversions.ToInteger(STCB.Field<object>("Salary_Tax_Calculation_Base"));
        private static double TaxBaseAsDouble1(DataRow STCB) { var value = STCB.Field<object>("Salary_Tax_Calculation_Base"); return value == null ? 0 : Convert.ToDouble(value); }
        private static int TaxBaseAsInteger2(DataRow STCB) => Conversions.ToInteger(STCB.Field<object>("Salary_Tax_Calculation_Base"));
        private static double TaxBaseAsDouble2(DataRow STCB) { var value = STCB.Field<object>("Salary_Tax_Calculation_Base"); return value == null ? 0 : Convert.ToDouble(value); }
        /// <summary>
        /// "Tax_On_Salary" is read through many identical selectors; the integer ones round with VB
        /// rules and the double ones return 0 for a null value.
        /// </summary>
        private static int SalaryTaxAsInteger1(DataRow TOS) => Conversions.ToInteger(TOS.Field<object>("Tax_On_Salary"));
        private static double SalaryTaxAsDouble1(DataRow TOS) { var value = TOS.Field<object>("Tax_On_Salary"); return value == null ? 0 : Convert.ToDouble(value); }
        private static int SalaryTaxAsInteger2(DataRow TOS) => Conversions.ToInteger(TOS.Field<object>("Tax_On_Salary"));
        private static double SalaryTaxAsDouble2(DataRow TOS) { var value = TOS.Field<object>("Tax_On_Salary"); return value == null ? 0 : Convert.ToDouble(value); }
        private static bool IsChecked5(DataRow C_EMP) => Conversions.ToBoolean(C_EMP.Field<object>(0));
        private static double KhrAsDouble2(DataRow KHR) { var value = KHR.Field<object>("KHR"); return value == null ? 0 : Convert.ToDouble(value); }
        private static double SalaryTaxAsDouble3(DataRow TOS) { var value = TOS.Field<object>("Tax_On_Salary"); return value == null ? 0 : Convert.ToDouble(value); }
        private static bool IsChecked6(DataRow C_EMP) => Conversions.ToBoolean(C_EMP.Field<object>(0));
        private static double KhrAsDouble3(DataRow KHR) { var value = KHR.Field<object>("KHR"); return value == null ? 0 : Convert.ToDouble(value); }
        private static double SalaryTaxAsDouble4(DataRow TOS) { var value = TOS.Field<object>("Tax_On_Salary"); return value == null ? 0 : Convert.ToDouble(value); }
        private static int SalaryTaxAsInteger3(DataRow TOS) => Conversions.ToInteger(TOS.Field<object>("Tax_On_Salary"));
        private static int SalaryTaxAsInteger4(DataRow TOS) => Conversions.ToInteger(TOS.Field<object>("Tax_On_Salary"));
        private static int SalaryTaxAsInteger5(DataRow TOS) => Conversions.ToInteger(TOS.Field<object>("Tax_On_Salary"));
        private static double SalaryTaxAsDouble5(DataRow TOS) { var value = TOS.Field<object>("Tax_On_Salary"); return value == null ? 0 : Convert.ToDouble(value); }
        private static double SalaryTaxAsDouble6(DataRow TOS) { var value = TOS.Field<object>("Tax_On_Salary"); return value == null ? 0 : Convert.ToDouble(value); }
        private static double SalaryTaxAsDouble7(DataRow TOS) { var value = TOS.Field<object>("Tax_On_Salary"); return value == null ? 0 : Convert.ToDouble(value); }
        private static int SalaryTaxAsInteger6(DataRow TOS) => Conversions.ToInteger(TOS.Field<object>("Tax_On_Salary"));
        private static int SalaryTaxAsInteger7(DataRow TOS) => Conversions.ToInteger(TOS.Field<object>("Tax_On_Salary"));
        private static double SalaryTaxAsDouble8(DataRow TOS) { var value = TOS.Field<object>("Tax_On_Salary"); return value == null ? 0 : Convert.ToDouble(value); }
        private static double SalaryTaxAsDouble9(DataRow TOS1) { var value = TOS1.Field<object>("Tax_On_Salary"); return value == null ? 0 : Convert.ToDouble(value); }
        private static double SalaryTaxAsDouble10(DataRow TOS) { var value = TOS.Field<object>("Tax_On_Salary"); return value == null ? 0 : Convert.ToDouble(value); }
        private static double SalaryTaxAsDouble11(DataRow TOS1) { var value = TOS1.Field<object>("Tax_On_Salary"); return value == null ? 0 : Convert.ToDouble(value); }
        private static double SalaryTaxAsDouble12(DataRow TOS2) { var value = TOS2.Field<object>("Tax_On_Salary"); return value == null ? 0 : Convert.ToDouble(value); }
        /// <summary>
        /// Same positional first-column check as the IsChecked selectors above, with a different
        /// parameter name.
        /// </summary>
        private static bool IsChecked7(DataRow r) => Conversions.ToBoolean(r.Field<object>(0));
        /// <summary>
        /// "USD1", "KHR1", "USD" and "KHR" selectors repeat in groups of four and all need the
        /// column stored as a double, throwing on DBNull.
        /// </summary>
        private static double Usd1Value1(DataRow r) => r.Field<double>("USD1");
        private static double Khr1Value8(DataRow r) => r.Field<double>("KHR1");
        private static double UsdValue1(DataRow r) => r.Field<double>("USD");
        private static double KhrValue11(DataRow r) => r.Field<double>("KHR");
        private static double Usd1Value2(DataRow r) => r.Field<double>("USD1");
        private static double Khr1Value9(DataRow r) => r.Field<double>("KHR1");
        private static double UsdValue2(DataRow r) => r.Field<double>("USD");
        private static double KhrValue12(DataRow r) => r.Field<double>("KHR");
        private static double Usd1Value3(DataRow r) => r.Field<double>("USD1");
        private static double Khr1Value10(DataRow r) => r.Field<double>("KHR1");
        private static double UsdValue3(DataRow r) => r.Field<double>("USD");
        private static double KhrValue13(DataRow r) => r.Field<double>("KHR");
    }
}
