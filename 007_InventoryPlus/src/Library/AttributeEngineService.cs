using System;
using System.Collections.Generic;
using System.Linq;
using System.Text.RegularExpressions;
using Business.Data;
using NLog;

namespace InventoryPlus.Library
{
    /// <summary>
    /// Service for handling batch number generation with custom attributes.
    /// This service provides:
    /// - Template-based batch number generation
    /// - Integration with user-defined attributes
    /// - System macro support (SERIALNUMBER)
    /// - Helper methods for attribute validation and parsing
    /// </summary>
    public class AttributeEngineService
    {
        #region Singleton Implementation

        /// <summary>
        /// Created lazily on first access to Instance; the lock below ensures only one instance is
        /// built even if two threads arrive together.
        /// </summary>
        private static AttributeEngineService _instance;
        private static readonly object _lock = new object();
        /// <summary>
        /// Keys are "IG_" plus the item group id. Each entry holds its own copy of the attribute
        /// dictionary.
        /// </summary>
        private readonly Dictionary<string, CacheEntry> _attributeCache;

        private AttributeEngineService()
        {
            _attributeCache = new Dictionary<string, CacheEntry>();
        }

        public static AttributeEngineService Instance
        {
            get
            {
                // The outer check skips the lock once the instance exists. The inner check catches
                // a thread that waited while another created it.
                if (_instance == null)
                {
                    lock (_lock)
                    {
                        if (_instance == null)
                        {
                            _instance = new AttributeEngineService();
                        }
                    }
                }
                return _instance;
            }
        }

        #endregion

        #region Batch Number Generation

        /// <summary>
        /// Generate batch number by replacing template placeholders with actual values
        /// </summary>
        /// <param name="template">Batch template with placeholders {PLACEHOLDER}</param>
        /// <param name="attributes">Dictionary of attribute values</param>
        /// <param name="serialNumber">Serial number to replace {SERIALNUMBER}</param>
        /// <returns>Generated batch number</returns>
        public string GenerateBatchNumber(string template, Dictionary<string, string> attributes, int serialNumber)
        {
            // Null, empty or whitespace-only templates yield an empty batch number, not the
            // template text.
            if (string.IsNullOrWhiteSpace(template))
                return string.Empty;

            var result = template;

            // Replace attribute placeholders
            foreach (var attr in attributes)
            {
                // Matching is exact and case-sensitive: attribute "LOT" fills only "{LOT}".
                // Placeholders with no matching attribute stay in the result as written.
                var placeholder = $"{{{attr.Key}}}";
                // A null attribute value removes its placeholder. Replacement follows dictionary
                // order, so a value that itself contains "{SERIALNUMBER}" or another placeholder
                // is replaced again by later steps.
                result = result.Replace(placeholder, attr.Value ?? string.Empty);
            }

            // Replace serial number
            result = result.Replace("{SERIALNUMBER}", serialNumber.ToString("0000#"));

            return result;
        }

        /// <summary>
        /// Parse multi-value display format and extract options
        /// </summary>
        /// <param name="attributeValue">Attribute value that might contain "opt1∂opt2"</param>
        /// <param name="_item">Item object for getting default values</param>
        /// <returns>List of options</returns>
        public List<string> ParseAttributeOptions(string attributeValue, Business.Data.Items _item = null)
        {
            // Null or blank input gives an empty list, never null.
            if (string.IsNullOrWhiteSpace(attributeValue))
                return new List<string>();

            // Options are trimmed and blank entries dropped, so "A∂ ∂B" gives ["A", "B"].
            var options = attributeValue.Split(CustomizedFieldsGlobalStatic.CustomizedFieldsD).Select(s => s.Trim()).Where(s => !s.IsNullOrWhiteSpace()).ToList();
            
            // Check for special DEFAULT codes
            for (int i = 0; i < options.Count; i++)
            {
                var option = options[i];
                
                // Handle {DEFAULT:TODAY} - replace with current date in Thai format
                if (option == "{DEFAULT:TODAY}")
                {
                    var today = DateTime.Now;
                    // The date is formatted with DateTimeHelper.ThaiCulture rather than the
                    // current culture, so the year comes from that culture's calendar.
                    var thaiDate = today.ToString("yyyyMMdd", DateTimeHelper.ThaiCulture);
                    options[i] = thaiDate;
                }
                
                // Handle {DEFAULT:DAY} - replace with current day (01-31)
                if (option == "{DEFAULT:DAY}")
                {
                    var today = DateTime.Now;
                    options[i] = today.ToString("dd");
                }
                
                // Handle {DEFAULT:MONTH} - replace with current month (01-12)
                if (option == "{DEFAULT:MONTH}")
                {
                    var today = DateTime.Now;
                    options[i] = today.ToString("MM");
                }
                
                // Handle day followed by month
                if (option == "{DEFAULT:DDMM}" || option == "{DEFAULT:DAYMONTH}")
                {
                    var today = DateTime.Now;
                    // Day then month, both two digits: 5 March gives "0503".
                    options[i] = today.ToString("dd") + today.ToString("MM");
                }
                
                // Handle month followed by day
                if (option == "{DEFAULT:MMDD}" || option == "{DEFAULT:MONTHDAY}")
                {
                    var today = DateTime.Now;
                    // Month then day: 5 March gives "0305".
                    options[i] = today.ToString("MM") + today.ToString("dd");
                }
                
                // Add {DEFAULT:ITEM_CODE} for item value replacement
                if (_item != null && option == "{DEFAULT:ITEM_CODE}")
                {
                    // A null item_code becomes "0".
                    options[i] = (_item.item_code ?? "0").ToString();
                }
                
                // Add {DEFAULT:ITEM_NAME} for item value replacement
                if (_item != null && option == "{DEFAULT:ITEM_NAME}")
                {
                    // This fills from item_code1; a null value becomes "0".
                    options[i] = (_item.item_code1 ?? "0").ToString();
                }
            }
            return options;
        }

