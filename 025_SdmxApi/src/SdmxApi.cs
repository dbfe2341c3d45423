/*
 * Maps an SDMX-style time-series XML document onto plain classes so that XmlSerializer can load
 * and save it, and provides separate load and save for standalone code lists and key family lists.
 * SdmxDocument is the root: a Header, a StructureDefinition holding key families and code lists,
 * and a Data section of data sets, time series and observations. Many collections are kept as List
 * fields marked XmlIgnore and exposed to the serializer through array properties, which it reads
 * on writing and assigns on reading. Each Read deserializes into a fresh instance and copies its
 * fields onto the current object.
 */
using System;
using System.Collections.Generic;
using System.Xml;
using System.Xml.Serialization;
using System.IO;

namespace SdmxApi
{
    /// <summary>
    /// Selects the Type attribute text that the Code(CodeType, ...) constructor writes.
    /// </summary>
    public enum CodeType { Indicator, Unit, Subgroup };
    /// <summary>
    /// Selects the fixed Name and UniqueID pair that the CodeList(CodeListType) constructor
    /// assigns.
    /// </summary>
    public enum CodeListType { Indicator, Unit, Subgroup, Area };

    /// <summary>
    /// The XmlRoot namespace applies to the root element, and child elements without their own
    /// namespace inherit it, so the whole document is written in that namespace.
    /// </summary>
    [Serializable]
    [XmlRoot(Namespace = "http://www.SDMX.org/resources/SDMXML/schemas/draft/SDMXML", ElementName = "SDMXTimeSeries", DataType = "string", IsNullable = true)]
    public class SdmxDocument
    {
        [XmlElement("Header")]
        public Header Header = new Header();

        [XmlElement("StructureDefinition")]
        public StructureDefinition StructureDefinition = new StructureDefinition();

        [XmlElement("Data")]
        public Data Data = new Data();

        /// <summary>
        /// Loads the file into a separate instance and then copies its three sections onto this
        /// object, so existing references to this document stay valid. Returns true whenever it
        /// finishes; a missing file or malformed XML surfaces as an exception from the stream or
        /// the serializer, not as false.
        /// </summary>
        public bool Read(string fileName)
        {
            XmlSerializer serializer = new XmlSerializer(this.GetType());

            SdmxDocument sd = new SdmxDocument();

            FileStream fs = new FileStream(fileName, FileMode.Open);
            sd = (SdmxDocument)serializer.Deserialize(fs);

            // Only these three fields exist, so copying them replaces the whole state of this
            // object.
            Data = sd.Data;
            Header = sd.Header;
            StructureDefinition = sd.StructureDefinition;

            fs.Flush();
            fs.Close();

            return true;
        }
        /// <summary>
        /// Serializes this object, root namespace included, into the named file, creating or
        /// overwriting it. Unlike CodeList.Write, it passes an explicit namespace set to Serialize.
        /// </summary>
        public bool Write(string fileName)
        {
            XmlSerializer serializer = new XmlSerializer(this.GetType());

            StreamWriter sw = new StreamWriter(fileName);

            serializer.Serialize(sw, this, new XmlSerializerNamespaces());
            sw.Flush();
            sw.Close();

            return true;
        }
    }

    /// <summary>
    /// Each public string field is written as a child element named after the field, in declaration
    /// order.
    /// </summary>
    [Serializable]
    public class Header
    {
        public string Name = string.Empty;
        public string Sender = string.Empty;
        public string Receiver = string.Empty;
        public string TestIndicator = string.Empty;
        public string Prepared = string.Empty;
    }

    /// <summary>
    /// The working lists are hidden from the serializer, and the array properties below stand in
    /// for them as wrapped KeyFamilies/KeyFamily and CodeLists/CodeList elements.
    /// </summary>
    [Serializable]
    public class StructureDefinition
    {
        [XmlIgnore]
        public List<KeyFamily> KeyFamilies = new List<KeyFamily>();

