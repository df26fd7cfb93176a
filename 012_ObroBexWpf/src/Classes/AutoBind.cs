/*
 * Copies values between a model object and the controls inside a WPF container, pairing each
 * property with the control whose Name equals the property name. ModelDoldur builds a fresh model
 * from the controls and falls back to an existing model for properties that have no control.
 * ControlDoldur writes a model's properties into the controls, and Temizle resets them. All three
 * first gather the container's Control descendants with GetLogicalChildCollection. Each then picks
 * a branch by the exact runtime type of the control, so a subclass of a listed control type falls
 * through every branch and is left alone.
 */
using DevExpress.Xpf.Editors;
using DevExpress.Xpf.Editors.Helpers;
using System;
using System.Collections.Generic;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Documents;

namespace ObroBex.Wpf.Classes
{
    public static class AutoBind
    {
        /// <summary>
        /// Returns a new T, so T needs a public parameterless constructor. Properties with a
        /// matching control take the control's value. The rest are copied from currentmodel when it
        /// is non-null, and otherwise keep their defaults.
        /// </summary>
        public static T ModelDoldur<T>(T currentmodel, object uicontrol)
        {
            T model = (T)Activator.CreateInstance(typeof(T));
            List<Control> controls = GetLogicalChildCollection<Control>(uicontrol);
            System.Reflection.PropertyInfo[] properties = model.GetType().GetProperties();
            foreach (var props in properties)
            {
                // Find returns the first control in the depth-first list with this Name, so when
                // names repeat, the control met earlier in the logical tree wins.
                var uiControlVarmi = controls.Find(a => a.Name == props.Name);
                // Any exception while copying from currentmodel, such as a missing property or a
                // failed conversion, is swallowed. The property keeps its default and the loop
                // goes on.
                try
                {
                    if (uiControlVarmi == null)
                    {
                        if (currentmodel != null)
                        {
                            var property = model.GetType().GetProperty(props.Name);
                            // A nullable property converts to its underlying type, e.g. int?
                            // targets Int32, because Convert.ChangeType cannot target Nullable<T>.
                            var propType = Nullable.GetUnderlyingType(property.PropertyType) ?? property.PropertyType;
                            property.SetValue(model, Convert.ChangeType(currentmodel.GetType().GetProperty(props.Name).GetValue(currentmodel, null), propType), null);
                        }
                    }
                }
                catch (Exception)
                {
                }

                // Conversion errors from here on are outside the try block, so they propagate to
                // the caller.
                if (uiControlVarmi != null)
                {
                    if (uiControlVarmi.GetType() == typeof(JalmevexTextBox))
                    {
                        var property = model.GetType().GetProperty(props.Name);
                        var propType = Nullable.GetUnderlyingType(property.PropertyType) ?? property.PropertyType;

                        object value;
                        // Dots become commas before parsing, so "12.5" and "12,5" both reach the
                        // converter as "12,5".
                        if (propType.Name == "Decimal")
                        {
                            value = ObjectToDecimalConverter.TryConvertToDecimal(((JalmevexTextBox)uiControlVarmi).Text.Replace(".", ","));
                        }
                        else if (propType.Name == "Double")
                        {
                            value = ObjectToDoubleConverter.TryConvertToDouble(((JalmevexTextBox)uiControlVarmi).Text.Replace(".", ","));
                        }
                        else if (propType.Name == "Int32")
                        {
                            // Null or empty text gives 0. Any other text goes through
                            // Convert.ChangeType, e.g. "42" becomes 42.
                            value = ((JalmevexTextBox)uiControlVarmi).Text == null ? 0 : ((JalmevexTextBox)uiControlVarmi).Text == "" ? 0 : Convert.ChangeType(((JalmevexTextBox)uiControlVarmi).Text, propType);
                        }
                        else
                        {
                            // Other types, such as string, take the text through
                            // Convert.ChangeType, and null text stores null.
                            value = ((JalmevexTextBox)uiControlVarmi).Text == null ? null : Convert.ChangeType(((JalmevexTextBox)uiControlVarmi).Text, propType);
                        }

                        property.SetValue(model, value, null);

                    }
                    else if (uiControlVarmi.GetType() == typeof(JalmevexComboBox))
                    {
                        var property = model.GetType().GetProperty(props.Name);
                        var propType = Nullable.GetUnderlyingType(property.PropertyType) ?? property.PropertyType;
                        // A null EditValue stores null. Otherwise the selected value is converted
                        // to the property's type.
                        var value = ((JalmevexComboBox)uiControlVarmi).EditValue == null ? null : Convert.ChangeType(((JalmevexComboBox)uiControlVarmi).EditValue, propType);
                        property.SetValue(model, value, null);
                    }
                    else if (uiControlVarmi.GetType() == typeof(JalmevexDateEdit))
                    {
                        var property = model.GetType().GetProperty(props.Name);
                        var propType = Nullable.GetUnderlyingType(property.PropertyType) ?? property.PropertyType;
                        var value = ((JalmevexDateEdit)uiControlVarmi).EditValue == null ? null : Convert.ChangeType(((JalmevexDateEdit)uiControlVarmi).EditValue, propType);
                        property.SetValue(model, value, null);

                    }
                    else if (uiControlVarmi.GetType() == typeof(ToggleSwitch))
                    {
                        var property = model.GetType().GetProperty(props.Name);
                        var propType = Nullable.GetUnderlyingType(property.PropertyType) ?? property.PropertyType;

                        // An unchecked switch stores false. Any other state is passed through
                        // Convert.ChangeType to the property's type.
                        var chbCheck = ((ToggleSwitch)uiControlVarmi).IsChecked == false ? false : Convert.ChangeType(((ToggleSwitch)uiControlVarmi).IsChecked, propType);
                        property.SetValue(model, chbCheck, null);
                    }
                    else if (uiControlVarmi.GetType() == typeof(CheckEdit))
                    {
                        var property = model.GetType().GetProperty(props.Name);
                        var propType = Nullable.GetUnderlyingType(property.PropertyType) ?? property.PropertyType;

                        var chbCheck = ((CheckEdit)uiControlVarmi).IsChecked == false ? false : Convert.ChangeType(((CheckEdit)uiControlVarmi).IsChecked, propType);
                        property.SetValue(model, chbCheck, null);

                    }
                    else if (uiControlVarmi.GetType() == typeof(RichTextBox))
                    {
                        var _richTextBox = (RichTextBox)uiControlVarmi;
                        var textrange = new TextRange(_richTextBox.Document.ContentStart, _richTextBox.Document.ContentEnd);
                        var property = model.GetType().GetProperty(props.Name);
                        var propType = Nullable.GetUnderlyingType(property.PropertyType) ?? property.PropertyType;
                        // Strips one trailing "\r\n", so the paragraph ControlDoldur writes, read
                        // back as "abc\r\n", becomes "abc" again.
                        var text = textrange.Text != null && textrange.Text.EndsWith("\r\n") ? textrange.Text.Substring(0, textrange.Text.Length - 2) : textrange.Text;
                        var _value = textrange.Text == null ? "" : Convert.ChangeType(text, propType);
                        property.SetValue(model, _value, null);
                    }
                }
            }
            return model;
        }

