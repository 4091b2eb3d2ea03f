/*
 * TFEX market codes, each tagged with a MarketsMember attribute that carries its full name, code
 * and number. ToMarketsTFEX finds a code's attribute by reflecting over the class's public static
 * fields. The static All, AllAttribute and AllCombo collections are built from those lookups when
 * the class is first initialized. MarketsMember adds the code and number to the display text of
 * DisplayMember and joins them in FullName.
 */
using System;
using System.ComponentModel.DataAnnotations;
using System.Linq;
using System.Reflection;

namespace fenriVan.Common.NASDAQ.BIZ.NASDAQMessage.Constants
{
    public static class MarketsTFEX
    {

        /// <summary>
        /// The attribute arguments below repeat these names and numbers as literals rather than
        /// reading these constants, so a change must be made in both places.
        /// </summary>
        public const string NAME_TXI = "TFEX Thailand Equity Index";
        public const string NAME_TXS = "TFEX Thailand Single Stock";
        public const string NAME_TXR = "TFEX Thailand Interest Rate";
        public const string NAME_TXM = "TFEX Thailand Metal";
        public const string NAME_TXC = "TFEX Thailand Currency";
        public const string NAME_TXA = "TFEX Thailand Agriculture";
        public const string NAME_TXD = "TFEX Thailand Deferred Contract";
        public const string NAME_TXE = "TFEX Thailand Energy";
        public const string NAME_TXB = "TFEX Thailand Foreign Index";

        public const Int32 NUMBER_TXI = 101;
        public const Int32 NUMBER_TXS = 102;
        public const Int32 NUMBER_TXR = 103;
        public const Int32 NUMBER_TXM = 104;
        public const Int32 NUMBER_TXC = 105;
        public const Int32 NUMBER_TXA = 106;
        public const Int32 NUMBER_TXD = 107;
        public const Int32 NUMBER_TXE = 108;
        public const Int32 NUMBER_TXB = 109;

        /// <summary>
        /// The arguments are display, code and number, in the MarketsMember constructor's order.
        /// </summary>
        [MarketsMember("TFEX Thailand Equity Index", "TXI", 101)]
        public const string TXI = "TXI";

        [MarketsMember("TFEX Thailand Single Stock", "TXS", 102)]
        public const string TXS = "TXS";

        [MarketsMember("TFEX Thailand Interest Rate", "TXR", 103)]
        public const string TXR = "TXR";

        [MarketsMember("TFEX Thailand Metal", "TXM", 104)]
        public const string TXM = "TXM";

        [MarketsMember("TFEX Thailand Currency", "TXC", 105)]
        public const string TXC = "TXC";

        [MarketsMember("TFEX Thailand Agriculture", "TXA", 106)]
        public const string TXA = "TXA";

        [MarketsMember("TFEX Thailand Deferred Contract", "TXD", 107)]
        public const string TXD = "TXD";

        [MarketsMember("TFEX Thailand Energy", "TXE", 108)]
        public const string TXE = "TXE";

        [MarketsMember("TFEX Thailand Foreign Index", "TXB", 109)]
        public const string TXB = "TXB";

        public static readonly System.Collections.Generic.List<string> All =
          new System.Collections.Generic.List<string> {
            TXI, TXS, TXR, TXM, TXC, TXA, TXD, TXE, TXB
          };

        /// <summary>
        /// This list is built by reflection at type initialization, in the same order as All; a
        /// code without an attribute would add a null entry.
        /// </summary>
        public static readonly System.Collections.Generic.List<MarketsMember> AllAttribute =
     new System.Collections.Generic.List<MarketsMember> {
        ToMarketsTFEX(TXI), ToMarketsTFEX(TXS), ToMarketsTFEX(TXR), ToMarketsTFEX(TXM),
        ToMarketsTFEX(TXC), ToMarketsTFEX(TXA), ToMarketsTFEX(TXD), ToMarketsTFEX(TXE),
        ToMarketsTFEX(TXB)};

        /// <summary>
        /// Keyed by code; a duplicate key, or a code whose attribute is missing, makes this
        /// initializer throw, which surfaces as a TypeInitializationException on first use of the
        /// class.
        /// </summary>
        public static readonly System.Collections.Generic.Dictionary<string, string> AllCombo =
      new System.Collections.Generic.Dictionary<string, string>
      {
            { TXI, ToMarketsTFEX(TXI).FullName },
            { TXS, ToMarketsTFEX(TXS).FullName },
            { TXR, ToMarketsTFEX(TXR).FullName },
            { TXM, ToMarketsTFEX(TXM).FullName },
            { TXC, ToMarketsTFEX(TXC).FullName },
            { TXA, ToMarketsTFEX(TXA).FullName },
            { TXD, ToMarketsTFEX(TXD).FullName },
            { TXE, ToMarketsTFEX(TXE).FullName },
            { TXB, ToMarketsTFEX(TXB).FullName },
      };

        /// <summary>
        /// An extension on string. Only the nine code fields carry the attribute, so the NAME_ and
        /// NUMBER_ constants are never compared. "TXM" returns the attribute with Number 104, while
        /// "txm" or any unlisted value returns null.
        /// </summary>
        public static MarketsMember ToMarketsTFEX(this string fieldValue)
        {
            var displayState = typeof(MarketsTFEX)
    .GetFields(BindingFlags.Public | BindingFlags.Static)
    .Where(x => Attribute.IsDefined(x, typeof(MarketsMember)));

            MarketsMember rtn = null;
            // For static fields GetValue ignores its argument, so passing displayState has no
            // effect; the == comparison is ordinal and case-sensitive.
            var fieldInfo = displayState.FirstOrDefault(x => x.GetValue(displayState).ToString() == fieldValue);
            if (fieldInfo != null)
                rtn = fieldInfo.GetCustomAttribute(typeof(MarketsMember)) as MarketsMember;
            return rtn;
        }
    }


    [AttributeUsage(AttributeTargets.Field)]
    public class MarketsMember : DisplayMember
    {
        public string ID = "";
        public Int32 Number = 0;

        /// <summary>
        /// For TXI this is "TXI", then the inherited Splitter, then "TFEX Thailand Equity Index".
        /// </summary>
        public string FullName => ID + Splitter + Display;

        public MarketsMember(string display = "", string id = "", int number = 0)
        {
            Display = display;
            ID = id;
            Number = number;
        }
    }
}
