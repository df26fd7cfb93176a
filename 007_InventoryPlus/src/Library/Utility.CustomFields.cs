/*
 * Builds runtime editors for user-defined custom fields, copies custom field values between
 * records, and offers helpers for discounts, host addresses, saved layouts, system parameters and
 * bill keys. BindFieldControls finds placeholders in a container by field id and shows them. It
 * sets their labels and fills their content with an editor chosen by the field's data type. Each
 * editor is bound two-way to a property whose name is a prefix plus the id.
 * CopyMatchingFieldValues uses reflection over numbered properties, and the remaining methods read
 * the service factory, DNS, the global parameter cache or a branch file.
 */
using DevExpress.Xpf.LayoutControl;
using DevExpress.Xpf.Editors;
using System;
using System.Collections.Generic;
using System.Windows;
using System.Linq;
using DevExpress.Mvvm;
using System.Windows.Media;
using Business.Data;
using System.Windows.Controls;
using System.Windows.Data;
using System.Net;
using InventoryPlus.Service;
using InventoryPlus.GeneralSettings;

namespace InventoryPlus.Library
{
    partial class Utility : BindableBase
    {
        /// <summary>
        /// Element names are the prefix plus field_id, so field id 3 with the defaults looks for
        /// lblFld3 and txtFld3 and binds to fld3 on the editor's inherited DataContext; fields with
        /// no matching element are skipped without error.
        /// </summary>
        public void BindFieldControls(FrameworkElement container, IEnumerable<Custom_field_master> customFields, string labelPrefix = "lblFld", string textPrefix = "txtFld", string bindingPrefix = "fld")
        {
            // Either argument being null leaves the container's visibility untouched.
            if (customFields is null || container is null)
            {
                return;
            }
            // An empty list collapses the container unless it is named lcgPrintFields, which keeps
            // its current visibility; note the sequence is enumerated here and again by the loop.
            if (customFields.Count() > 0)
            {
                container.Visibility = Visibility.Visible;
            }
            else if (container.Name != "lcgPrintFields")
            {
                container.Visibility = Visibility.Collapsed;
            }

            foreach (var custom in customFields)
            {
                //Generate Field Label
                if (container.FindName($"{labelPrefix}{custom.field_id}") is FrameworkElement lblContainer)
                {
                    lblContainer.Visibility = Visibility.Visible;
                    // A LayoutItem gets the name as its Label and a Label as its Content; any
                    // other element type is only made visible.
                    if (lblContainer is LayoutItem lblItem)
                    {
                        lblItem.Label = custom.field_name;
                    }
                    else if (lblContainer is Label lbl)
                    {
                        lbl.Content = custom.field_name;
                    }
                }

                //Generator Field Textbox
                if (container.FindName($"{textPrefix}{custom.field_id}") is ContentControl fieldContainer)
                {
                    fieldContainer.Visibility = Visibility.Visible;
                    // Masks other than the four handled cases fall through to a plain text editor,
                    // configured like the Text case.
                    var maskType = ParseFieldMask(custom.data_type);
                    switch (maskType)
                    {
                        case Business.Data.Constants.FieldMask.Text:
                            {
                                var fld = new TextEdit
                                {
                                    NullText = DevExpress.Xpf.Core.ThemedWindow.GetTitle(Application.Current.MainWindow),
                                    BorderThickness = new Thickness(1)
                                };

                                // TargetNullValue makes the editor show default_value while the
                                // bound property is null; a missing default shows an empty string.
                                fld.SetBinding(TextEdit.EditValueProperty, new Binding($"{bindingPrefix}{custom.field_id}")
                                {
                                    Mode = BindingMode.TwoWay,
                                    UpdateSourceTrigger = UpdateSourceTrigger.PropertyChanged,
                                    TargetNullValue = custom.default_value ?? string.Empty
                                });
                                fieldContainer.Content = fld;
                                break;
                            }
                        case Business.Data.Constants.FieldMask.Decimal:
                            {
                                var fld = new TextEdit
                                {
                                    NullText = DevExpress.Xpf.Core.ThemedWindow.GetTitle(Application.Current.MainWindow),
                                    MaskType = MaskType.Numeric,
                                    BorderThickness = new Thickness(1)
                                };
                                fld.SetBinding(TextEdit.EditValueProperty, new Binding($"{bindingPrefix}{custom.field_id}")
                                {
                                    Mode = BindingMode.TwoWay,
                                    UpdateSourceTrigger = UpdateSourceTrigger.PropertyChanged,
                                    TargetNullValue = custom.default_value ?? null
                                });
                                fieldContainer.Content = fld;
                                break;
                            }
                        case Business.Data.Constants.FieldMask.Date:
                            {
                                object dateVal = null;
                                // Only a default of TODAY, compared after SafeToUpper, gives a
                                // date; the date is the moment this method runs, and any other
                                // default leaves the editor blank.
                                if (!custom.default_value.IsEmpty())
                                {
                                    if (custom.default_value.SafeToUpper() == "TODAY")
                                    {
                                        dateVal = System.DateTime.Now;
                                    }
                                }
                                DateEdit fld = new DateEdit
                                {
                                    NullText = DevExpress.Xpf.Core.ThemedWindow.GetTitle(Application.Current.MainWindow),
                                    ShowTodayButton = true,
                                    ShowWeekNumbers = true,
                                    Mask = "dd-MMM-yyyy",
                                    MaskType = MaskType.Custom,
                                    BorderThickness = new Thickness(1)
                                };
                                fld.SetBinding(DateEdit.EditValueProperty, new Binding($"{bindingPrefix}{custom.field_id}")
                                {
                                    Mode = BindingMode.TwoWay,
                                    UpdateSourceTrigger = UpdateSourceTrigger.PropertyChanged,
                                    TargetNullValue = dateVal
                                });
                                fieldContainer.Content = fld;
                                break;
                            }
                        case Business.Data.Constants.FieldMask.TextList:
                            {
                                object val = null;
                                // A default such as "a,b,c::b" yields the items a, b and c with b
                                // preselected. Text before the first "::" is the list and
                                // everything after it is the preselected value. Without "::" the
                                // whole string is the list and nothing is preselected.
                                string source = custom.default_value ?? string.Empty;
                                string[] options = { source };
                                if (source.Contains("::"))
                                {
                                    options = source.Split(new string[] { "::" }, 2, StringSplitOptions.None);
                                    if (options.Length > 1)
                                    {
                                        val = options[1];
                                    }
                                }
                                // Items are split on commas without trimming, so "a, b" gives "
                                // b", and an empty default gives one empty item.
                                options = options[0].Split(',');
                                ComboBoxEdit fld = new ComboBoxEdit
                                {
                                    AllowNullInput = true,
                                    ValidateOnTextInput = true,
                                    ValidateOnEnterKeyPressed = true,
                                    ItemsSource = options,
                                    NullText = DevExpress.Xpf.Core.ThemedWindow.GetTitle(Application.Current.MainWindow),
                                    IncrementalFiltering = true,
                                    Background = System.Windows.Media.Brushes.White
                                };
                                fld.SetBinding(TextEdit.EditValueProperty, new Binding($"{bindingPrefix}{custom.field_id}")
                                {
                                    Mode = BindingMode.TwoWay,
                                    UpdateSourceTrigger = UpdateSourceTrigger.PropertyChanged,
                                    TargetNullValue = val
                                });
                                fieldContainer.Content = fld;
                                break;
                            }
                        default:
                            {
                                //Unkown Data Type - Generate a Textbox by default
                                TextEdit fld = new TextEdit
                                {
                                    NullText = DevExpress.Xpf.Core.ThemedWindow.GetTitle(Application.Current.MainWindow),
                                    BorderThickness = new Thickness(1)
                                };

                                fld.SetBinding(TextEdit.EditValueProperty, new Binding($"{bindingPrefix}{custom.field_id}")
                                {
                                    Mode = BindingMode.TwoWay,
                                    UpdateSourceTrigger = UpdateSourceTrigger.PropertyChanged,
                                    TargetNullValue = custom.default_value ?? string.Empty
                                });
                                fieldContainer.Content = fld;
                                break;
                            }
                    }
                }

                //For fields without label
                if (container.FindName($"{textPrefix}{custom.field_id}") is TextEdit genFldContainer)
                {
                    genFldContainer.Visibility = Visibility.Visible;
                    ResolveFieldMaskType(genFldContainer, custom);
                }
            }
        }

