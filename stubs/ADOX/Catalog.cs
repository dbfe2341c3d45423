// Stand-in for ADOX's Catalog and Table (ADOX): a catalog of Jet tables; creating a Jet link table needs MS Access's Jet engine, which is not here.
using System;
using System.Collections;
using System.Collections.Generic;

namespace ADOX
{
    public class Catalog
    {
        public Catalog() { Tables = new Tables(); }

        /// <summary>The open ADODB.Connection the catalog works on.</summary>
        public object ActiveConnection { get; set; }

        public Tables Tables { get; private set; }
    }

    public class Tables : IEnumerable
    {
        private readonly List<Table> _tables = new List<Table>();

        /// <summary>Creating a table, linked or not, is Jet's work (MS Access); no Jet engine runs on this machine.</summary>
        public void Append(object Item)
        {
            throw new NotSupportedException("Creating the Jet table '" + ((Table)Item).Name + "' needs the MS Access (Jet) engine, which is not installed here.");
        }

        public IEnumerator GetEnumerator() { return _tables.GetEnumerator(); }
    }

    public class Table
    {
        public Table() { Properties = new Properties(); Columns = new Columns(); }
        public string Name { get; set; }
        public Catalog ParentCatalog { get; set; }
        public Properties Properties { get; private set; }
        public Columns Columns { get; private set; }
    }

    /// <summary>The name callers use to make a table with New.</summary>
    public class TableClass : Table
    {
    }

    public class Columns : IEnumerable
    {
        private readonly List<object> _columns = new List<object>();
        public int Count { get { return _columns.Count; } }
        public IEnumerator GetEnumerator() { return _columns.GetEnumerator(); }
    }

    /// <summary>Provider properties by name ("Jet OLEDB:Link Datasource" ...); a name is added on first use.</summary>
    public class Properties
    {
        private readonly Dictionary<string, Property> _properties = new Dictionary<string, Property>(StringComparer.OrdinalIgnoreCase);

        public Property this[object Item]
        {
            get
            {
                string name = Convert.ToString(Item);
                Property property;
                if (!_properties.TryGetValue(name, out property)) _properties[name] = property = new Property(name);
                return property;
            }
        }
    }

    public class Property
    {
        internal Property(string name) { Name = name; }
        public string Name { get; private set; }
        public object Value { get; set; }
    }
}
