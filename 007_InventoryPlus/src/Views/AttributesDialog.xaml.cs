/*
 * Lets the user fill in up to four attribute values and a serial number, and builds a batch number
 * from the item group's template. Initialize must run before showing the dialog. It parses each
 * attribute's options, shows controls only for placeholders the template contains, applies cached
 * and item values, then renders a first preview. Every value change goes into _attributeValues and
 * regenerates the preview through AttributeEngineService. The OK button is enabled only when the
 * preview has no "$Missing$" marker. After OK, a caller reads GeneratedBatchNumber.
 */
using DevExpress.Xpf.Core;
using DevExpress.Xpf.Editors;
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Markup;
using System.Windows.Threading;
using Business.Data;
using InventoryPlus.Library;

namespace InventoryPlus.Views
{
    /// <summary>
    /// Dialog for entering item attributes
    /// </summary>
    public partial class AttributesDialog : ThemedWindow
    {
        private Item_groups _itemGroup;
        private Items _item;
        /// <summary>
        /// Holds the option list for each attribute, keyed "attribute1" to "attribute4"; an empty
        /// list or a single entry means the attribute is shown as a text box.
        /// </summary>
        private Dictionary<string, List<string>> _attributeOptionsMap;
        /// <summary>
        /// Holds the current value per attribute name, which is passed to GenerateBatchNumber and
        /// cached per item group id; keys from the cache or from the item may go beyond the four
        /// attribute names.
        /// </summary>
        private Dictionary<string, string> _attributeValues;
        /// <summary>
        /// Holds the placeholder names found in Template, such as "attribute1" or "sn"; these
        /// decide which controls become visible.
        /// </summary>
        private List<string> _placeholders;
        private string _generatedBatchNumber;
        private string _template;

        /// <summary>
        /// Non-null only when the last successful preview had no "$Missing$" marker; it is set to
        /// null otherwise.
        /// </summary>
        public string GeneratedBatchNumber
        {
            get => _generatedBatchNumber;
            private set => _generatedBatchNumber = value;
        }
        /// <summary>
        /// Initialize overwrites this from the item group, and setting it afterwards refreshes
        /// neither the controls nor the preview.
        /// </summary>
        public string Template
        {
            get => _template;
            set => _template = value;
        }

        public AttributesDialog()
        {
            InitializeComponent();
            _attributeOptionsMap = new Dictionary<string, List<string>>();
            _attributeValues = new Dictionary<string, string>();
            _placeholders = new List<string>();
            // Binding to the window itself lets XAML bind directly to Template and
            // GeneratedBatchNumber.
            DataContext = this;
            Loaded += AttributesDialog_Loaded;
        }

        /// <summary>
        /// Initializes dialog with item group and item data
        /// </summary>
        public void Initialize(Item_groups itemGroup, Items item = null, string additionalAttribute = "")
        {
            // The order below matters: options must exist before controls are configured, and
            // cached and item values are applied last so they override the option defaults.
            _itemGroup = itemGroup ?? throw new ArgumentNullException(nameof(itemGroup));
            _item = item;

            Template = _itemGroup.template ?? string.Empty;
            BuildAttributeOptions(additionalAttribute);
            ConfigureAttributeControls();
            LoadExistingValues();
            GenerateBatchNumberPreview();
        }

        private void AttributesDialog_Loaded(object sender, RoutedEventArgs e)
        {
            // Uses the current culture for XAML bindings, so numbers and dates in bound text
            // follow the user's regional settings.
            Language = XmlLanguage.GetLanguage(CultureInfo.CurrentCulture.IetfLanguageTag);
        }