        [XmlIgnore]
        public List<CodeList> CodeLists = new List<CodeList>();

        /// <summary>
        /// The getter returns a copy, so adding to the returned array does not change KeyFamilies.
        /// The setter appends each element to the existing list without clearing it.
        /// </summary>
        [XmlArray("KeyFamilies")]
        [XmlArrayItem("KeyFamily")]
        public KeyFamily[] KeyFamilyArray { get { return KeyFamilies.ToArray(); } set { for (int i = 0; i <= value.GetUpperBound(0); ++i) KeyFamilies.Add(value[i]); } }

        [XmlArray("CodeLists")]
        [XmlArrayItem("CodeList")]
        public CodeList[] CodeListArray { get { return CodeLists.ToArray(); } set { for (int i = 0; i <= value.GetUpperBound(0); ++i) CodeLists.Add(value[i]); } }
    }

    /// <summary>
    /// DataSet elements are written directly under Data with no wrapper element, because the list
    /// property carries XmlElement rather than XmlArray.
    /// </summary>
    [Serializable]
    public class Data
    {
        [XmlIgnore]
        public List<DataSet> _DataSets = new List<DataSet>();

        [XmlElement("DataSet")]
        public List<DataSet> DataSets { get { return _DataSets; } set { _DataSets = value; } }
    }

    /// <summary>
    /// Data sets can nest, because _DataSets holds further DataSet elements of the same type, and
    /// each level can carry its own TimeSeries elements.
    /// </summary>
    [Serializable]
    public class DataSet
    {
        public string KeyRef = string.Empty;

        [XmlElement("DataSet")]
        public List<DataSet> _DataSets = new List<DataSet>();

        [XmlElement("TimeSeries")]
        public List<TimeSeries> TimeSeries = new List<TimeSeries>();
    }

    /// <summary>
    /// Key and Observations are the lists that code works with. The array properties below produce
    /// the wrapped Key/KeyValue and Observations/Observation XML.
    /// </summary>
    [Serializable]
    public class TimeSeries
    {
        [XmlIgnore]
        public List<KeyValue> Key = new List<KeyValue>();

        [XmlArray("Key")]
        [XmlArrayItem("KeyValue")]
        public KeyValue[] KeyValueArray { get { return Key.ToArray(); } set { for (int i = 0; i <= value.GetUpperBound(0); ++i) Key.Add(value[i]); } }

        [XmlIgnore]
        public List<Observation> Observations = new List<Observation>();

        /// <summary>
        /// Unlike the other array setters, this one clears Observations before adding, so assigning
        /// an array replaces the observations instead of appending to them.
        /// </summary>
        [XmlArray("Observations")]
        [XmlArrayItem("Observation")]
        public Observation[] ObservationArray { get { return Observations.ToArray(); } set { Observations.Clear(); for (int i = 0; i <= value.GetUpperBound(0); ++i) Observations.Add(value[i]); } }
    }

    /// <summary>
    /// The parameterless constructor lets XmlSerializer create instances when reading. Name is
    /// written as the name attribute and Value as a child element.
    /// </summary>
    [Serializable]
    public class KeyValue
    {
        public KeyValue()
        {
        }
        public KeyValue(string name, string value)
        {
            Name = name;
            Value = value;
        }

        [XmlAttribute("name")]
        public string Name = string.Empty;
        [XmlElement("Value")]
        public string Value = string.Empty;
    }

    /// <summary>
    /// Private backing fields are not serialized, only the public properties. The Order values fix
    /// the child element sequence as AttributeList, Time, Value, both when writing and when
    /// reading.
    /// </summary>
    [Serializable]
    public class Observation
    {
        private string _Value = string.Empty;
        private string _Time = string.Empty;

        [XmlElement(Order = 1)]
        public AttributeCollection AttributeList = new AttributeCollection();
        [XmlElement(Order = 2)]
        public string Time { get { return _Time; } set { _Time = value; } }
        [XmlElement(Order = 3)]
        public string Value { get { return _Value; } set { _Value = value; } }
    }

