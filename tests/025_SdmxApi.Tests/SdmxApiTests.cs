/*
 * Round-trips the SDMX object model through XML files. It covers a time-series document with a
 * header, a key family and one observation, an area code list, and a set of key families with
 * components. Each object is built in memory and written with Write, which must return true. It is
 * then read into a fresh object with Read, and the copy is compared with what was put in. One test
 * checks the Code constructors' Type and IsGlobal values without any file.
 */
using System.IO;
using System.Xml;
using SdmxApi;
using Xunit;

namespace SdmxApi.Tests
{
    public class SdmxApiTests
    {
        /// <summary>
        /// A random name per call keeps the tests from reading each other's files.
        /// </summary>
        static string TempFile() { return Path.Combine(Path.GetTempPath(), Path.GetRandomFileName() + ".xml"); }

        [Fact]
        public void TimeSeriesDocumentIsWrittenAndReadBack()
        {
            string file = TempFile();
            SdmxDocument doc = new SdmxDocument();
            doc.Header.Name = "Census";
            doc.Header.Sender = "Office";
            doc.StructureDefinition.KeyFamilies.Add(new KeyFamily("KF_1", "Births"));
            DataSet ds = new DataSet();
            ds.KeyRef = "KF_1";
            TimeSeries ts = new TimeSeries();
            // The series is keyed by one key value, AREA = IND, and carries one observation with a
            // SOURCE attribute.
            ts.Key.Add(new KeyValue("AREA", "IND"));
            Observation ob = new Observation();
            ob.Time = "2001";
            ob.Value = "12.5";
            ob.AttributeList.Add(new AttVal("SOURCE", "Survey"));
            ts.Observations.Add(ob);
            ds.TimeSeries.Add(ts);
            doc.Data.DataSets.Add(ds);
            Assert.True(doc.Write(file));

            XmlDocument xml = new XmlDocument();
            xml.Load(file);
            // The written root element and its namespace are checked directly in the XML before
            // the file is read back.
            Assert.Equal("SDMXTimeSeries", xml.DocumentElement.LocalName);
            Assert.Equal("http://www.SDMX.org/resources/SDMXML/schemas/draft/SDMXML", xml.DocumentElement.NamespaceURI);

            SdmxDocument back = new SdmxDocument();
            Assert.True(back.Read(file));
            Assert.Equal("Census", back.Header.Name);
            Assert.Equal("KF_1", back.StructureDefinition.KeyFamilies[0].UniqueID);
            // The first dataset's first series holds what was written: key, time, value and
            // attribute alike.
            TimeSeries read = back.Data.DataSets[0].TimeSeries[0];
            Assert.Equal("IND", read.Key[0].Value);
            Assert.Equal("2001", read.Observations[0].Time);
            Assert.Equal("12.5", read.Observations[0].Value);
            Assert.Equal("Survey", read.Observations[0].AttributeList.AttributeList[0].Value);
        }

        [Fact]
        public void CodeListIsWrittenReadAndSearchedByValue()
        {
            string file = TempFile();
            CodeList list = new CodeList(CodeListType.Area);
            // The area list type sets the name AREA and the unique ID CL_AREA.
            Assert.Equal("AREA", list.Name);
            Assert.Equal("CL_AREA", list.UniqueID);
            list.Codes.Add(new Code("IND", "India", "1", "0"));
            list.Codes.Add(new Code("NPL", "Nepal", "2", "0"));
            Assert.True(list.Write(file));

            CodeList back = new CodeList();
            Assert.True(back.Read(file));
            Assert.Equal("CL_AREA", back.UniqueID);
            // GetCode searches by code value, so NPL finds Nepal, and an unknown value gives null.
            Assert.Equal("Nepal", back.GetCode("NPL").Description);
            Assert.Null(back.GetCode("XXX"));
        }

        [Fact]
        public void CodeConstructorsSetTheTypeAttribute()
        {
            Assert.Equal("Indicator", new Code(CodeType.Indicator, "1", "Births").Type);
            Assert.Equal("Unit", new Code(CodeType.Unit, "1", "Number").Type);
            // The subgroup type is written as SubGroup, with a capital G.
            Assert.Equal("SubGroup", new Code(CodeType.Subgroup, "1", "Total").Type);
            // In the six-argument form, the first argument becomes Type as given and the last sets
            // IsGlobal.
            Code typed = new Code("0", "7", "Births", "", "", true);
            Assert.Equal("0", typed.Type);
            Assert.True(typed.IsGlobal);
        }

        [Fact]
        public void KeyFamiliesAreWrittenAndReadBack()
        {
            string file = TempFile();
            KeyFamilies families = new KeyFamilies();
            KeyFamily family = new KeyFamily("IUS_1", "Births Number Total");
            family.Components = new Components();
            Dimension dimension = new Dimension();
            dimension.conceptName = "AREA";
            // One dimension and one attribute with a note make up the components.
            family.Components.Dimension.Add(dimension);
            Attribute attribute = new Attribute();
            attribute.conceptName = "FOOTNOTE";
            attribute.Notes.Add("provisional");
            family.Components.Attribute.Add(attribute);
            families.KeyFamilyList.Add(family);
            Assert.True(families.Write(file));

            KeyFamilies back = new KeyFamilies();
            Assert.True(back.Read(file));
            KeyFamily read = back.KeyFamilyList[0];
            Assert.Equal("IUS_1", read.UniqueID);
            Assert.Equal("Births Number Total", read.Name);
            Assert.Equal("AREA", read.Components.Dimension[0].conceptName);
            // The nested components survive the round trip, down to the attribute's note.
            Assert.Equal("provisional", read.Components.Attribute[0].Notes[0]);
        }
    }
}
