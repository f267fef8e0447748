using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using System.Diagnostics;
using System.Runtime.CompilerServices;
using System.Windows.Forms;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using CustomClass;


namespace IE
{
	public partial class SYS_IE : Form
	{
		internal partial class ab
		{
			[System.Runtime.CompilerServices.SpecialName]
			public void aqb(DataRow r)
			{
				DataRow newRow = apv.Ds.Tables[0].NewRow();
				for (int i = 0; i <= apn; i++)
				{
					Type columnType = apv.Ds.Tables[0].Columns[i].DataType;
					if (columnType == typeof(DateTime) || columnType == typeof(TimeSpan))
					{
						newRow[i] = RuntimeHelpers.GetObjectValue(Information.IsDate(RuntimeHelpers.GetObjectValue(r[i])) ? r[i] : DBNull.Value);
					}
					else if (columnType == typeof(int) || columnType == typeof(double) || columnType == typeof(decimal))
					{
						newRow[i] = RuntimeHelpers.GetObjectValue(Versioned.IsNumeric(RuntimeHelpers.GetObjectValue(r[i])) ? r[i] : (object)0);
					}
					else
					{
						newRow[i] = RuntimeHelpers.GetObjectValue(r[i]);
					}
				}
				DataRow existing = apo.Tables[0].Rows.Find(RuntimeHelpers.GetObjectValue(r["Employee ID"]));
				if (Information.IsNothing(existing))
				{
					newRow[checked(apn + 1)] = (object)(CustomModule.UID);
					newRow[checked(apn + 2)] = (object)(CustomModule.UID);
					newRow[checked(apn + 3)] = DateAndTime.Now;
					newRow[checked(apn + 4)] = DateAndTime.Now;
				} else
				{
					newRow[checked(apn + 1)] = RuntimeHelpers.GetObjectValue(existing["var_create"]);
					newRow[checked(apn + 2)] = (object)(CustomModule.UID);
					newRow[checked(apn + 3)] = RuntimeHelpers.GetObjectValue(existing["dat_create"]);
					newRow[checked(apn + 4)] = DateAndTime.Now;
				}
				apv.Ds.Tables[0].Rows.Add(newRow);
			}
			[global::System.Runtime.CompilerServices.SpecialName]
			public void aqc()
			{
				apv.pbPro.Value = 0;
				apv.pbPro.Maximum = apt;
			}
			[global::System.Runtime.CompilerServices.SpecialName]
			public void aqd()
			{
				Label loading = apv.lblLoading;
				loading.Text = string.Concat(new string[] {
					"Now importing ",
					apv.ProgressValue,
					" ",
					Conversions.ToString(checked(apu - 1)),
					" of ",
					Conversions.ToString(apt),
					" records"
				});
				apv.lblPer.Text = ((double)checked((apu - 1) * 100) / (double)apt).ToString("0.##") + " %";
				ProgressBar progress = apv.pbPro;
				progress.Value = checked(progress.Value + 1);
			}
			[global::System.Runtime.CompilerServices.SpecialName]
			public void aqe()
			{
				Label loading = apv.lblLoading;
				loading.Text = string.Concat(new string[] {
					"Now importing ",
					apv.ProgressValue,
					" ",
					Conversions.ToString(checked(apu - 1)),
					" of ",
					Conversions.ToString(apt),
					" records"
				});
				apv.lblPer.Text = ((double)checked((apu - 1) * 100) / (double)apt).ToString("0.##") + " %";
				apv.pbPro.Value = apv.pbPro.Maximum;
			}
			internal class ac
			{
				public DataTable aqf;
				public List<string> aqg;
				public SYS_IE.ab aqh;
				[DebuggerNonUserCode()]
				public ac()
				{
				}
				[DebuggerNonUserCode()]
				public ac(SYS_IE.ab.ac other)
				{
					if (other != null) {aqf = other.aqf; aqg = other.aqg;}
				}
				[System.Runtime.CompilerServices.SpecialName]
				public bool aqi(DataColumn c) => 
				aqf.Columns.IndexOf(c) > 1;
				[System.Runtime.CompilerServices.SpecialName]
				public void aqj(DataRow r)
				{
					SYS_IE.ab.ac.ad scope = new SYS_IE.ab.ac.ad();
					scope.aqo = r;
					scope.aqp = this;
					aqg.ForEach(new Action<string>(scope.aqq));
				}
				[System.Runtime.CompilerServices.SpecialName]
				public void aqk()
				{
					aqh.apv.pbPro.Value = 0;
					aqh.apv.pbPro.Maximum = aqh.apt;
				}
				[System.Runtime.CompilerServices.SpecialName]
				public void aql(DataRow r)
				{
					aqh.apv.BeginInvoke(new MethodInvoker(aqm));
					aqh.apu = checked(aqh.apu + 1);
					bool exists = !Information.IsNothing(aqh.apo.Tables[6].Rows.Find(new object[] {
						RuntimeHelpers.GetObjectValue(r["int_id"]),
						RuntimeHelpers.GetObjectValue(r["var_num"])
					}));
					if (aqh.apv.R_1.Checked)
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
				public void aqm()
				{
					Label loading = aqh.apv.lblLoading;
					loading.Text = string.Concat(new string[] {
						"Now importing ",
						aqh.apv.ProgressValue,
						" ",
						Conversions.ToString(checked(aqh.apu - 1)),
						" of ",
						Conversions.ToString(aqh.apt),
						" records"
					});
					aqh.apv.lblPer.Text = ((double)checked((aqh.apu - 1) * 100) / (double)aqh.apt).ToString("0.##") + " %";
					ProgressBar progress = aqh.apv.pbPro;
					progress.Value = checked(progress.Value + 1);
				}
				[System.Runtime.CompilerServices.SpecialName]
				public void aqn()
				{
					Label loading = aqh.apv.lblLoading;
					loading.Text = string.Concat(new string[] {
						"Now importing ",
						aqh.apv.ProgressValue,
						" ",
						Conversions.ToString(checked(aqh.apu - 1)),
						" of ",
						Conversions.ToString(aqh.apt),
						" records"
					});
					aqh.apv.lblPer.Text = ((double)checked((aqh.apu - 1) * 100) / (double)aqh.apt).ToString("0.##") + " %";
					aqh.apv.pbPro.Value = aqh.apv.pbPro.Maximum;
				}
				internal class ad
				{
					public DataRow aqo;
					public SYS_IE.ab.ac aqp;
					[DebuggerNonUserCode()]
					public ad()
					{
					}
					[DebuggerNonUserCode()]
					public ad(SYS_IE.ab.ac.ad other)
					{
						if (other != null) {aqo = other.aqo; aqp = other.aqp;}
					}
					[System.Runtime.CompilerServices.SpecialName]
					public void aqq(string s)
					{
						DataRow field = aqp.aqh.apo.Tables[5].Rows.Find(s);
						if (!Information.IsNothing(field))
						{
							object[] values = new object[4];
							values[0] = RuntimeHelpers.GetObjectValue(field[0]);
							values[1] = "MT_EMP";
							values[2] = RuntimeHelpers.GetObjectValue(aqo["Employee ID"]);
							values[3] = RuntimeHelpers.GetObjectValue(aqo[s]);
							aqp.aqh.apv.Ds.Tables[1].Rows.Add(values);
						}
					}
				}
			}
		}
		internal partial class ae
		{
			public DataTable aqr;
			public DataTable aqs;
			public DataTable aqt;
			public DataTable aqu;
			public DataTable aqv;
			public DataSet aqw;
			public double aqx;
			public double aqy;
			public int aqz;
			public int ara;
			public int arb;
			public string[] arc;
			public DataRow ard;
			public int are;
			public int arf;
			public DataRow arg;
			public SYS_IE arh;
			[DebuggerNonUserCode()]
			public ae(SYS_IE.ae other)
			{
				if (other != null) {aqt = other.aqt; arb = other.arb; ara = other.ara; ard = other.ard; aqz = other.aqz; aqv = other.aqv; aqw = other.aqw; aqr = other.aqr; arf = other.arf; arg = other.arg; aqx = other.aqx; arc = other.arc; aqs = other.aqs; arh = other.arh; aqy = other.aqy; aqu = other.aqu; are = other.are;}
			}
			[DebuggerNonUserCode()]
			public ae()
			{
			}
			[System.Runtime.CompilerServices.SpecialName]
			public void ari(DataRow r)
			{
				SYS_IE.ae.ah rowScope = new SYS_IE.ae.ah();
				rowScope.asf = r;
				SYS_IE.ae.ah.ai calc = new SYS_IE.ae.ah.ai();
				calc.asy = this;
				calc.asx = rowScope;
				string currencyId = null;
				arg = aqw.Tables[1].Rows.Find(RuntimeHelpers.GetObjectValue(rowScope.asf["Employee ID"]));
				if (!Information.IsNothing(arg))
				{
					currencyId = Conversions.ToString(arg["var_cur"]);
					ard = aqw.Tables[7].Rows.Find(currencyId);
					if (!Information.IsNothing(ard))
					{
						aqz = Conversions.ToInteger(ard["int_cost"]);
						aqx = Conversions.ToDouble(ard["int_amt"]);
						arb = Conversions.ToInteger(ard["int_rate"]);
					}
				}
				calc.asj = aqu.Rows.Cast<DataRow>().Where(calc.asz).ToList();
				calc.asm = calc.asj.Where(SYS_IE.IsDiscountLine).LastOrDefault();
				calc.asl = CustomModule.ToDouble(RuntimeHelpers.GetObjectValue(rowScope.asf["Exchange Rate"]), arb);
				calc.asj.ForEach(new Action<DataRow>(calc.ata));
				calc.asu = CustomModule.ToDouble(RuntimeHelpers.GetObjectValue(rowScope.asf["VAT %"]), CustomModule.P_DEC_PER_SYS);
				calc.asw = CustomModule.ToDouble(RuntimeHelpers.GetObjectValue(rowScope.asf["WHT %"]), CustomModule.P_DEC_PER_SYS);
				calc.ast = checked(CustomModule.ToDouble(CustomModule.ToDouble(calc.asr - calc.aso, (int)Math.Round(aqx)) * calc.asu / 100d, (int)Math.Round(aqx)));
				calc.asv = checked(CustomModule.ToDouble(CustomModule.ToDouble(calc.ass - calc.asp, (int)Math.Round(aqx)) * calc.asw / 100d, (int)Math.Round(aqx)));
				double net = CustomModule.ToDouble(calc.asq - calc.asn + calc.ast - calc.asv, checked((int)Math.Round(aqx)));
				double funSub = CustomModule.ToDouble(calc.asq * calc.asl, checked((int)Math.Round(aqy)));
				double funDiscount = CustomModule.ToDouble(calc.asn * calc.asl, checked((int)Math.Round(aqy)));
				double funTax = CustomModule.ToDouble(calc.ast * calc.asl, checked((int)Math.Round(aqy)));
				double funWht = CustomModule.ToDouble(calc.asv * calc.asl, checked((int)Math.Round(aqy)));
				double funNet = CustomModule.ToDouble(net * calc.asl, checked((int)Math.Round(aqy)));
				calc.asg = funDiscount;
				calc.ash = funTax;
				calc.asi = funWht;
				calc.asr = calc.ast;
				calc.ass = calc.asv;
				calc.ask = 1;
				calc.asj.ForEach(new Action<DataRow>(calc.atb));
				if (calc.asg != 0d)
				{
					DataRow discountRow = aqs.Rows.Cast<DataRow>().Where(SYS_IE.IsDiscountLine).LastOrDefault();
					if (!Information.IsNothing(discountRow))
					{
						discountRow["dou_fundisdol"] = CustomModule.ToDouble(Operators.AddObject(discountRow["dou_fundisdol"], calc.asg), checked((int)Math.Round(aqy)));
						discountRow["dou_funnet"] = CustomModule.ToDouble(Operators.SubtractObject(discountRow["dou_funsub"], discountRow["dou_fundisdol"]), checked((int)Math.Round(aqy)));
					}
				}
				if (calc.ash != 0d)
				{
					DataRow taxRow = aqs.Rows.Cast<DataRow>().Where(SYS_IE.IsVatLine).LastOrDefault();
					if (!Information.IsNothing(taxRow)) taxRow["dou_funtaxdol"] = CustomModule.ToDouble(Operators.AddObject(taxRow["dou_funtaxdol"], calc.ash), checked((int)Math.Round(aqy)));
				}
				if (calc.asi != 0d)
				{
					DataRow whtRow = aqs.Rows.Cast<DataRow>().Where(SYS_IE.IsWhtLine).LastOrDefault();
					if (!Information.IsNothing(whtRow)) whtRow["dou_funtaxdol1"] = CustomModule.ToDouble(Operators.AddObject(whtRow["dou_funtaxdol1"], calc.asi), checked((int)Math.Round(aqy)));
				}
				aqt.Rows.Add(new object[] {
					RuntimeHelpers.GetObjectValue(rowScope.asf["Entry No"]),
					RuntimeHelpers.GetObjectValue(rowScope.asf["Type"]),
					RuntimeHelpers.GetObjectValue(rowScope.asf["Employee ID"]),
					RuntimeHelpers.GetObjectValue(rowScope.asf["Class ID"]),
					"",
					RuntimeHelpers.GetObjectValue(rowScope.asf["Reference"]),
					RuntimeHelpers.GetObjectValue(rowScope.asf["Remark"]),
					"",
					"",
					CustomModule.UID,
					CustomModule.UID,
					DateAndTime.Now,
					DateAndTime.Now,
					Conversions.ToDate(rowScope.asf["Date (dd-MMM-YYYY)"]),
					Conversions.ToDate(rowScope.asf["Date (dd-MMM-YYYY)"]),
					calc.asq,
					CustomModule.ToDouble(RuntimeHelpers.GetObjectValue(rowScope.asf["Discount %"]), CustomModule.P_DEC_PER_SYS),
					calc.asn,
					calc.asu,
					calc.asr,
					calc.asw,
					calc.ass,
					net,
					currencyId,
					calc.asl,
					funSub,
					funDiscount,
					funTax,
					funWht,
					funNet
				});
			}
			[System.Runtime.CompilerServices.SpecialName]
			public bool arj(DataRow r)
			{
				SYS_IE.ae.aj scope = new SYS_IE.ae.aj();
				scope.atc = r;
				bool inImport = !Information.IsNothing(aqw.Tables[0].Rows.Cast<DataRow>().Where(scope.atd).FirstOrDefault());
				return inImport & !Information.IsNothing(aqw.Tables[0].Rows.Find(new object[] {
					RuntimeHelpers.GetObjectValue(scope.atc["Entry No"]),
					"Deleted"
				}));
			}
			[System.Runtime.CompilerServices.SpecialName]
			public bool ark(DataRow r) => 
			!arc.Contains(CustomModule.NullOK(RuntimeHelpers.GetObjectValue(r["Type"])));
			[System.Runtime.CompilerServices.SpecialName]
			public bool arl(DataRow r) => 
			Information.IsNothing(aqw.Tables[1].Rows.Find(RuntimeHelpers.GetObjectValue(r["Employee ID"])));
			[System.Runtime.CompilerServices.SpecialName]
			public bool arm(DataRow r) => 
			Information.IsNothing(aqw.Tables[2].Rows.Find(RuntimeHelpers.GetObjectValue(r["Class ID"])));
			[System.Runtime.CompilerServices.SpecialName]
			public bool arn(DataRow r)
			{
				SYS_IE.ae.ak scope = new SYS_IE.ae.ak();
				scope.ate = r;
				return !Information.IsNothing(aqv.Rows.Cast<DataRow>().Where(scope.atf).FirstOrDefault()) & Information.IsNothing(aqw.Tables[4].Rows.Find(RuntimeHelpers.GetObjectValue(scope.ate["Location ID"])));
			}
			[System.Runtime.CompilerServices.SpecialName]
			public bool aro(DataRow r) => 
			Information.IsNothing(aqw.Tables[2].Rows.Find(RuntimeHelpers.GetObjectValue(r["Class ID"])));
			[System.Runtime.CompilerServices.SpecialName]
			public bool arp(DataRow r) => 
			Operators.CompareString(CustomModule.NullOK(RuntimeHelpers.GetObjectValue(r["Vendor ID"])), "", false) != 0 & Information.IsNothing(aqw.Tables[9].Rows.Find(RuntimeHelpers.GetObjectValue(r["Vendor ID"])));
			[System.Runtime.CompilerServices.SpecialName]
			public bool arq(DataRow r)
			{
				SYS_IE.ae.al scope = new SYS_IE.ae.al();
				scope.atg = r;
				return !Information.IsNothing(aqv.Rows.Cast<DataRow>().Where(scope.ath).FirstOrDefault()) & Information.IsNothing(aqw.Tables[5].Rows.Find(RuntimeHelpers.GetObjectValue(scope.atg["Item ID"])));
			}
			[System.Runtime.CompilerServices.SpecialName]
			public bool arr(DataRow r)
			{
				SYS_IE.ae.am scope = new SYS_IE.ae.am();
				scope.ati = r;
				bool inImport = !Information.IsNothing(aqv.Rows.Cast<DataRow>().Where(scope.atj).FirstOrDefault());
				return inImport & Information.IsNothing(aqw.Tables[6].Rows.Find(new object[] {
					RuntimeHelpers.GetObjectValue(scope.ati["Item ID"]),
					RuntimeHelpers.GetObjectValue(scope.ati["Uom ID"])
				}));
			}
			[System.Runtime.CompilerServices.SpecialName]
			public void ars()
			{
				arh.pbPro.Value = 0;
				arh.pbPro.Maximum = are;
			}
			[System.Runtime.CompilerServices.SpecialName]
			public void art()
			{
				arh.pbPro.Value = 0;
				arh.pbPro.Maximum = are;
			}
			[System.Runtime.CompilerServices.SpecialName]
			public void aru(DataRow r)
			{
				arh.BeginInvoke(new MethodInvoker(arv));
				arf = checked(arf + 1);
				r.SetAdded();
				System.Threading.Thread.Sleep(1);
			}
			[System.Runtime.CompilerServices.SpecialName]
			public void arv()
			{
				if (arh.pbPro.Value < checked(are - 1))
				{
					Label loading = arh.lblLoading;
					loading.Text = string.Concat(new string[] {
						"Now importing ",
						arh.ProgressValue,
						" ",
						Conversions.ToString(checked(arf - 1)),
						" of ",
						Conversions.ToString(are),
						" records"
					});
					arh.lblPer.Text = ((double)checked((arf - 1) * 100) / (double)are).ToString("0.##") + " %";
					ProgressBar progress = arh.pbPro;
					progress.Value = checked(progress.Value + 1);
				}
			}
			[System.Runtime.CompilerServices.SpecialName]
			public void arw()
			{
				Label loading = arh.lblLoading;
				loading.Text = string.Concat(new string[] {
					"Now importing ",
					arh.ProgressValue,
					" ",
					Conversions.ToString(checked(arf - 1)),
					" of ",
					Conversions.ToString(are),
					" records"
				});
				arh.lblPer.Text = ((double)checked((arf - 1) * 100) / (double)are).ToString("0.##") + " %";
				arh.pbPro.Value = arh.pbPro.Maximum;
			}
			internal partial class af
			{
				public string arx;
				public SYS_IE.ae ary;
				[DebuggerNonUserCode()]
				public af()
				{
				}
				[DebuggerNonUserCode()]
				public af(SYS_IE.ae.af other)
				{
					if (other != null) arx = other.arx;
				}
			}
		}
	}
}
