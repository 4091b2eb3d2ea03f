// Namespace named by the using lines of tblMarket, tblMarketInfo and tblNews; none of its types is used.
namespace fenriVan.Agents
{
}
