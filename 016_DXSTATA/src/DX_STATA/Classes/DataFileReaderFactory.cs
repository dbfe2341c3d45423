/*
 * Picks a concrete reader from a type string: "STATA" gives a StataFileReader and "SAS" gives a
 * SasFileReader, each built on the given file name.
 */
namespace DX_STATA.Classes
{
    public class DataFileReaderFactory
    {
        public static DataFileReader CreateDataFileReader(string fileType, string fileName) => fileType switch
        {
            "STATA" => (DataFileReader)new StataFileReader(fileName)
            ,
            "SAS" => (DataFileReader)new SasFileReader(fileName)
            ,
            _ => (DataFileReader)new object(),
        };
    }
}