        #endregion

        #region Integration Methods
        /// <summary>
        /// Extract attributes referenced in a template
        /// </summary>
        /// <param name="template">Template to analyze</param>
        /// <returns>List of attribute names referenced in template</returns>
        public List<string> ExtractAttributePlaceholders(string template)
        {
            if (string.IsNullOrWhiteSpace(template))
                return new List<string>();

            var attributes = new List<string>();

            // Find all placeholder patterns
            var regex = new Regex(@"\{([^}]+)\}");
            // The pattern needs at least one character between braces, so "{}" is not a
            // placeholder. Braces cannot nest: "{A{B}" yields "A{B".
            var matches = regex.Matches(template);

            foreach (Match match in matches)
            {
                var placeholder = match.Groups[1].Value;

                // Duplicates are dropped and first-appearance order is kept: "{A}-{B}-{A}" gives
                // ["A", "B"].
                if (!attributes.Contains(placeholder))
                {
                    attributes.Add(placeholder);
                }
            }

            return attributes;
        }

        /// <summary>
        /// Cache attribute values for performance optimization
        /// </summary>
        /// <param name="itemGroupId">Item group ID</param>
        /// <param name="attributes">Attribute values to cache</param>
        public void CacheAttributeValues(Int64 itemGroupId, Dictionary<string, string> attributes)
        {
            var cacheKey = $"IG_{itemGroupId}";

            // Refreshing an existing group replaces its attributes and restarts its one-hour
            // lifetime.
            lock (_attributeCache)
            if (_attributeCache.ContainsKey(cacheKey))
            {
                _attributeCache[cacheKey].Update(attributes);
            }
            else
            {
                _attributeCache[cacheKey] = new CacheEntry
                {
                    ItemGroupId = itemGroupId,
                    Attributes = new Dictionary<string, string>(attributes),
                    CachedAt = DateTime.Now
                };
            }
        }

        /// <summary>
        /// Remove cached attribute values for an item group
        /// </summary>
        /// <param name="itemGroupId">Item group ID</param>
        public void RemoveCachedAttributeValues(Int64 itemGroupId)
        {
            var cacheKey = $"IG_{itemGroupId}";
            // Removing a group that is not cached does nothing.
            lock (_attributeCache)
            _attributeCache.Remove(cacheKey);
        }

        /// <summary>
        /// Get cached attribute values for an item group
        /// </summary>
        /// <param name="itemGroupId">Item group ID</param>
        /// <returns>Cached attribute values or empty dictionary</returns>
        public Dictionary<string, string> GetCachedAttributeValues(Int64 itemGroupId)
        {
            var cacheKey = $"IG_{itemGroupId}";

            lock (_attributeCache)
            if (_attributeCache.ContainsKey(cacheKey))
            {
                var cachedItem = _attributeCache[cacheKey];

                // Check if cache is still valid (1 hour)
                if (DateTime.Now.Subtract(cachedItem.CachedAt).TotalHours < 1)
                {
                    // A copy is returned so callers cannot change the cached values.
                    return new Dictionary<string, string>(cachedItem.Attributes);
                }
                else
                {
                    // Remove expired cache
                    _attributeCache.Remove(cacheKey);
                }
            }

            // A missing or expired group gives an empty dictionary, never null.
            return new Dictionary<string, string>();
        }