    /// <summary>
    /// Wraps a list of AttVal items so that an observation's attributes appear as repeated AttVal
    /// elements inside a single AttributeList element.
    /// </summary>
    [Serializable]
    public class AttributeCollection
    {
        private List<AttVal> _AttributeList = new List<AttVal>();

        [XmlElement("AttVal")]
        public List<AttVal> AttributeList { get { return _AttributeList; } set { _AttributeList = value; } }

        public void Add(AttVal attVal)
        {
            _AttributeList.Add(attVal);
        }
    }

    /// <summary>
    /// Same layout as KeyValue: the name becomes an attribute and the value becomes a Value child
    /// element.
    /// </summary>
    [Serializable]
    public class AttVal
    {
        public AttVal()
        { }
        public AttVal(string name, string value)
        {
            Name = name;
            Value = value;
        }
        [XmlAttribute("name")]
        public string Name = string.Empty;
        [XmlElement("Value")]
        public string Value = string.Empty;
    }

    /// <summary>
    /// UniqueID, Components and Codes start out null. The serializer leaves null members out of the
    /// output, so a key family built by the name-only constructor is written with just its IsGlobal
    /// and name attributes.
    /// </summary>
    [Serializable]
    public class KeyFamily
    {
        public KeyFamily()
        {}
        public KeyFamily(string uniqueId, string name)
        {
            UniqueID = uniqueId;
            Name = name;
        }
        public KeyFamily(string name)
        {
            Name = name;
        }

        [XmlAttribute("uniqueID")]
        public string UniqueID = null;
        [XmlAttribute("IsGlobal")]
        public bool IsGlobal = false;
        [XmlAttribute("name")]
        public string Name = string.Empty;
        [XmlElement("Components")]
        public Components Components = null;
        /// <summary>
        /// Codes appear as repeated Code elements directly inside KeyFamily, with no wrapper
        /// element.
        /// </summary>
        [XmlElement("Code")]
        public List<Code> Codes = null;
    }

    [Serializable]
    public class Components
    {
        /// <summary>
        /// With no element name given, each list item is written as an element named after the
        /// member, Dimension or Attribute, repeated directly inside Components.
        /// </summary>
        [XmlElement(Type = typeof(Dimension))]
        public List<Dimension> Dimension = new List<Dimension>();
        [XmlElement(Type = typeof(Attribute))]
        public List<Attribute> Attribute = new List<Attribute>();
    }

    [Serializable]
    public class Dimension
    {
        [XmlAttribute("conceptName")]
        public string conceptName = string.Empty;
        [XmlAttribute("representation")]
        public string representation = string.Empty;
    }

    [Serializable]
    public class Attribute
    {
        [XmlAttribute("conceptName")]
        public string conceptName = string.Empty;
        [XmlAttribute("assignmentStatus")]
        public string assignmentStatus = string.Empty;
        [XmlAttribute("assignmentLevel")]
        public string assignmentLevel = string.Empty;

        /// <summary>
        /// Written as a child element, because unlike the fields above it carries no XmlAttribute.
        /// </summary>
        public string Coded = string.Empty;       

        [XmlIgnore]
        public List<string> Notes = new List<string>();

        /// <summary>
        /// The setter appends to Notes, so notes already in the list are kept when the array is
        /// assigned.
        /// </summary>
        [XmlArray("Notes")]
        [XmlArrayItem("Note")]
        public string[] NoteArray { get { return Notes.ToArray(); } set { for (int i = 0; i <= value.GetUpperBound(0); ++i) Notes.Add(value[i]); } }
    }

    /// <summary>
    /// Codes is the working list. The CodeLists property below is what the serializer sees, as a
    /// Codes element containing Code items.
    /// </summary>
    [Serializable]
    public class CodeList
    {
        [XmlIgnore]
        public List<Code> Codes = new List<Code>();

