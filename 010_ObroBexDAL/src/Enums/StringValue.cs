namespace ObroBex.DAL.Enums
{
    using System;

    /// <summary>
    /// Display text of an enum member, read back by MyEnum.StringValue / MyEnum.GetStringValue.
    /// </summary>
    [AttributeUsage(AttributeTargets.Field, AllowMultiple = false)]
    public class StringValue : Attribute
    {
        public StringValue(string value)
        {
            Value = value;
        }

        public string Value { get; }
    }
}