        /// <summary>
        /// Both objects must expose properties named field plus 1 through fieldCount, otherwise
        /// GetProperty returns null and the read throws. A slot is copied only when the source
        /// value is non-empty and the target value is empty, so existing target data is never
        /// overwritten.
        /// </summary>
        public void CopyMatchingFieldValues(List<Custom_field_master> sourceFields, List<Custom_field_master> targetFields, object sourceObj, object targetObj, string field = "fld", int fieldCount = 5)
        {
            var sourceLabels = new HashSet<string>(sourceFields.Select(sl => sl.field_name));

            // Field names are matched case-sensitively; the ids kept are target field ids, and the
            // loop below compares them with slot numbers.
            var updateFields = new HashSet<long>(targetFields.Where(s => sourceLabels.Any(l => l == s.field_name))
                .Select(s => s.field_id));

            for (int i = 1; i <= fieldCount; i++)
            {
                var prop = $"{field}{i}";
                var sourceProp = sourceObj.GetType().GetProperty(prop);
                var targetProp = targetObj.GetType().GetProperty(prop);

                var sourceValue = sourceProp.GetValue(sourceObj) as string;
                var targetValue = targetProp.GetValue(targetObj) as string;

                if (sourceValue.IsEmpty()) continue;
                if (!targetValue.IsEmpty()) continue;
                // Because the check uses target ids, a name "Color" with source id 2 and target id
                // 4 gives {4}. Slot 4 is then copied from source fld4 to target fld4, and slot 2
                // is not copied.
                if (!updateFields.Contains(i)) continue;

                targetProp.SetValue(targetObj, sourceValue);


            }
        }