        /// <summary>
        /// Properties without a same-named control are skipped, and controls of unlisted types are
        /// not changed. A null value becomes "" in a text box, 0 in a combo box, null in a date
        /// edit, and false in a toggle switch or check edit.
        /// </summary>
        public static void ControlDoldur<T>(T model, object uicontrol)
        {
            List<Control> controls = GetLogicalChildCollection<Control>(uicontrol);
            System.Reflection.PropertyInfo[] properties = model.GetType().GetProperties();
            foreach (var props in properties)
            {
                var uiControlVarmi = controls.Find(a => a.Name == props.Name);
                if (uiControlVarmi != null)
                {
                    if (uiControlVarmi.GetType() == typeof(JalmevexTextBox))
                    {

                        ((JalmevexTextBox)uiControlVarmi).Text = model.GetType().GetProperty(props.Name).GetValue(model, null) == null ? "" : model.GetType().GetProperty(props.Name).GetValue(model, null).ToString(); 

                    }
                    else if (uiControlVarmi.GetType() == typeof(JalmevexComboBox))
                    {
                        ((JalmevexComboBox)uiControlVarmi).EditValue = model.GetType().GetProperty(props.Name).GetValue(model, null) == null ? 0 : model.GetType().GetProperty(props.Name).GetValue(model, null);
                    }
                    else if (uiControlVarmi.GetType() == typeof(JalmevexDateEdit))
                    {
                        ((JalmevexDateEdit)uiControlVarmi).EditValue = model.GetType().GetProperty(props.Name).GetValue(model, null) == null ? null : model.GetType().GetProperty(props.Name).GetValue(model, null);
                    }
                    else if (uiControlVarmi.GetType() == typeof(ToggleSwitch))
                    {
                        ((ToggleSwitch)uiControlVarmi).IsChecked = model.GetType().GetProperty(props.Name).GetValue(model, null) == null ? false : Convert.ToBoolean(model.GetType().GetProperty(props.Name).GetValue(model, null));

                    }
                    else if (uiControlVarmi.GetType() == typeof(CheckEdit))
                    {
                        ((CheckEdit)uiControlVarmi).IsChecked = model.GetType().GetProperty(props.Name).GetValue(model, null) == null ? false : Convert.ToBoolean(model.GetType().GetProperty(props.Name).GetValue(model, null));

                    }
                    else if (uiControlVarmi.GetType() == typeof(RichTextBox))
                    {
                        // Replaces the whole document with one paragraph holding the value's
                        // ToString text, or empty text for null. ModelDoldur trims the line break
                        // this adds when it reads the text back.
                        FlowDocument fd = new FlowDocument();
                        fd.Blocks.Add(new Paragraph(new Run(model.GetType().GetProperty(props.Name).GetValue(model, null) == null ? "" : model.GetType().GetProperty(props.Name).GetValue(model, null).ToString())));
                        ((RichTextBox)uiControlVarmi).Document = fd;
                    }
                }
            }
        }
        /// <summary>
        /// Resets text boxes to "", combo boxes to index 0, toggle switches to false and rich text
        /// boxes to an empty paragraph. Controls of other types, including CheckEdit and
        /// JalmevexDateEdit, keep their values.
        /// </summary>
        public static void Temizle(object uicontrol)
        {
            List<Control> controls = GetLogicalChildCollection<Control>(uicontrol);
            foreach (var uiControlVarmi in controls)
            {
                if (uiControlVarmi.GetType() == typeof(JalmevexTextBox))
                {

                    ((JalmevexTextBox)uiControlVarmi).Text = "";

                }
                else if (uiControlVarmi.GetType() == typeof(JalmevexComboBox))
                {
                    ((JalmevexComboBox)uiControlVarmi).SelectedIndex = 0;
                }

                else if (uiControlVarmi.GetType() == typeof(ToggleSwitch))
                {
                    ((ToggleSwitch)uiControlVarmi).IsChecked = false;
                }
                else if (uiControlVarmi.GetType() == typeof(RichTextBox))
                {
                    FlowDocument fd = new FlowDocument();
                    fd.Blocks.Add(new Paragraph(new Run("")));
                    ((RichTextBox)uiControlVarmi).Document = fd;

                }
            }

        }
        /// <summary>
        /// Collects every descendant of parent in the logical tree that is a T, in depth-first
        /// pre-order. The parent itself is not included.
        /// </summary>
        private static List<T> GetLogicalChildCollection<T>(object parent) where T : DependencyObject
        {
            List<T> logicalCollection = new List<T>();
            GetLogicalChildCollection(parent as DependencyObject, logicalCollection);
            return logicalCollection;
        }

        private static void GetLogicalChildCollection<T>(DependencyObject parent, List<T> logicalCollection) where T : DependencyObject
        {
            System.Collections.IEnumerable children = LogicalTreeHelper.GetChildren(parent);
            foreach (object child in children)
            {
                if (child is DependencyObject)
                {
                    DependencyObject depChild = child as DependencyObject;
                    if (child is T)
                    {
                        logicalCollection.Add(child as T);
                    }
                    // Recurses into every DependencyObject child, even ones that are not T, so
                    // controls nested inside panels or other containers are still found.
                    GetLogicalChildCollection(depChild, logicalCollection);
                }
            }
        }
    }
}
