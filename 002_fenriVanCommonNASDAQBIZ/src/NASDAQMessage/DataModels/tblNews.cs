/*
 * Holds one news item's metadata as plain strings plus a deletion flag, with no validation.
 */
using System.ComponentModel.DataAnnotations;
using fenriVan.Agents;

namespace fenriVan.Common.NASDAQ.BIZ.NASDAQMessage.DataModels
{
    public class tblNews
    {
        public string sNewsID { get; set; }
        /// <summary>
        /// tDateTime is kept as a string, so no date parsing or format check happens here.
        /// </summary>
        public string tDateTime { get; set; }
        public string sLang { get; set; }
        public string sSrc { get; set; }
        public string sSymbol { get; set; }
        public string sHead { get; set; }
        public string sFileType { get; set; }
        public string sFileLocation { get; set; }
        public string sReportName { get; set; }
        public bool bIsDeleted { get; set; }
    }
}
