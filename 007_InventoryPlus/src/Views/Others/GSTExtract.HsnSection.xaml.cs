/*
 * Exports an HSN section of a GST extract: rows for the chosen date range come from a view model,
 * each row is mapped to eleven output values through late-bound member reads, and the rows go with
 * a matching header list to WriteByFormat. Field reads a member whose name comes from
 * ResourceTable. CallOwn late-binds a call to a method on this window, also named through
 * ResourceTable.
 */
using System;
using System.Collections.Concurrent;
using System.Collections.Generic;
using System.Runtime.CompilerServices;
using System.Windows;
using DevExpress.Xpf.Core;
using System.IO;
using System.Data.SqlClient;
using DevExpress.Xpf.Grid;
using Microsoft.CSharp.RuntimeBinder;

namespace InventoryPlus.Views.Others
{
	/// <summary>
	/// Interaction logic for GSTExtract.xaml
	/// </summary>
	public partial class GSTExtract : ThemedWindow
	{
		/// <summary>
		/// Shared by all instances and keyed by the resolved member name, so each name builds its
		/// binder call site once; ConcurrentDictionary keeps GetOrAdd safe under concurrent calls.
		/// </summary>
		static readonly ConcurrentDictionary<string, CallSite<Func<CallSite, object, object>>> _memberSites =
			new ConcurrentDictionary<string, CallSite<Func<CallSite, object, object>>>();

		private void ExportHsnSection()
		{
			dynamic serviceResult = ViewModel2.GSTExtract(txtFromDate.Get(), txtToDate.Get(), ResourceTable.GetString(13378));
			// A null result writes nothing.
			if (serviceResult == null)
				return;

			string[] headers =
			{
				ResourceTable.GetString(13378), ResourceTable.GetString(13382), ResourceTable.GetString(13394),
				ResourceTable.GetString(13398), ResourceTable.GetString(13479), ResourceTable.GetString(13491),
				ResourceTable.GetString(13494), ResourceTable.GetString(13440), ResourceTable.GetString(13466),
				ResourceTable.GetString(13551), ResourceTable.GetString(13507)
			};

			WriteByFormat(ResourceTable.GetString(13519), headers, (IEnumerable<object>)serviceResult,
				(object item) =>
				{
					decimal amount = 0, grossValue = 0, rate = 0, taxableValue = 0, tax1 = 0, tax2 = 0, tax3 = 0, tax4 = 0;

					if (Field(item, 19012) != null)
						amount = Convert.ToDecimal(Field(item, 19012));

					// The two component rates are summed when either is positive (9 and 9 give
					// 18); a positive value in the next field replaces that sum (12 gives 12); the
					// last field is a fallback used only while the rate is still zero.
					if (Field(item, 19030) > 0 || Field(item, 19037) > 0)
						rate = Convert.ToDecimal(Field(item, 19030) + Field(item, 19037));
					if (Field(item, 19113) > 0)
						rate = Convert.ToDecimal(Field(item, 19113));
					if (rate == 0 && Field(item, 19131) > 0)
						rate = Convert.ToDecimal(Field(item, 19131));

					if (Field(item, 19080) != null)
					{
						grossValue = Convert.ToDecimal(Field(item, 19080));
						// taxableValue keeps the pre-tax base, while grossValue is later raised by
						// the four taxes.
						taxableValue = grossValue;
					}
					if (Field(item, 19092) != null)
						tax1 = Convert.ToDecimal(Field(item, 19092));
					if (Field(item, 19103) != null)
						tax2 = Convert.ToDecimal(Field(item, 19103));
					if (Field(item, 19170) != null)
						tax3 = Convert.ToDecimal(Field(item, 19170));
					if (Field(item, 19173) != null)
						tax4 = Convert.ToDecimal(Field(item, 19173));

					// For example, 100 with taxes 9 and 9 gives 118.00; only grossValue is rounded
					// to two places.
					grossValue = Math.Round(grossValue + (tax1 + tax2 + tax3 + tax4), 2);

					string documentText = Field(item, 19176) != null ? Convert.ToString(Field(item, 19176)) : "";

					return new object[]
					{
						documentText,
						Field(item, 19195),
						CallOwn(19143, Field(item, 19151) == null ? ResourceTable.GetString(19155) : Field(item, 19151)),
						amount,
						grossValue,
						rate,
						taxableValue,
						tax1,
						tax2,
						tax3,
						tax4
					};
				}, new int[1]);
		}

		private static dynamic Field(object item, int nameId)
		{
			var site = _memberSites.GetOrAdd(ResourceTable.GetString(nameId), name =>
				CallSite<Func<CallSite, object, object>>.Create(Microsoft.CSharp.RuntimeBinder.Binder.GetMember(
					CSharpBinderFlags.None, name, typeof(GSTExtract),
					new[] { CSharpArgumentInfo.Create(CSharpArgumentInfoFlags.None, null) })));
			return site.Target(site, item);
		}

		private object CallOwn(int nameId, object argument)
		{
			// A new call site is built on every call rather than cached like those in Field.
			var site = CallSite<Func<CallSite, GSTExtract, object, object>>.Create(Microsoft.CSharp.RuntimeBinder.Binder.InvokeMember(
				CSharpBinderFlags.InvokeSimpleName, ResourceTable.GetString(nameId), null, typeof(GSTExtract),
				new[]
				{
					CSharpArgumentInfo.Create(CSharpArgumentInfoFlags.UseCompileTimeType, null),
					CSharpArgumentInfo.Create(CSharpArgumentInfoFlags.None, null)
				}));
			return site.Target(site, this, argument);
		}
	}
}
