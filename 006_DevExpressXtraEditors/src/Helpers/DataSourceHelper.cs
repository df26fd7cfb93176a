/*
 * Static data-binding helpers: one wraps a single object in a BindingSource, the other tests
 * whether an object is an acceptable data source.
 */
using System;
using System.Collections;
using System.ComponentModel;
using System.Data;
using System.Windows.Forms;
namespace DevExpress.XtraEditors.Helpers {
	public static class DataSourceHelper {
		public static BindingSource WrapItem(object item) {
			// A null item yields null rather than an empty BindingSource.
			if(item == null) return null;
			return new BindingSource { DataSource = item };
		}
		public static bool IsValid(object dataSource) {
			// Null is accepted, so clearing a data source passes the check.
			if(dataSource == null) return true;
			if(dataSource is IList) return true;
			if(dataSource is IListSource) return true;
			if(dataSource is DataSet) return true;
			if(dataSource is DataView) {
				DataView dv = dataSource as DataView;
				if(dv.Table == null) return false;
				return true;
			}
			if(dataSource is DataTable) return true;
			if(dataSource is IEnumerable) return true;
			if(dataSource is Type) return true;
			// Any object that is not a list, list source, enumerable or Type, such as a plain int,
			// is rejected.
			return false;
		}
	}
}