        public CodeList()
        { }
        public CodeList(string name, string uniqueId)
        {
            Name = name;
            UniqueID = uniqueId;
        }

        /// <summary>
        /// Builds a list that starts with one code, for example ("UNIT", "CL_UNIT", "PC",
        /// "Percent") gives a single Code whose Value is PC.
        /// </summary>
        public CodeList(string name, string uniqueId, string codeValue, string codeDescription)
        {
            Name = name;
            UniqueID = uniqueId;
            Codes.Add(new Code(codeValue, codeDescription));
        }

        /// <summary>
        /// Fills in the standard name and identifier for the chosen type, for example Area gives
        /// AREA and CL_AREA. A value outside the four cases leaves both empty.
        /// </summary>
        public CodeList(CodeListType codeListType)
        {
            switch (codeListType)
            {
                case CodeListType.Indicator:
                    Name = "INDICATOR";
                    UniqueID = "CL_INDICATOR";
                    break;
                case CodeListType.Unit:
                    Name = "UNIT";
                    UniqueID = "CL_UNIT";
                    break;
                case CodeListType.Subgroup:
                    Name = "SUBGROUP";
                    UniqueID = "CL_SUBGROUP";
                    break;
                case CodeListType.Area:
                    Name = "AREA";
                    UniqueID = "CL_AREA";
                    break;
            }
        }
        [XmlAttribute("name")]
        public string Name = string.Empty;
        [XmlAttribute("uniqueID")]
        public string UniqueID = string.Empty;

        /// <summary>
        /// The getter returns a copy of Codes, and the setter appends to it, so XML codes are added
        /// after any codes already present.
        /// </summary>
        [XmlArray("Codes")]
        [XmlArrayItem("Code")]
        public Code[] CodeLists { get { return Codes.ToArray(); } set { for (int i = 0; i <= value.GetUpperBound(0); ++i) Codes.Add(value[i]); } }

        /// <summary>
        /// Write a CodeList object to a file
        /// </summary>
        /// <param name="fileName">Name of the file to write to</param>
        public bool Write(string fileName)
        {
            XmlSerializer serializer = new XmlSerializer(this.GetType());

            StreamWriter sw = new StreamWriter(fileName);

            serializer.Serialize(sw, this);
            sw.Flush();
            sw.Close();

            return true;
        }


        /// <summary>
        /// Read a codelist object from a supplied file
        /// </summary>
        /// <param name="fileName">Name of the file containing a codelist</param>
        /// <returns></returns>
        public bool Read(string fileName)
        {
            // As in SdmxDocument.Read, this deserializes into a temporary instance and then takes
            // over its Codes list, Name and UniqueID.
            XmlSerializer serializer = new XmlSerializer(this.GetType());

            CodeList cl = new CodeList();

            FileStream fs = new FileStream(fileName, FileMode.Open);
            cl = (CodeList)serializer.Deserialize(fs);
            
            Codes = cl.Codes;
            Name = cl.Name;
            UniqueID = cl.UniqueID;

            fs.Flush();
            fs.Close();

            return true;
        }


        /// <summary>
        /// Get a specific code definition from a codelist by providing
        /// a code value.
        /// </summary>
        /// <param name="codeValue">Code we need definition for</param>
        /// <returns>Complete code definition from the codelist</returns>
        public Code GetCode(string codeValue)
        {
            // Matches codes by Value with ordinal, case-sensitive string comparison. When there
            // are duplicates, the first in list order wins, and no match gives null. Every code's
            // Value must be non-null, because Equals is called on it.
            Predicate<Code> predicate;
            CodeFilter filter = new CodeFilter(codeValue);
            predicate = filter.FilterByCodeValue;
            List<Code> codeResult = Codes.FindAll(predicate);
            return codeResult.Count > 0 ? codeResult[0] : null;
        }


