// InventoryPlus entity / report row written from its callers (001, 007, 008): a property is a column of the table of this name.
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;

namespace Business.Data
{
    public partial class ChoiceList
    {
        public string AdditionalValue1 { get; set; }
        public string AdditionalValue2 { get; set; }
        public int ChoiceId { get; set; }
        [Dapper.NotMapped] public int ChoiceID { get => ChoiceId; set => ChoiceId = value; }
        public string ChoiceItem { get; set; }
        public int ChoiceListId { get; set; }
        public string Comment { get; set; }
        public string cText { get; set; }
        public string Description { get; set; }
        [Dapper.NotMapped] public string description { get => Description; set => Description = value; }
        public string DisplayMember { get; set; }
        public string DisplayString { get; set; }
        public int ID { get; set; }
        [Dapper.NotMapped] public int Id { get => ID; set => ID = value; }
        [Dapper.NotMapped] public int id { get => ID; set => ID = value; }
        public string IDs { get; set; }
        public decimal? IntValue { get; set; }
        public string itemName { get; set; }
        [Dapper.NotMapped] public string ItemName { get => itemName; set => itemName = value; }
        /// <summary>The choice's key: a number (ServiceCalendar's filters) or a text (the schedules' output formats).</summary>
        public object Key { get; set; }
        public int ListCode { get; set; }
        public string ListName { get; set; }
        public string Name { get; set; }
        public int Number { get; set; }
        public int Status { get; set; }
        public string StringValue { get; set; }
        public string Text { get; set; }
        public string Texts { get; set; }
        public string Value { get; set; }
        public string cContent { get; set; }
        public int cId { get; set; }
        public int chType { get; set; }
        public int choice_code { get; set; }
        public string choice_desc { get; set; }
        public long itemId { get; set; }
        // a choice's text and key as the coupon screen shows its lists (the discount view model's ID and Value)
        [Dapper.NotMapped] public string pd_description { get => Value; set => Value = value; }
        [Dapper.NotMapped] public long pd_id { get => ID; set => ID = (int)value; }
        public int ValueID { get; set; }
    }
}
