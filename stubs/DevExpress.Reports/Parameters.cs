// Stand-in for DevExpress.XtraReports.Parameters: report parameters (name, type, value, default value
// text) and their collection, which expressions read as ?name.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Globalization;
using System.Linq;

namespace DevExpress.XtraReports.Parameters
{
    public class Parameter : Component
    {
        public Parameter() { }
        public string Name { get; set; }
        public string Description { get; set; }
        public bool Visible { get; set; } = true;
        public Type Type { get; set; } = typeof(string);
        public object Value { get; set; }
        public object Tag { get; set; }

        /// <summary>The default value as designer text; it sets Value, converted to the parameter's Type.</summary>
        public string ValueInfo
        {
            get => Value == null ? null : Convert.ToString(Value, CultureInfo.InvariantCulture);
            set => Value = ConvertText(value, Type);
        }

        internal static object ConvertText(string text, Type type)
        {
            if (text == null || type == null || type == typeof(string)) return text;
            try
            {
                if (type == typeof(DateTime)) return DateTime.Parse(text, CultureInfo.InvariantCulture);
                if (type == typeof(Guid)) return Guid.Parse(text);
                if (type.IsEnum) return Enum.Parse(type, text);
                return Convert.ChangeType(text, type, CultureInfo.InvariantCulture);
            }
            catch (FormatException) { return text; }
        }
    }

    public class ParameterCollection : IList<Parameter>, IList
    {
        readonly List<Parameter> items = new List<Parameter>();

        /// <summary>The parameter of that name, or null when the report has none.</summary>
        public Parameter this[string name] =>
            items.FirstOrDefault(p => string.Equals(p.Name, name, StringComparison.Ordinal))
            ?? items.FirstOrDefault(p => string.Equals(p.Name, name, StringComparison.OrdinalIgnoreCase));
        public Parameter this[int index] { get => items[index]; set => items[index] = value; }
        object IList.this[int index] { get => items[index]; set => items[index] = (Parameter)value; }
        public int Count => items.Count;
        public bool IsReadOnly => false;
        public bool IsFixedSize => false;
        public object SyncRoot => this;
        public bool IsSynchronized => false;
        public void Add(Parameter item) => items.Add(item);
        public void AddRange(Parameter[] parameters) => items.AddRange(parameters);
        public void Clear() => items.Clear();
        public bool Contains(Parameter item) => items.Contains(item);
        public void CopyTo(Parameter[] array, int arrayIndex) => items.CopyTo(array, arrayIndex);
        public IEnumerator<Parameter> GetEnumerator() => items.GetEnumerator();
        IEnumerator IEnumerable.GetEnumerator() => items.GetEnumerator();
        public int IndexOf(Parameter item) => items.IndexOf(item);
        public void Insert(int index, Parameter item) => items.Insert(index, item);
        public bool Remove(Parameter item) => items.Remove(item);
        public void RemoveAt(int index) => items.RemoveAt(index);
        int IList.Add(object value) { items.Add((Parameter)value); return items.Count - 1; }
        bool IList.Contains(object value) => items.Contains(value as Parameter);
        int IList.IndexOf(object value) => items.IndexOf(value as Parameter);
        void IList.Insert(int index, object value) => items.Insert(index, (Parameter)value);
        void IList.Remove(object value) => items.Remove(value as Parameter);
        void ICollection.CopyTo(Array array, int index) => ((ICollection)items).CopyTo(array, index);
    }

    public enum Orientation { Horizontal, Vertical }

    public abstract class ParameterPanelLayoutItem { }
    public class ParameterLayoutItem : ParameterPanelLayoutItem
    {
        public ParameterLayoutItem(Parameter parameter, Orientation labelOrientation) { Parameter = parameter; LabelOrientation = labelOrientation; }
        public Parameter Parameter { get; }
        public Orientation LabelOrientation { get; }
    }
    public class ParameterPanelLayoutItemCollection : List<ParameterPanelLayoutItem>
    {
        public void AddRange(ParameterPanelLayoutItem[] items) => base.AddRange(items);
    }
}