        /// <summary>
        /// Percent takes netAmount times value over 100, rounded to two places, so 250 at 10 gives
        /// 25.00. Amount returns the fixed value whatever the net. Any other type yields zero
        /// unless it is Scheme.
        /// </summary>
        public decimal CalculateDiscount(Discount_Coupon coupon, decimal netAmount)
        {
            decimal disAmount = default;
            disAmount = coupon.coupon_type switch
            {
                (int)Coupon_Type.Percent => Math.Round(netAmount * (coupon.coupon_value / 100), 2),
                (int)Coupon_Type.Amount => coupon.coupon_value,
                _ => disAmount,
            };
            // Scheme grants coupon_value per whole block of variable_percent: value 50, block 500
            // and net 1230 give 50 times truncate(2.46), which is 100.
            if (coupon.coupon_type == (int)Coupon_Type.Scheme)
            {
                var value = coupon.variable_percent;
                if (value == null || value <= 0)
                {
                    // This writes 1 back onto the caller's coupon object, so a missing or
                    // non-positive block size changes the coupon itself.
                    coupon.variable_percent = 1;
                }
                disAmount = coupon.coupon_value * Math.Truncate(netAmount / (coupon.variable_percent ?? 1));
            }
            return disAmount;
        }

#nullable enable
        public string GetMachineName()
        {
            return System.Net.Dns.GetHostName();
        }

        public string GetLocalIPv4Address()
        {
            // The host name is the fallback result when the lookup throws or finds no IPv4
            // address, since a null match makes ToString throw inside the try.
            string address = System.Net.Dns.GetHostName();
            try
            {
                var addresses = System.Net.Dns.GetHostEntry(System.Net.Dns.GetHostName()).AddressList;
                address = addresses.FirstOrDefault(ip => ip.AddressFamily == System.Net.Sockets.AddressFamily.InterNetwork).ToString();
            }
            catch
            {
            }
            return address;
        }