        /// <summary>
        /// Filter class to be used to find a specific code based on providing 
        /// a code value.
        /// </summary>
        public class CodeFilter
        {
            /// <summary>
            /// Holds the value to look for, so that FilterByCodeValue can be passed as a
            /// Predicate&lt;Code&gt; with a single parameter.
            /// </summary>
            private string codeValue;

            public bool FilterByCodeValue(Code code)
            {
                return code.Value.Equals(codeValue);
            }

            public CodeFilter(string codeValue)
            {
                this.codeValue = codeValue;
            }
        }
    }


    /// <summary>
    /// Code element definition.  Contains Value and Description
    /// </summary>
    [Serializable]
    public class Code
    {
        /// <summary>
        /// Value and Description are written as child elements, and the rest as attributes. Type,
        /// Id and ParentId default to null, which leaves those attributes out of the output.
        /// </summary>
        public string Value = string.Empty;
        public string Description = string.Empty;

        [XmlAttribute]
        public string Type = null;
        [XmlAttribute("IsGlobal")]
        public bool IsGlobal = false;
        [XmlAttribute("Id")]
        public string Id = null;
        [XmlAttribute("ParentId")]
        public string ParentId = null;

        public Code()
        { }

        /// <summary>
        /// Every constructor except the parameterless one routes through AddCode, so all fields are
        /// set in one place and the ones not supplied become null or false.
        /// </summary>
        public Code(string value, string description, bool isGlobal)
        {
            AddCode(null, value, description, null, null, isGlobal);
        }

        public Code(string value, string description)
        {
            AddCode(null, value, description, null, null, false);
        }

        public Code(string value, string description, string id, string parentId)
        {
            AddCode(null, value, description, id, parentId, false);
        }

        public Code(string type, string value, string description, string id, string parentId, bool isGlobal)
        {
            AddCode(type, value, description, id, parentId, isGlobal);
        }

        /// <summary>
        /// Turns the enum into the Type attribute text; Subgroup becomes "SubGroup", with a capital
        /// G. A value outside the three cases leaves every field at its default.
        /// </summary>
        public Code(CodeType codeType, string value, string description)
        {
            switch (codeType)
            {
                case CodeType.Indicator:
                    AddCode("Indicator", value, description, null, null, false);
                    break;
                case CodeType.Unit:
                    AddCode("Unit", value, description, null, null, false);
                    break;
                case CodeType.Subgroup:
                    AddCode("SubGroup", value, description, null, null, false);
                    break;
            }
        }
        private void AddCode(string type, string value, string description, string id, string parentId, bool isGlobal)
        {
            Type = type;
            Value = value;
            Description = description;
            Id = id;
            ParentId = parentId;
            IsGlobal = isGlobal;
        }
    }


    /// <summary>
    /// A list of key family elements that can be read from and written to an XML file.
    /// </summary>
    [Serializable]
    public class KeyFamilies
    {
        [XmlElement("KeyFamily")]
        public List<KeyFamily> KeyFamilyList = new List<KeyFamily>();

        /// <summary>
        /// Replaces the list reference with the one that was just deserialized, so any list
        /// obtained from KeyFamilyList before the call no longer belongs to this object.
        /// </summary>
        public bool Read(string fileName)
        {
            XmlSerializer serializer = new XmlSerializer(this.GetType());

            KeyFamilies kfs = new KeyFamilies();

            FileStream fs = new FileStream(fileName, FileMode.Open);
            kfs = (KeyFamilies)serializer.Deserialize(fs);

            KeyFamilyList = kfs.KeyFamilyList;

            fs.Flush();
            fs.Close();

            return true;
        }

        public bool Write(string fileName)
        {
            XmlSerializer serializer = new XmlSerializer(this.GetType());

            StreamWriter sw = new StreamWriter(fileName);

            serializer.Serialize(sw, this);
            sw.Flush();
            sw.Close();

            return true;
        }
    }
}
