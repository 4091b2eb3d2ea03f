using System.Collections.Generic;
using System.Linq;

namespace fenmeVan.Information.StockList
{
    /// <summary>
    /// One listed stock. Number is 0 for a symbol that is not in the list.
    /// </summary>
    public class StockInformation
    {
        public int Number;
        public string Symbol = string.Empty;
        public decimal Ceiling;
        public decimal Floor;
        public decimal PriorPrice;
        public decimal LastSalePrice;
        public int SectorNumber;
        public int BoardLot;
        public string SecurityType = string.Empty;
        public string DisplayFlag = string.Empty;
        public string MarketId = string.Empty;
        public bool IsCheckSpread;
        public bool IsOddLot;
    }

    /// <summary>
    /// The stocks of the market by security number; looked up by symbol, an unknown symbol gives an
    /// empty StockInformation (Number 0).
    /// </summary>
    public class StockListInfo
    {
        public Dictionary<int, StockInformation> Items = new Dictionary<int, StockInformation>();

        public StockInformation this[string symbol]
        {
            get { return Items.Values.FirstOrDefault(s => s.Symbol == symbol) ?? new StockInformation(); }
        }

        public void ResetData()
        {
            Items.Clear();
        }

        public void AddItem(StockInformation stock)
        {
            Items[stock.Number] = stock;
        }
    }
}