        public IPAddress ResolveHostAddress(string host)
        {
            // Returns the first IPv6 address of the host, or null when it has none; lookup
            // failures propagate to the caller.
            return System.Net.Dns.GetHostEntry(host).AddressList
                            .Where(ip => ip.AddressFamily == System.Net.Sockets.AddressFamily.InterNetworkV6)
                            .Select(ip => ip)
                            .FirstOrDefault();
        }

        public Layout_Info FindLayoutInfo(int layoutType)
        {
            // Matches layout type and the branch read from file, calling ReadFromFile once per
            // candidate; returns null when nothing matches.
            return ServiceFactory.MasterData.GetLayoutInfo().Where(s => s.layout_type == layoutType && s.branch_id == Branch.ReadFromFile())?.FirstOrDefault();
        }

        public void SaveLayout(Layout_Info layoutInfo)
        {
            if (layoutInfo is null)
            {
                return;
            }
            // A null layout is ignored; SaveUserLayout differs only by passing true as the second
            // argument.
            ServiceFactory.Inventory.SaveLayoutInfo(layoutInfo);
        }

        public void SaveUserLayout(Layout_Info layoutInfo)
        {

            if (layoutInfo is null)
            {
                return;
            }
            ServiceFactory.Inventory.SaveLayoutInfo(layoutInfo, true);
        }

        public string GetSystemParameterValue(int id)
        {
            // Returns the value of the first parameter with the id, or the default value when the
            // id is absent.
            return GlobalProperties.SystemParameters.Where(s => s.param_id == id).Select(s => s.param_value).FirstOrDefault();
        }

        public SystemParameter FindSystemParameter(int id)
        {
            return GlobalProperties.SystemParameters.Where(s => s.param_id == id).FirstOrDefault();
        }

        public long GetSelectedBranchId()
        {
            // With multiple branches disabled the id is always 0; otherwise the branch value goes
            // through its string form, and Convert.ToInt64 throws if that form is not numeric.
            string input = PropertySettings.Instance.EnableMultipleBranch ? Branch.ReadFromFile().ToString() : "0";

            return Convert.ToInt64(input);
        }


        public string ComputeBillHash(string billNo, string trader, string billType, string batchNo, DateTime? batchDt, decimal mrp, long unitId)
        {
            // Null parts become empty so the key can always be built.
            billNo = billNo ?? "";
            {
                trader = trader ?? "";
            }
            billType = billType ?? "";
            batchNo = batchNo ?? "";
            var batch_dt = "";
            if (batchDt != null)
            {
                // A missing batch date leaves its slot empty, but its separator is still written,
                // so the field positions in the key stay fixed.
                batch_dt = batchDt.FormatDate();
            }

            var unit = "";
            // A unit id of zero or less adds nothing, so such ids produce the same key as one
            // built without a unit.
            if (unitId >0)
            {
                unit = $"{GlobalDataConstants.VBLINE}{unitId}";
            }

            // Bill and batch numbers are upper-cased with the current culture, so their case does
            // not change the hash; trader and bill type keep their case.
            string strKey = $"{billNo.ToUpper()}{GlobalDataConstants.VBLINE}{trader}{GlobalDataConstants.VBLINE}{billType}{GlobalDataConstants.VBLINE}{batchNo.ToUpper()}{GlobalDataConstants.VBLINE}{batch_dt}{GlobalDataConstants.VBLINE}{StringCipher.GetInstance().ConvertToLocalUSCulture(mrp)}{unit}";
            return StringCipher.GetInstance().StringHash(strKey, ""); 
        }

        public string GetUnitTypeName(long? unit)
        {
            string prefixValue= "x";
            // A null unit is looked up as id 0; when no unit or factor is found the factor
            // defaults to 1, giving "x1", while a factor of 12 gives "x12".
            float? sz = ServiceFactory.Inventory.GetUnitTypeById(unit.GetValueOrDefault())?.Conversion_factor;
            return $"{prefixValue}{sz.GetValueOrDefault(1f)}";
        }
    }
}
