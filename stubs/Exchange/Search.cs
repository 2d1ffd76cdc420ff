// Stand-in for the Exchange Web Services managed API (Microsoft.Exchange.WebServices.Data): the
// pieces of a FindItems request (views, property sets, the properties searched on and the search
// filters) and its results, filtered here against the items of the mailbox store.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Linq;

namespace Microsoft.Exchange.WebServices.Data
{
    public abstract class PropertyDefinitionBase { }

    public class PropertyDefinition : PropertyDefinitionBase
    {
        internal PropertyDefinition(string name, Func<Item, object> value)
        {
            Name = name;
            Value = value;
        }

        public string Name { get; }
        internal Func<Item, object> Value { get; }
    }

    public class ItemSchema
    {
        public static readonly PropertyDefinition Subject = new PropertyDefinition("Subject", i => i.Subject);
    }

    public class AppointmentSchema : ItemSchema
    {
        public static readonly PropertyDefinition Start = new PropertyDefinition("Start", i => (i as Appointment)?.Start);
        public static readonly PropertyDefinition End = new PropertyDefinition("End", i => (i as Appointment)?.End);
    }

    public class PropertySet
    {
        public PropertySet(BasePropertySet basePropertySet, params PropertyDefinitionBase[] additionalProperties)
        {
            BasePropertySet = basePropertySet;
            AdditionalProperties = additionalProperties.ToList();
        }

        public BasePropertySet BasePropertySet { get; }
        public List<PropertyDefinitionBase> AdditionalProperties { get; }
    }

    public class ItemView
    {
        /// <summary>
        /// PageSize and Offset are not checked. A size of zero gives an empty page and a negative
        /// offset acts as zero, whereas the library's views throw ArgumentException for a page size
        /// below one or a negative offset.
        /// </summary>
        public ItemView(int pageSize) { PageSize = pageSize; }

        public int PageSize { get; set; }
        public int Offset { get; set; }
        public PropertySet PropertySet { get; set; }
    }

    public abstract class SearchFilter
    {
        internal abstract bool Matches(Item item);

        /// <summary>True when the text property holds the value, whatever the case of the letters.</summary>
        public class ContainsSubstring : SearchFilter
        {
            private readonly PropertyDefinition property;
            private readonly string value;

            public ContainsSubstring(PropertyDefinition propertyDefinition, string value)
            {
                property = propertyDefinition;
                this.value = value ?? string.Empty;
            }

            internal override bool Matches(Item item) =>
                (property.Value(item) as string ?? string.Empty).IndexOf(value, StringComparison.OrdinalIgnoreCase) >= 0;
        }

        public class IsEqualTo : SearchFilter
        {
            private readonly PropertyDefinition property;
            private readonly object value;

            public IsEqualTo(PropertyDefinition propertyDefinition, object value)
            {
                property = propertyDefinition;
                this.value = value;
            }

            internal override bool Matches(Item item)
            {
                object actual = property.Value(item);
                if (actual is string s) return string.Equals(s, value as string, StringComparison.OrdinalIgnoreCase);
                return Equals(actual, value);
            }
        }

        public class SearchFilterCollection : SearchFilter, IEnumerable<SearchFilter>
        {
            private readonly List<SearchFilter> filters = new List<SearchFilter>();

            public SearchFilterCollection(LogicalOperator logicalOperator, params SearchFilter[] searchFilters)
            {
                LogicalOperator = logicalOperator;
                filters.AddRange(searchFilters);
            }

            public LogicalOperator LogicalOperator { get; set; }
            public int Count => filters.Count;
            public void Add(SearchFilter searchFilter) { filters.Add(searchFilter); }
            public IEnumerator<SearchFilter> GetEnumerator() => filters.GetEnumerator();
            IEnumerator IEnumerable.GetEnumerator() => filters.GetEnumerator();

            internal override bool Matches(Item item) =>
                LogicalOperator == LogicalOperator.And ? filters.All(f => f.Matches(item)) : filters.Any(f => f.Matches(item));
        }
    }

    public sealed class FindItemsResults<TItem> : IEnumerable<TItem> where TItem : Item
    {
        private readonly int offset;

        internal FindItemsResults(int totalCount, int offset, IEnumerable<TItem> items)
        {
            TotalCount = totalCount;
            this.offset = offset;
            Items = new Collection<TItem>(items.ToList());
        }

        public int TotalCount { get; }
        public Collection<TItem> Items { get; }
        public bool MoreAvailable => offset + Items.Count < TotalCount;
        public int? NextPageOffset => MoreAvailable ? offset + Items.Count : (int?)null;
        public IEnumerator<TItem> GetEnumerator() => Items.GetEnumerator();
        IEnumerator IEnumerable.GetEnumerator() => Items.GetEnumerator();
    }
}
