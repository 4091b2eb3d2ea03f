using System.Xml.Serialization;

namespace fenriVan.Common.NASDAQ.BIZ.NASDAQMessage.DataModels
{
    /// <summary>
    /// This is a class represent TBLSTATE_MARKET table schema
    /// A MEMBER WHOLE CAN CONNECT TO A SYSTEM.
    /// </summary>
    public class tblStateMarket
    {

        /// <summary>
        /// Member CODE OF SECURITIES COMPANY
        /// </summary>
        public string sPrikey { get; set; }

        /// <summary>
        /// Firm number stored as an int next to sPrikey. Nothing here links the two, so code
        /// reading this record cannot assume they agree. The class sets no defaults, so a fresh
        /// instance holds 0 here, null in every string, 0 in every long counter and '\0' in every
        /// char flag. Code reading a record that was never filled must handle those values rather
        /// than treat them as real market data. Only the [Required] attribute in the tick-size
        /// class is checked by DataAnnotations validation, and this class carries none.
        /// </summary>
        public int iFirm { get; set; }

        /// <summary>
        /// Market status are 
        /// NORMAL, ALLTRD, 
        /// CASCADEHALT, MARKETHALT
        /// </summary>
        public string sMarketState { get; set; }

        /// <summary>
        /// 1=Morning Session
        /// 2=Afternoon Session
        /// 3=DC Session
        /// </summary>
        public int iMarketSession { get; set; }

        /// <summary>
        /// Market status change time
        /// </summary>
        public int iMarketStateTime { get; set; }

        /// <summary>
        /// Automatch Halt Flag is the software stops the automatched order to book
        /// </summary>
        public char sAutomatchHaltFlag { get; set; }

        /// <summary>
        /// Putt Halt Flag is the software stops the putt order to book
        /// </summary>
        public char sPuttHaltFlag { get; set; }

        /// <summary>
        /// Program Trading Halt Flag is the software stops the program trading order to book
        /// </summary>
        public char sProgramTradingHaltFlag { get; set; }

        /// <summary>
        /// Basket Halt Flag is the software stops the basket order to book
        /// </summary>
        public char sBasketHaltFlag { get; set; }

        /// <summary>
        /// A current order number is a number of order which is sent
        /// in the combination with Participant's code and date
        /// </summary>
        public long iCurrentOrderNumber { get; set; }

        /// <summary>
        /// A current order number is a number of order which putt order is sent
        /// in the combination with Participant's code and date
        /// </summary>
        public long iCurrentPuttOrderNumber { get; set; }

        /// <summary>
        /// A current order number is a number of order which after close order is sent
        /// in the combination with Participant's code and date
        /// </summary>
        public long iCurrentAfterCloseOrderNumber { get; set; }

        /// <summary>
        /// A current order number is a number of order which DC order is sent
        /// in the combination with Participant's code and date
        /// </summary>
        public long iCurrentDcOrderNumber { get; set; }

        /// <summary>
        /// Data will be generate in T+1
        /// Every date minus every 100
        /// </summary>
        public int iCurrentSessionID { get; set; }

        /// <summary>
        /// Current portfolio amount
        /// </summary>
        public decimal nmrCurrentBrokerPortfolio { get; set; }

        /// <summary>
        /// Current Market Class
        /// </summary>
        public char sMarketStatusClass { get; set; }

        /// <summary>
        /// Current Market Date
        /// </summary>
        public string sMarketDate { get; set; }

        /// <summary>
        /// Exercise order number 
        /// </summary>
        public long iCurrentExOrderNumber { get; set; }

        /// <summary>
        /// Exercise putt order number 
        /// </summary>
        public long iCurrentExPuttOrderNumber { get; set; }
    }
}
