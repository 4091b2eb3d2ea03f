using System.Xml.Serialization;

namespace fenriVan.Common.NASDAQ.BIZ.NASDAQMessage.DataModels
{
    /// <summary>
    /// This vIndustrySector is a industry matrix.
    /// They are a least hierarchy of the Stock Exchange's sector
    /// Sector, Industry is a general definition
    /// </summary>
    public class vIndustrySector
    {
        /// <summary>
        /// Every field is a plain string with no attribute, so empty or null codes pass through
        /// unchecked. Each record pairs one sector with one industry, so the same sector appears
        /// once for each of its industries.
        /// </summary>
        public string sSectorCode { get; set; }
        public string sSectorSymbol { get; set; }
        public string sSectorFullname { get; set; }
        public string sIndustryCode { get; set; }
        public string sIndustrySymbol { get; set; }
        public string sIndustryFullname { get; set; }
        /// <summary>
        /// Local-language name kept apart from the two Fullname fields.
        /// </summary>
        public string sThaiName { get; set; }
    }
}