        private void BuildAttributeOptions(string additionalAttribute = "")
        {
            // Blocks until the dispatcher has run the label layout update at ContextIdle priority,
            // before any option parsing starts.
            this.Dispatcher.Invoke(
                    new Action(() =>
                    {
                        UiHelper.UpdateLabelLayout(this);
                    }),
            DispatcherPriority.ContextIdle,
                new object[0]);

            // Parse attribute options from item group
            _attributeOptionsMap["attribute1"] = 
                AttributeEngineService.Instance.ParseAttributeOptions(_itemGroup.attribute1_options, _item);

            _attributeOptionsMap["attribute2"] =
                AttributeEngineService.Instance.ParseAttributeOptions(_itemGroup.attribute2_options, _item);

            _attributeOptionsMap["attribute3"] =
                AttributeEngineService.Instance.ParseAttributeOptions(_itemGroup.attribute3_options, _item);

            _attributeOptionsMap["attribute4"] =
                AttributeEngineService.Instance.ParseAttributeOptions(_itemGroup.attribute4_options, _item);

            // Each line of additionalAttribute is split at its first tab, and only the text after
            // the tab is compared with each option under current-culture rules.
            if (!String.IsNullOrWhiteSpace(additionalAttribute))
            {
                foreach (var options in _attributeOptionsMap)
                {
                    for (int i = 0; i < options.Value.Count; i++)
                    {
                        var attribute = additionalAttribute.Split(new[] { '\n' }, StringSplitOptions.RemoveEmptyEntries);
                        foreach (var a in attribute)
                        {
                            var parts = a.Split(new[] { '\t' }, 2);
                            if (parts.Length == 2)
                            {
                                if (String.Equals(options.Value[i], parts[1], StringComparison.CurrentCulture))
                                {
                                    options.Value[i] = parts[1];
                                }
                            }
                        }
                    }
                }
            }

            // Placeholders are extracted here so that ConfigureAttributeControls, which runs next,
            // can decide visibility.
            _placeholders = AttributeEngineService.Instance.ExtractAttributePlaceholders(Template);

            // Every option is applied in turn, so the last option wins. For example, options
            // ["Red","Blue"] leave "Blue" as the value. The controls are not configured yet, so
            // SetAttributeValue writes each value to the combo or text box according to its
            // visibility at this point.
            foreach (var options in _attributeOptionsMap)
            {
                foreach (var option in options.Value)
                {
                    _attributeValues[options.Key] = option;
                    SetAttributeValue(options.Key, option);
                }
            }
        }

        /// <summary>
        /// Attributes whose placeholder is missing from the template keep their XAML default
        /// visibility and get no Tag, so edits in them are not tracked.
        /// </summary>
        private void ConfigureAttributeControls()
        {
            txtTemplate.Text = Template;

            // Attribute 1
            if (_placeholders.Contains("attribute1"))
            {
                lblAttribute1.Visibility = Visibility.Visible;
                ConfigureAttributeControl("attribute1", cmbAttribute1, txtAttribute1);
            }

            // Attribute 2
            if (_placeholders.Contains("attribute2"))
            {
                lblAttribute2.Visibility = Visibility.Visible;
                ConfigureAttributeControl("attribute2", cmbAttribute2, txtAttribute2);
            }

            // Attribute 3
            if (_placeholders.Contains("attribute3"))
            {
                lblAttribute3.Visibility = Visibility.Visible;
                ConfigureAttributeControl("attribute3", cmbAttribute3, txtAttribute3);
            }

            // Attribute 4
            if (_placeholders.Contains("attribute4"))
            {
                lblAttribute4.Visibility = Visibility.Visible;
                ConfigureAttributeControl("attribute4", cmbAttribute4, txtAttribute4);
            }

            // Serial number
            if (_placeholders.Contains("sn"))
            {
                layoutSerialNumber.Visibility = Visibility.Visible;
                ConfigureSerialNumber();
            }
        }

        private void ConfigureAttributeControl(string attributeName, ComboBoxEdit comboBox, TextEdit textBox)
        {
            var options = _attributeOptionsMap[attributeName];

            // With two or more options the user must choose from the list. With zero or one option
            // a text box is used, prefilled with that option, or null when the list is empty.
            if (options.Count > 1)
            {
                // Multiple options - use combo box
                comboBox.Visibility = Visibility.Visible;
                textBox.Visibility = Visibility.Collapsed;
                comboBox.ItemsSource = options;
                // The Tag carries the attribute name, so the shared EditValueChanged handlers know
                // which dictionary key to update.
                comboBox.Tag = attributeName;
            }
            else
            {
                // Single option or free text - use text box
                comboBox.Visibility = Visibility.Collapsed;
                textBox.Visibility = Visibility.Visible;
                textBox.EditValue = options.FirstOrDefault();
                textBox.Tag = attributeName;
            }
        }

        private void ConfigureSerialNumber()
        {
            // Seeds the serial number box with the group's last serial number;
            // GenerateBatchNumberPreview parses this text on every refresh.
            txtSerialNumber.Text = _itemGroup.last_serial_number.ToString() ?? "1";
        }

        private void LoadExistingValues()
        {
            // Load cached attribute values
            var cachedValues = AttributeEngineService.Instance.GetCachedAttributeValues(_itemGroup.id);
            // Cached values for this group are applied first, so values from a supplied item,
            // applied afterwards, take precedence on the same keys.
            foreach (var value in cachedValues)
            {
                _attributeValues[value.Key] = value.Value;
                // Set corresponding UI controls
                SetAttributeValue(value.Key, value.Value);
            }

            // Load from existing item if provided
            if (_item != null)
            {
                var itemAttributes = AttributeEngineService.Instance.FillAttributesFromItem(_item, _attributeOptionsMap);
                foreach (var attr in itemAttributes)
                {
                    _attributeValues[attr.Key] = attr.Value;
                    SetAttributeValue(attr.Key, attr.Value);
                }
            }
        }

