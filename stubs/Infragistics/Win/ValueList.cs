// Stands in for Infragistics NetAdvantage: ValueList, the value-to-text lists that grid columns show and edit through.
using System;
using System.Collections;
using System.Collections.Generic;

namespace Infragistics.Win
{
    public class ValueListItem
    {
        public ValueListItem(object dataValue, string displayText) { DataValue = dataValue; DisplayText = displayText; }
        public object DataValue { get; set; }
        public string DisplayText { get; set; }
        public override string ToString() => DisplayText;
    }

    public class ValueListItemsCollection : IEnumerable
    {
        private readonly List<ValueListItem> items = new List<ValueListItem>();
        public int Count => items.Count;
        public ValueListItem this[int index] => items[index];
        public ValueListItem Add(object dataValue) => Add(dataValue, Convert.ToString(dataValue));
        public ValueListItem Add(object dataValue, string displayText)
        {
            var item = new ValueListItem(dataValue, displayText);
            items.Add(item);
            return item;
        }
        public void Clear() => items.Clear();
        public IEnumerator GetEnumerator() => items.GetEnumerator();
        internal List<ValueListItem> List => items;
    }

    public class ValueList
    {
        public ValueList() { }
        public ValueList(string key) { Key = key; }
        public string Key { get; set; }
        public ValueListDisplayStyle DisplayStyle { get; set; }
        public ValueListItemsCollection ValueListItems { get; } = new ValueListItemsCollection();

        // The data value whose display text is the given text; index receives its position (-1 when absent).
        public object GetValue(string text, ref int index)
        {
            for (int i = 0; i < ValueListItems.Count; i++)
                if (string.Equals(ValueListItems[i].DisplayText, text, StringComparison.CurrentCultureIgnoreCase))
                {
                    index = i;
                    return ValueListItems[i].DataValue;
                }
            index = -1;
            return null;
        }

        // The display text of a data value, or null when the value is not in the list.
        internal string GetText(object dataValue)
        {
            foreach (ValueListItem item in ValueListItems.List)
                if (Equals(item.DataValue, dataValue) || (item.DataValue != null && dataValue != null && item.DataValue.ToString() == dataValue.ToString()))
                    return item.DisplayText;
            return null;
        }
    }

    public class ValueListsCollection : IEnumerable
    {
        private readonly List<ValueList> lists = new List<ValueList>();
        public int Count => lists.Count;
        public ValueList this[int index] => lists[index];
        public ValueList this[string key] => lists.Find(l => string.Equals(l.Key, key, StringComparison.OrdinalIgnoreCase));
        public ValueList Add(string key)
        {
            var list = new ValueList(key);
            lists.Add(list);
            return list;
        }
        public bool Exists(string key) => this[key] != null;
        public void Remove(string key) { lists.RemoveAll(l => string.Equals(l.Key, key, StringComparison.OrdinalIgnoreCase)); }
        public void Remove(int index) => lists.RemoveAt(index);
        public void Clear() => lists.Clear();
        public IEnumerator GetEnumerator() => lists.GetEnumerator();
    }
}
