using System.Data;
using System.IO;

namespace fenmeVan
{
    /// <summary>
    /// Reads the DataSet XML that the broker service answers.
    /// </summary>
    public static class MyDataHelper
    {
        /// <summary>Adds the tables and rows of the XML (with or without its schema) to ds; into a DataSet that already
        /// holds tables (one reused for another reply) the schema is inferred, so tables and columns it lacks are added.</summary>
        public static void StringToDataSet(string xml, DataSet ds)
        {
            using (var reader = new StringReader(xml))
            {
                ds.ReadXml(reader, ds.Tables.Count == 0 ? XmlReadMode.Auto : XmlReadMode.InferSchema);
            }
        }
    }
}
