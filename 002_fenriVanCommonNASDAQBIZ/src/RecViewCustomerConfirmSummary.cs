namespace fenriVan.Common.NASDAQ.BIZ
{
    /// <summary>
    /// One confirmed deal of the customer's confirm summary. Fields, so that TryParse can fill them.
    /// </summary>
    public class RecViewCustomerConfirmSummary
    {
        public string Side = string.Empty;
        public string Stock = string.Empty;
        public string TTF = string.Empty;
        public long Volume;
        public decimal Price;
        public decimal Amount;
        public decimal CommVat;
        public decimal NetAmnt;
    }
}