        private void SetAttributeValue(string attributeName, string value)
        {
            // A value goes to whichever of the attribute's two controls is visible; names other
            // than the four attributes touch no control.
            switch (attributeName)
            {
                case "attribute1":
                    if (cmbAttribute1.Visibility == Visibility.Visible)
                        cmbAttribute1.EditValue = value;
                    else
                        txtAttribute1.Text = value;
                    break;
                case "attribute2":
                    if (cmbAttribute2.Visibility == Visibility.Visible)
                        cmbAttribute2.EditValue = value;
                    else
                        txtAttribute2.Text = value;
                    break;
                case "attribute3":
                    if (cmbAttribute3.Visibility == Visibility.Visible)
                        cmbAttribute3.EditValue = value;
                    else
                        txtAttribute3.Text = value;
                    break;
                case "attribute4":
                    if (cmbAttribute4.Visibility == Visibility.Visible)
                        cmbAttribute4.EditValue = value;
                    else
                        txtAttribute4.Text = value;
                    break;
            }

            // A blank value is written to the control but leaves the stored value and the preview
            // unchanged, so an earlier non-blank value survives.
            if(string.IsNullOrWhiteSpace(value) == false)
            {
                _attributeValues[attributeName] = value;
                GenerateBatchNumberPreview();
            }
        }

        private void cmb_EditValueChanged(object sender, EditValueChangedEventArgs e)
        {
            var comboBox = sender as ComboBoxEdit;
            string attributeName = comboBox?.Tag as string;
            // A null EditValue is ignored, so clearing the combo box keeps the previously stored
            // value.
            if (attributeName != null && comboBox.EditValue != null)
            {
                _attributeValues[attributeName] = comboBox.EditValue.ToString();
                GenerateBatchNumberPreview();
            }
        }

        private void txt_EditValueChanged(object sender, EditValueChangedEventArgs e)
        {
            var textBox = sender as TextEdit;
            string attributeName = textBox?.Tag as string;
            // Tagged attribute boxes store their text even when it is empty, which can bring
            // "$Missing$" back into the preview and disable OK.
            if (attributeName != null)
            {
                _attributeValues[attributeName] = textBox.Text;
                GenerateBatchNumberPreview();
                return;
            }

            // The serial number box is never given a Tag, so it reaches this branch and only
            // triggers a refresh.
            if(sender == txtSerialNumber)
                GenerateBatchNumberPreview();
        }

        private void GenerateBatchNumberPreview()
        {
            int serialNumber = default;
            try
            {
                // Text that does not parse falls back to 1. For example, "abc" or "" gives serial
                // 1, while "42" gives 42.
                if(Int32.TryParse(txtSerialNumber.Text, out serialNumber) == false)
                {
                    serialNumber = 1;
                }

                // Generate batch number preview
                string preview = AttributeEngineService.Instance.GenerateBatchNumber(Template, _attributeValues, serialNumber);
                txtPreview.Text = preview;

                // Cache values for future use
                AttributeEngineService.Instance.CacheAttributeValues(_itemGroup.id, _attributeValues);

                // The "$Missing$" marker in the generated text is the only completeness check; its
                // absence enables OK and stores the batch number.
                if(preview.Contains("$Missing$") == false)
                {
                    GeneratedBatchNumber = AttributeEngineService.Instance.GenerateBatchNumber(Template, _attributeValues, serialNumber);
                    btnOK.IsEnabled = true;
                }
                else
                {
                    GeneratedBatchNumber = null;
                    btnOK.IsEnabled = false;
                }
            }
            catch (Exception ex)
            {
                // If generation throws, only the preview text changes; GeneratedBatchNumber and
                // the OK button keep their previous state, and no caching happens.
                txtPreview.Text = $"Preview error: {ex.Message}";
            }
        }

        private void btnOK_Click(object sender, RoutedEventArgs e)
        {
            // Checks again in case OK is reached while no valid batch number is stored.
            if (string.IsNullOrWhiteSpace(GeneratedBatchNumber))
            {
                MessageBox.Show("Please fill in all required attributes.", "Validation Error", 
                    MessageBoxButton.OK, MessageBoxImage.Warning);
                return;
            }

            // Setting DialogResult to true tells a ShowDialog caller that GeneratedBatchNumber
            // holds a usable value.
            DialogResult = true;
            Close();
        }

        private void btnCancel_Click(object sender, RoutedEventArgs e)
        {
            DialogResult = false;
            Close();
        }
    }
}