        /// <summary>
        /// Validate template syntax
        /// </summary>
        /// <param name="template">Template to validate</param>
        /// <returns>True if template is valid</returns>
        public bool ValidateTemplate(string template)
        {
            if (string.IsNullOrWhiteSpace(template))
                return false;

            try
            {
                // Check for balanced braces
                int depth = 0;
                foreach (var c in template)
                {
                    if (c == '{') depth++;
                    else if (c == '}' && --depth < 0) return false;
                }
                if (depth != 0)
                    return false;

                var regex = new Regex(@"\{([^}]+)\}");
                var matches = regex.Matches(template);

                foreach (Match match in matches)
                {
                    var placeholder = match.Groups[1].Value;

                    // Validate placeholder name
                    if (string.IsNullOrWhiteSpace(placeholder))
                        return false;
                }

                return true;
            }
            catch
            {
                return false;
            }
        }

        /// <summary>
        /// Fill custom master attribute fields from item's special attributes (potency, stock_qty, max_stock, min_stock)
        /// </summary>
        /// <param name="item">Item object</param>
        /// <param name="attributeOptions">Custom master attribute options</param>
        /// <returns>Dictionary of filled attributes</returns>
        public Dictionary<string, string> FillAttributesFromItem(Items item, Dictionary<string, List<string>> attributeOptions)
        {
            var result = new Dictionary<string, string>();
            
            if (item == null)
                return result;
            
            // Get all custom master fields with their attribute IDs
            var customFieldMasters = InventoryPlus.Service.ServiceFactory.MasterData.GetCustomFieldMaster();
            // Names are trimmed before they become keys. Two masters with the same trimmed name
            // make ToDictionary throw.
            var fieldNameToId = customFieldMasters
                .Where(f => !string.IsNullOrEmpty(f.name))
                .ToDictionary(f => f.name.Trim(), f => f.attribute_id);
            
            // Define special attributes from item
            var specialAttributes = new[]
            {
                item.potency ?? string.Empty,
                item.exp_date_format ?? string.Empty,
                item.stockindate ?? string.Empty,
                item.stockoutdate ?? string.Empty,
                item.extra_attribute1 ?? string.Empty,
                item.extra_attribute2 ?? string.Empty,
                item.extra_attribute3 ?? string.Empty,
                item.extra_attribute4 ?? string.Empty,
                item.extra_attribute5 ?? string.Empty
            };
            
            // Get all custom master fields that have placeholders
            var placeholders = InventoryPlus.Service.ServiceFactory.MasterData.GetLabelInfo().ToList()
                .Where(s => s.source1.To_String().Equals(CustomizedFieldsGlobalStatic.PlaceholderTag)) // Use Labels Table
                .ToList();
            
            foreach (var placeholder in placeholders)
            {
                var placeholderName = placeholder.source_name; // match with custom_field_masters
                
                // Check if this placeholder exists in the custom master fields
                if (!fieldNameToId.ContainsKey(placeholderName))
                    continue;
                
                // Check if this placeholder has options in the attribute dictionary
                if (!attributeOptions.ContainsKey(placeholder.source_name))
                    continue;
                
                var attributeId = fieldNameToId[placeholder.source_name.Trim()];

                // Check if this placeholder maps to a special attribute
                if (attributeId >= 1 && attributeId <= 9)
                {
                    // Auto-fill this placeholder with the item's attribute value
                    var value = specialAttributes[attributeId - 1];
                    // Empty item values are not written, so the caller's own choice for that
                    // placeholder stays in effect.
                    if (!string.IsNullOrEmpty(value))
                    {
                        result[placeholder.source_name] = value;
                    }
                }
            }
            
            return result;
        }

        #endregion
    }
}

/// <summary>
/// Cache item for attribute values
/// </summary>
internal class CacheEntry
{
    public long ItemGroupId { get; set; }
    public Dictionary<string, string> Attributes { get; set; }
    public DateTime CachedAt { get; set; }

    public void Update(Dictionary<string, string> attributes)
    {
        // Stores a copy and restarts the one-hour lifetime checked in GetCachedAttributeValues.
        Attributes = new Dictionary<string, string>(attributes);
        CachedAt = DateTime.Now;
    }
}
