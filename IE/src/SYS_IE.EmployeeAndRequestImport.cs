/*
 * Carries out row-by-row work for two spreadsheet imports on the SYS_IE form: employees with their
 * custom field values, and request documents with their lines and totals. Each import keeps its
 * state in a closure object: the form, the lookup DataSet, and the rowIndex and recordCount
 * counters. Every progress method turns those counters into the loading label, a percentage and
 * the progress bar value. Employee rows are copied into form.Ds with type coercion and audit
 * columns, and their field values go into a second table. MarkRowState and MarkAdded set row
 * states against keys that already exist, and the Has… and IsDeletedEntry predicates each test one
 * request row against a lookup table.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using System.Diagnostics;
using System.Windows.Forms;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using CustomClass;


namespace IE
{
	public partial class SYS_IE : Form
	{
		internal partial class EmployeeImportClosure
		{
			/// <summary>
			/// Builds one row of form.Ds.Tables[0] from a sheet row. Columns 0 through lastColumn
			/// are copied by position, then the four columns after lastColumn get audit values.
			/// Date and time columns take the cell only when Information.IsDate accepts it and get
			/// DBNull otherwise. Int, double and decimal columns take it only when IsNumeric
			/// accepts it and get 0 otherwise. For example, "n/a" in a double column becomes 0 and
			/// an empty date cell becomes DBNull, so a bad cell does not throw when assigned to a
			/// typed column.
			/// </summary>
			[System.Runtime.CompilerServices.SpecialName]
			public void AddEmployeeRow(DataRow r)
			{
				DataRow newRow = form.Ds.Tables[0].NewRow();
				for (int i = 0; i <= lastColumn; i++)
				{
					Type columnType = form.Ds.Tables[0].Columns[i].DataType;
					if (columnType == typeof(DateTime) || columnType == typeof(TimeSpan))
					{
						newRow[i] = Information.IsDate(r[i]) ? r[i] : DBNull.Value;
					}
					else if (columnType == typeof(int) || columnType == typeof(double) || columnType == typeof(decimal))
					{
						newRow[i] = Versioned.IsNumeric(r[i]) ? r[i] : (object)0;
					}
					else
					{
						newRow[i] = r[i];
					}
				}
				// Rows.Find needs a primary key on dataSet.Tables[0], matched here against the
				// sheet's Employee ID; it returns null when no stored employee has that ID.
				DataRow existing = dataSet.Tables[0].Rows.Find(r["Employee ID"]);
				// A new employee gets the current UID as both creator and updater and Now for both
				// timestamps. An existing one keeps its stored var_create and dat_create, so
				// importing it again only changes the updater and the update time.
				if (Information.IsNothing(existing))
				{
					newRow[checked(lastColumn + 1)] = CustomModule.UID;
					newRow[checked(lastColumn + 2)] = CustomModule.UID;
					newRow[checked(lastColumn + 3)] = DateAndTime.Now;
					newRow[checked(lastColumn + 4)] = DateAndTime.Now;
				} else
				{
					newRow[checked(lastColumn + 1)] = existing["var_create"];
					newRow[checked(lastColumn + 2)] = CustomModule.UID;
					newRow[checked(lastColumn + 3)] = existing["dat_create"];
					newRow[checked(lastColumn + 4)] = DateAndTime.Now;
				}
				form.Ds.Tables[0].Rows.Add(newRow);
			}
			/// <summary>
			/// Must run before the first ReportProgress: Maximum becomes recordCount and each
			/// report adds one to Value, and a ProgressBar throws when Value goes past Maximum.
			/// </summary>
			[global::System.Runtime.CompilerServices.SpecialName]
			public void ResetProgress()
			{
				form.pbPro.Value = 0;
				form.pbPro.Maximum = recordCount;
			}
			/// <summary>
			/// Shows rowIndex - 1 as the number done, so rowIndex runs one ahead of the completed
			/// count. With rowIndex 6 and recordCount 20 the label reads "5 of 20".
			/// </summary>
			[global::System.Runtime.CompilerServices.SpecialName]
			public void ReportProgress()
			{
				form.lblLoading.Text = string.Concat(new string[] {
					"Now importing ",
					form.ProgressValue,
					" ",
					Conversions.ToString(checked(rowIndex - 1)),
					" of ",
					Conversions.ToString(recordCount),
					" records"
				});
				// The product is computed as a checked int, then divided as doubles: 5 * 100 / 20
				// gives "25 %", and 1 of 3 gives "33.33 %" under the 0.## format. A recordCount of
				// 0 yields NaN or infinity instead of an exception.
				form.lblPer.Text = ((double)checked((rowIndex - 1) * 100) / (double)recordCount).ToString("0.##") + " %";
				form.pbPro.Value = checked(form.pbPro.Value + 1);
			}
			/// <summary>
			/// Shows the same text as ReportProgress but sets the bar straight to Maximum, so it
			/// ends full even when fewer reports ran than recordCount.
			/// </summary>
			[global::System.Runtime.CompilerServices.SpecialName]
			public void CompleteProgress()
			{
				form.lblLoading.Text = string.Concat(new string[] {
					"Now importing ",
					form.ProgressValue,
					" ",
					Conversions.ToString(checked(rowIndex - 1)),
					" of ",
					Conversions.ToString(recordCount),
					" records"
				});
				form.lblPer.Text = ((double)checked((rowIndex - 1) * 100) / (double)recordCount).ToString("0.##") + " %";
				form.pbPro.Value = form.pbPro.Maximum;
			}
			/// <summary>
			/// Holds the sheet and the list of field column names for the field-value step of an
			/// employee import. parent links back to the enclosing import for the form, dataSet and
			/// counters.
			/// </summary>
			internal class EmployeeFieldClosure
			{
				public DataTable sheet;
				public List<string> fieldColumns;
				public SYS_IE.EmployeeImportClosure parent;
				[DebuggerNonUserCode()]
				public EmployeeFieldClosure()
				{
				}
				/// <summary>
				/// Copies sheet and fieldColumns only. parent stays null and must be set before any
				/// method that reaches the form, dataSet or counters through it.
				/// </summary>
				[DebuggerNonUserCode()]
				public EmployeeFieldClosure(SYS_IE.EmployeeImportClosure.EmployeeFieldClosure other)
				{
					if (other != null) {sheet = other.sheet; fieldColumns = other.fieldColumns;}
				}
				/// <summary>
				/// Treats every sheet column from index 2 onward as a field column, leaving out the
				/// first two. A column not in sheet gives IndexOf -1 and is left out too.
				/// </summary>
				[System.Runtime.CompilerServices.SpecialName]
				public bool IsFieldColumn(DataColumn c) => 
				sheet.Columns.IndexOf(c) > 1;
				/// <summary>
				/// Makes one row scope per employee row and runs AddFieldValue for each name in
				/// fieldColumns, so three field columns add up to three rows to form.Ds.Tables[1]
				/// per employee.
				/// </summary>
				[System.Runtime.CompilerServices.SpecialName]
				public void AddFieldValues(DataRow r)
				{
					SYS_IE.EmployeeImportClosure.EmployeeFieldClosure.EmployeeFieldRowClosure scope = new SYS_IE.EmployeeImportClosure.EmployeeFieldClosure.EmployeeFieldRowClosure();
					scope.row = r;
					scope.parent = this;
					fieldColumns.ForEach(new Action<string>(scope.AddFieldValue));
				}
				[System.Runtime.CompilerServices.SpecialName]
				public void ResetProgress()
				{
					parent.form.pbPro.Value = 0;
					parent.form.pbPro.Maximum = parent.recordCount;
				}
				/// <summary>
				/// Decides the row state by whether dataSet.Tables[6] already holds the key
				/// (int_id, var_num). With R_1 checked, an existing key marks the row modified and
				/// a new key marks it added. When R_1 is unchecked, only new keys are marked added
				/// and existing ones keep their current state. SetAdded and SetModified throw
				/// unless the row is Unchanged, so the rows must have had their changes accepted
				/// first.
				/// </summary>
				[System.Runtime.CompilerServices.SpecialName]
				public void MarkRowState(DataRow r)
				{
					// BeginInvoke queues the label update on the UI thread and returns at once.
					// The queued ReportProgress reads rowIndex when it runs, which may be after
					// later increments.
					parent.form.BeginInvoke(new MethodInvoker(ReportProgress));
					parent.rowIndex = checked(parent.rowIndex + 1);
					bool exists = !Information.IsNothing(parent.dataSet.Tables[6].Rows.Find(new object[] {
						r["int_id"],
						r["var_num"]
					}));
					if (parent.form.R_1.Checked)
					{
						if (exists) r.SetModified(); else
						{
							r.SetAdded();
						}
					} else if (!exists)
					{
						r.SetAdded();
					}
					System.Threading.Thread.Sleep(1);
				}
				[System.Runtime.CompilerServices.SpecialName]
				public void ReportProgress()
				{
					parent.form.lblLoading.Text = string.Concat(new string[] {
						"Now importing ",
						parent.form.ProgressValue,
						" ",
						Conversions.ToString(checked(parent.rowIndex - 1)),
						" of ",
						Conversions.ToString(parent.recordCount),
						" records"
					});
					parent.form.lblPer.Text = ((double)checked((parent.rowIndex - 1) * 100) / (double)parent.recordCount).ToString("0.##") + " %";
					parent.form.pbPro.Value = checked(parent.form.pbPro.Value + 1);
				}
				[System.Runtime.CompilerServices.SpecialName]
				public void CompleteProgress()
				{
					parent.form.lblLoading.Text = string.Concat(new string[] {
						"Now importing ",
						parent.form.ProgressValue,
						" ",
						Conversions.ToString(checked(parent.rowIndex - 1)),
						" of ",
						Conversions.ToString(parent.recordCount),
						" records"
					});
					parent.form.lblPer.Text = ((double)checked((parent.rowIndex - 1) * 100) / (double)parent.recordCount).ToString("0.##") + " %";
					parent.form.pbPro.Value = parent.form.pbPro.Maximum;
				}
				/// <summary>
				/// Pairs one employee row with the field closure, so AddFieldValue can be handed to
				/// List.ForEach and take only the column name.
				/// </summary>
				internal class EmployeeFieldRowClosure
				{
					public DataRow row;
					public SYS_IE.EmployeeImportClosure.EmployeeFieldClosure parent;
					[DebuggerNonUserCode()]
					public EmployeeFieldRowClosure()
					{
					}
					[DebuggerNonUserCode()]
					public EmployeeFieldRowClosure(SYS_IE.EmployeeImportClosure.EmployeeFieldClosure.EmployeeFieldRowClosure other)
					{
						if (other != null) {row = other.row; parent = other.parent;}
					}
					/// <summary>
					/// Looks the column name up in dataSet.Tables[5], and names with no entry are
					/// skipped without error. A match adds the field's key from column 0, "MT_EMP",
					/// the row's Employee ID and the row's value in that column, in that order, to
					/// form.Ds.Tables[1].
					/// </summary>
					[System.Runtime.CompilerServices.SpecialName]
					public void AddFieldValue(string s)
					{
						DataRow field = parent.parent.dataSet.Tables[5].Rows.Find(s);
						if (!Information.IsNothing(field))
						{
							object[] values = new object[4];
							values[0] = field[0];
							values[1] = "MT_EMP";
							values[2] = row["Employee ID"];
							values[3] = row[s];
							parent.parent.form.Ds.Tables[1].Rows.Add(values);
						}
					}
				}
			}
		}
		internal partial class RequestImportClosure
		{
			/// <summary>
			/// These fields hold the state shared by every method of one request import: source
			/// sheets, target tables, the lookup DataSet, the current currency's decimal counts and
			/// the progress counters. The currency and decimal fields persist from one AddDocument
			/// call to the next.
			/// </summary>
			public DataTable aqr;
			public DataTable lines;
			public DataTable headers;
			public DataTable sheetLines;
			public DataTable sheetHeaders;
			public DataSet dataSet;
			public double amountDecimals;
			public double funDecimals;
			public int costDecimals;
			public int ara;
			public int rateDecimals;
			public string[] types;
			public DataRow currency;
			public int recordCount;
			public int rowIndex;
			public DataRow employee;
			public SYS_IE form;
			[DebuggerNonUserCode()]
			public RequestImportClosure(SYS_IE.RequestImportClosure other)
			{
				if (other != null) {headers = other.headers; rateDecimals = other.rateDecimals; ara = other.ara; currency = other.currency; costDecimals = other.costDecimals; sheetHeaders = other.sheetHeaders; dataSet = other.dataSet; aqr = other.aqr; rowIndex = other.rowIndex; employee = other.employee; amountDecimals = other.amountDecimals; types = other.types; lines = other.lines; form = other.form; funDecimals = other.funDecimals; sheetLines = other.sheetLines; recordCount = other.recordCount;}
			}
			[DebuggerNonUserCode()]
			public RequestImportClosure()
			{
			}
			/// <summary>
			/// Builds one request header from a sheet header row. It finds the employee's currency
			/// and decimal counts, collects and sums this entry's lines, and works out VAT, WHT,
			/// net and the rate-converted figures. It then adds the lines, adds any non-zero
			/// rate-converted discount, VAT or WHT left in calc to the last matching line, and
			/// finally adds the header row.
			/// </summary>
			[System.Runtime.CompilerServices.SpecialName]
			public void AddDocument(DataRow r)
			{
				SYS_IE.RequestImportClosure.RequestRowClosure rowScope = new SYS_IE.RequestImportClosure.RequestRowClosure();
				rowScope.row = r;
				SYS_IE.RequestImportClosure.RequestRowClosure.RequestTotalsClosure calc = new SYS_IE.RequestImportClosure.RequestRowClosure.RequestTotalsClosure();
				calc.parent = this;
				calc.header = rowScope;
				string currencyId = null;
				// If the employee is not found, currencyId stays null in the header. In that case,
				// or when the currency is not found, the decimal fields keep the values from the
				// previous document or their initial values.
				employee = dataSet.Tables[1].Rows.Find(rowScope.row["Employee ID"]);
				if (!Information.IsNothing(employee))
				{
					currencyId = Conversions.ToString(employee["var_cur"]);
					currency = dataSet.Tables[7].Rows.Find(currencyId);
					if (!Information.IsNothing(currency))
					{
						costDecimals = Conversions.ToInteger(currency["int_cost"]);
						amountDecimals = Conversions.ToDouble(currency["int_amt"]);
						rateDecimals = Conversions.ToInteger(currency["int_rate"]);
					}
				}
				// calc.IsLineOfHeader filters sheetLines, and ToList fixes that set so both
				// ForEach passes below walk the same lines.
				calc.documentLines = sheetLines.Rows.Cast<DataRow>().Where(calc.IsLineOfHeader).ToList();
				calc.lastDiscountLine = calc.documentLines.Where(SYS_IE.IsDiscountLine).LastOrDefault();
				calc.rate = CustomModule.ToDouble(rowScope.row["Exchange Rate"], rateDecimals);
				// The sums read below (subTotal, discountTotal, the VAT and WHT bases and their
				// discounts) are taken from calc after AddAmounts has run over every line.
				calc.documentLines.ForEach(new Action<DataRow>(calc.AddAmounts));
				calc.vatPercent = CustomModule.ToDouble(rowScope.row["VAT %"], CustomModule.P_DEC_PER_SYS);
				calc.whtPercent = CustomModule.ToDouble(rowScope.row["WHT %"], CustomModule.P_DEC_PER_SYS);
				calc.vat = checked(CustomModule.ToDouble(CustomModule.ToDouble(calc.vatBase - calc.vatBaseDiscount, (int)Math.Round(amountDecimals)) * calc.vatPercent / 100d, (int)Math.Round(amountDecimals)));
				calc.wht = checked(CustomModule.ToDouble(CustomModule.ToDouble(calc.whtBase - calc.whtBaseDiscount, (int)Math.Round(amountDecimals)) * calc.whtPercent / 100d, (int)Math.Round(amountDecimals)));
				// Net is subTotal - discountTotal + VAT - WHT; with the figures above, 1000 - 100
				// + 63 - 9 = 954.
				double net = CustomModule.ToDouble(calc.subTotal - calc.discountTotal + calc.vat - calc.wht, checked((int)Math.Round(amountDecimals)));
				double funSub = CustomModule.ToDouble(calc.subTotal * calc.rate, checked((int)Math.Round(funDecimals)));
				double funDiscount = CustomModule.ToDouble(calc.discountTotal * calc.rate, checked((int)Math.Round(funDecimals)));
				double funTax = CustomModule.ToDouble(calc.vat * calc.rate, checked((int)Math.Round(funDecimals)));
				double funWht = CustomModule.ToDouble(calc.wht * calc.rate, checked((int)Math.Round(funDecimals)));
				double funNet = CustomModule.ToDouble(net * calc.rate, checked((int)Math.Round(funDecimals)));
				calc.funDiscount = funDiscount;
				calc.funVat = funTax;
				calc.funWht = funWht;
				// From here on vatBase and whtBase hold the computed VAT and WHT amounts, and
				// those are the values the header row below receives in those positions.
				calc.vatBase = calc.vat;
				calc.whtBase = calc.wht;
				// lineNumber starts at 1 before AddLine runs over the same lines, and the
				// rate-converted discount, VAT and WHT set just above are in calc while it runs.
				calc.lineNumber = 1;
				calc.documentLines.ForEach(new Action<DataRow>(calc.AddLine));
				// A non-zero funDiscount left in calc is added to the last discount line found in
				// the whole lines table, and that line's dou_funnet is recomputed as dou_funsub
				// minus dou_fundisdol. VAT and WHT go onto the last VAT or WHT line in the same
				// way, and nothing is added when no such line exists.
				if (calc.funDiscount != 0d)
				{
					DataRow discountRow = lines.Rows.Cast<DataRow>().Where(SYS_IE.IsDiscountLine).LastOrDefault();
					if (!Information.IsNothing(discountRow))
					{
						discountRow["dou_fundisdol"] = CustomModule.ToDouble(Operators.AddObject(discountRow["dou_fundisdol"], calc.funDiscount), checked((int)Math.Round(funDecimals)));
						discountRow["dou_funnet"] = CustomModule.ToDouble(Operators.SubtractObject(discountRow["dou_funsub"], discountRow["dou_fundisdol"]), checked((int)Math.Round(funDecimals)));
					}
				}
				if (calc.funVat != 0d)
				{
					DataRow taxRow = lines.Rows.Cast<DataRow>().Where(SYS_IE.IsVatLine).LastOrDefault();
					if (!Information.IsNothing(taxRow)) taxRow["dou_funtaxdol"] = CustomModule.ToDouble(Operators.AddObject(taxRow["dou_funtaxdol"], calc.funVat), checked((int)Math.Round(funDecimals)));
				}
				if (calc.funWht != 0d)
				{
					DataRow whtRow = lines.Rows.Cast<DataRow>().Where(SYS_IE.IsWhtLine).LastOrDefault();
					if (!Information.IsNothing(whtRow)) whtRow["dou_funtaxdol1"] = CustomModule.ToDouble(Operators.AddObject(whtRow["dou_funtaxdol1"], calc.funWht), checked((int)Math.Round(funDecimals)));
				}
				// Values are positional, so their order must match the columns of headers.
				// Conversions.ToDate throws on date text it cannot parse.
				headers.Rows.Add(new object[] {
					rowScope.row["Entry No"],
					rowScope.row["Type"],
					rowScope.row["Employee ID"],
					rowScope.row["Class ID"],
					"",
					rowScope.row["Reference"],
					rowScope.row["Remark"],
					"",
					"",
					CustomModule.UID,
					CustomModule.UID,
					DateAndTime.Now,
					DateAndTime.Now,
					Conversions.ToDate(rowScope.row["Date (dd-MMM-YYYY)"]),
					Conversions.ToDate(rowScope.row["Date (dd-MMM-YYYY)"]),
					calc.subTotal,
					CustomModule.ToDouble(rowScope.row["Discount %"], CustomModule.P_DEC_PER_SYS),
					calc.discountTotal,
					calc.vatPercent,
					calc.vatBase,
					calc.whtPercent,
					calc.whtBase,
					net,
					currencyId,
					calc.rate,
					funSub,
					funDiscount,
					funTax,
					funWht,
					funNet
				});
			}
			/// <summary>
			/// True only when IsSameEntry finds a row in dataSet.Tables[0] and that table also
			/// holds the key (Entry No, "Deleted"). The &amp; operator evaluates both sides, so
			/// Find runs even when the first test fails.
			/// </summary>
			[System.Runtime.CompilerServices.SpecialName]
			public bool IsDeletedEntry(DataRow r)
			{
				SYS_IE.RequestImportClosure.DeletedEntryClosure scope = new SYS_IE.RequestImportClosure.DeletedEntryClosure();
				scope.row = r;
				bool inImport = !Information.IsNothing(dataSet.Tables[0].Rows.Cast<DataRow>().Where(scope.IsSameEntry).FirstOrDefault());
				return inImport & !Information.IsNothing(dataSet.Tables[0].Rows.Find(new object[] {
					scope.row["Entry No"],
					"Deleted"
				}));
			}
			/// <summary>
			/// Type must equal one entry of types exactly; array Contains compares strings
			/// ordinally, so letter case counts.
			/// </summary>
			[System.Runtime.CompilerServices.SpecialName]
			public bool HasInvalidType(DataRow r) => 
			!types.Contains(CustomModule.NullOK(r["Type"]));
			/// <summary>
			/// These lookups each test one sheet value against a keyed table: employees in
			/// dataSet.Tables[1] and classes in dataSet.Tables[2].
			/// </summary>
			[System.Runtime.CompilerServices.SpecialName]
			public bool HasUnknownEmployee(DataRow r) => 
			Information.IsNothing(dataSet.Tables[1].Rows.Find(r["Employee ID"]));
			[System.Runtime.CompilerServices.SpecialName]
			public bool HasUnknownClass1(DataRow r) => 
			Information.IsNothing(dataSet.Tables[2].Rows.Find(r["Class ID"]));
			/// <summary>
			/// Location, item and UOM checks report a row only when IsSameEntry finds a matching
			/// row in sheetHeaders and the lookup fails. Rows whose entry has no such header are
			/// not reported here.
			/// </summary>
			[System.Runtime.CompilerServices.SpecialName]
			public bool HasUnknownLocation(DataRow r)
			{
				SYS_IE.RequestImportClosure.LocationCheckClosure scope = new SYS_IE.RequestImportClosure.LocationCheckClosure();
				scope.row = r;
				return !Information.IsNothing(sheetHeaders.Rows.Cast<DataRow>().Where(scope.IsSameEntry).FirstOrDefault()) & Information.IsNothing(dataSet.Tables[4].Rows.Find(scope.row["Location ID"]));
			}
			[System.Runtime.CompilerServices.SpecialName]
			public bool HasUnknownClass2(DataRow r) => 
			Information.IsNothing(dataSet.Tables[2].Rows.Find(r["Class ID"]));
			/// <summary>
			/// A blank Vendor ID passes; only a non-blank ID missing from dataSet.Tables[9] counts
			/// as unknown.
			/// </summary>
			[System.Runtime.CompilerServices.SpecialName]
			public bool HasUnknownVendor(DataRow r) => 
			Operators.CompareString(CustomModule.NullOK(r["Vendor ID"]), "", false) != 0 & Information.IsNothing(dataSet.Tables[9].Rows.Find(r["Vendor ID"]));
			[System.Runtime.CompilerServices.SpecialName]
			public bool HasUnknownItem(DataRow r)
			{
				SYS_IE.RequestImportClosure.ItemCheckClosure scope = new SYS_IE.RequestImportClosure.ItemCheckClosure();
				scope.row = r;
				return !Information.IsNothing(sheetHeaders.Rows.Cast<DataRow>().Where(scope.IsSameEntry).FirstOrDefault()) & Information.IsNothing(dataSet.Tables[5].Rows.Find(scope.row["Item ID"]));
			}
			/// <summary>
			/// The UOM key is the pair (Item ID, Uom ID) in dataSet.Tables[6], so a UOM that is
			/// known for another item still fails.
			/// </summary>
			[System.Runtime.CompilerServices.SpecialName]
			public bool HasUnknownUom(DataRow r)
			{
				SYS_IE.RequestImportClosure.UomCheckClosure scope = new SYS_IE.RequestImportClosure.UomCheckClosure();
				scope.row = r;
				bool inImport = !Information.IsNothing(sheetHeaders.Rows.Cast<DataRow>().Where(scope.IsSameEntry).FirstOrDefault());
				return inImport & Information.IsNothing(dataSet.Tables[6].Rows.Find(new object[] {
					scope.row["Item ID"],
					scope.row["Uom ID"]
				}));
			}
			[System.Runtime.CompilerServices.SpecialName]
			public void ResetProgress1()
			{
				form.pbPro.Value = 0;
				form.pbPro.Maximum = recordCount;
			}
			[System.Runtime.CompilerServices.SpecialName]
			public void ResetProgress2()
			{
				form.pbPro.Value = 0;
				form.pbPro.Maximum = recordCount;
			}
			/// <summary>
			/// Marks every row added without an existence check, unlike the employee path, and
			/// SetAdded throws unless the row is Unchanged.
			/// </summary>
			[System.Runtime.CompilerServices.SpecialName]
			public void MarkAdded(DataRow r)
			{
				form.BeginInvoke(new MethodInvoker(ReportProgress));
				rowIndex = checked(rowIndex + 1);
				r.SetAdded();
				System.Threading.Thread.Sleep(1);
			}
			[System.Runtime.CompilerServices.SpecialName]
			public void ReportProgress()
			{
				// Stops the bar at recordCount - 1, so queued reports can never push Value past
				// Maximum; CompleteProgress fills the bar afterwards.
				if (form.pbPro.Value < checked(recordCount - 1))
				{
					form.lblLoading.Text = string.Concat(new string[] {
						"Now importing ",
						form.ProgressValue,
						" ",
						Conversions.ToString(checked(rowIndex - 1)),
						" of ",
						Conversions.ToString(recordCount),
						" records"
					});
					form.lblPer.Text = ((double)checked((rowIndex - 1) * 100) / (double)recordCount).ToString("0.##") + " %";
					form.pbPro.Value = checked(form.pbPro.Value + 1);
				}
			}
			[System.Runtime.CompilerServices.SpecialName]
			public void CompleteProgress()
			{
				form.lblLoading.Text = string.Concat(new string[] {
					"Now importing ",
					form.ProgressValue,
					" ",
					Conversions.ToString(checked(rowIndex - 1)),
					" of ",
					Conversions.ToString(recordCount),
					" records"
				});
				form.lblPer.Text = ((double)checked((rowIndex - 1) * 100) / (double)recordCount).ToString("0.##") + " %";
				form.pbPro.Value = form.pbPro.Maximum;
			}
			internal partial class af
			{
				public string arx;
				public SYS_IE.RequestImportClosure ary;
				[DebuggerNonUserCode()]
				public af()
				{
				}
				[DebuggerNonUserCode()]
				public af(SYS_IE.RequestImportClosure.af other)
				{
					if (other != null) arx = other.arx;
				}
			}
		}
	}
}
