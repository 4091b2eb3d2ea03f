using System.Collections.Generic;

namespace fenmeVan.Information.SeriesList
{
    /// <summary>
    /// One derivatives series. Symbol is empty for a series that is not in the list.
    /// </summary>
    public class SeriesInformation
    {
        public string Symbol = string.Empty;
    }

    /// <summary>
    /// The derivatives series by symbol; an unknown symbol gives an empty SeriesInformation.
    /// </summary>
    public class SeriesListInfo
    {
        public Dictionary<string, SeriesInformation> Items = new Dictionary<string, SeriesInformation>();

        public SeriesInformation this[string symbol]
        {
            get { return symbol != null && Items.TryGetValue(symbol, out SeriesInformation s) ? s : new SeriesInformation(); }
        }
    }
}
