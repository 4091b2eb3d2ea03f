/*
 * Maps order book state strings from two markets, labelled MY and ID in the regions, to a display
 * label and trading flags. Each state is a public const string whose value is the state text, and
 * an OrderbookStateMember attribute on it carries the label and flags. The string extension
 * methods scan the class's fields by reflection on every call, take the first field whose value
 * equals the input exactly, and read Display, Tradable or Editable from its attribute, or return
 * the attribute itself. An input that matches no value gives an empty string, false or null.
 */
using System;
using System.Reflection;
using System.Runtime.CompilerServices;
using System.Linq;
namespace fenriVan.Common.NASDAQ.BIZ.NASDAQMessage.Constants
{
    /// <summary>
    /// Class to contain Orderbook State constant values (Ref: ASM Message Spec v4.9.4)
    /// Need to support both MY and ID market orderbook state.
    /// </summary>
    public static class EquityOrderBookState
    {
        #region MY State
        #region Equity State
        /// <summary>
        /// Ref: Spec 4.2.5.2 OrderBook State Change
        /// </summary>
        [OrderbookStateMember("Closed", "", 0, -1, "", "", false, true)]
        public const string CLOSE_E = "CLOSE_E";
        [OrderbookStateMember("Startup", "", 0, -1, "", "", false, true)]
        public const string STARTUP_E = "STARTUP_E";
        /// <summary>
        /// Lookups match the constant's value, not its name, so "PRE-OPEN1_E".DisplayText() gives
        /// "Pre-Open1" while "PRE_OPEN1_E", the field name, matches nothing and gives "".
        /// </summary>
        [OrderbookStateMember("Pre-Open1", "", 0, -1, "", "", false, true)]
        public const string PRE_OPEN1_E = "PRE-OPEN1_E";
        [OrderbookStateMember("Pre-Open", "", 0, -1, "", "", false, true)]
        public const string PRE_OPEN_E = "PRE-OPEN_E";
        [OrderbookStateMember("Freeze1", "", 0, -1, "", "", false, true)]

        public const string FREEZE1_E = "FREEZE1_E";
        /// <summary>
        /// Across these attributes only the label and the seventh argument differ. The seventh is
        /// true from Open1 through Open2, except Freeze2, and false in the states before and after.
        /// </summary>
        [OrderbookStateMember("Open1", "", 0, -1, "", "", true, true)]
        public const string OPEN1_E = "OPEN1_E";
        [OrderbookStateMember("Open", "", 0, -1, "", "", true, true)]
        public const string OPEN_E = "OPEN_E";
        [OrderbookStateMember("Intermission", "", 0, -1, "", "", true, true)]
        public const string INTERMISSION_E = "INTERMISSION_E";
        [OrderbookStateMember("Pre-Open2", "", 0, -1, "", "", true, true)]
        public const string PRE_OPEN2_E = "PRE-OPEN2_E";
        [OrderbookStateMember("Freeze2", "", 0, -1, "", "", false, true)]
        public const string FREEZE2_E = "FREEZE2_E";
        [OrderbookStateMember("Open2", "", 0, -1, "", "", true, true)]
        public const string OPEN2_E = "OPEN2_E";
        [OrderbookStateMember("Pre-Close", "", 0, -1, "", "", false, true)]
        public const string PRE_CLOSE_E = "PRE-CLOSE_E";
        [OrderbookStateMember("Freeze3", "", 0, -1, "", "", false, true)]
        public const string FREEZE3_E = "FREEZE3_E";
        [OrderbookStateMember("OffHour", "", 0, -1, "", "", false, true)]
        public const string OFFHOUR_E = "OFF-HOUR_E";
        /// <summary>
        /// MARKETCLOSE_E, SAVECLOSING_E and RESET_STAT_E share the label "Closed" with CLOSE_E, so
        /// a label cannot be turned back into a single state.
        /// </summary>
        [OrderbookStateMember("Closed", "", 0, -1, "", "", false, true)]
        public const string MARKETCLOSE_E = "MARKETCLOSE_E";
        [OrderbookStateMember("Closed", "", 0, -1, "", "", false, true)]
        public const string SAVECLOSING_E = "SAVECLOSING_E";
        [OrderbookStateMember("Closed", "", 0, -1, "", "", false, true)]
        public const string RESET_STAT_E = "RESET_STAT_E";
        [OrderbookStateMember("Pre-Open", "", 0, -1, "", "", false, true)]
        public const string PRE_OPEN_CB_E = "PRE-OPEN_CB_E";
        [OrderbookStateMember("Circuit Breaker", "", 0, -1, "", "", false, true)]
        public const string CIRCUIT_BREAKER_E = "CIRCUIT_BREAKER_E";
        [OrderbookStateMember("Full Halt", "", 0, -1, "", "", false, true)]
        public const string FULLHALT_E = "FULLHALT_E";
        /// <summary>
        /// Halt, suspend and pause use the short labels "H", "SP" and "P", and DisplayText returns
        /// these codes as they stand.
        /// </summary>
        [OrderbookStateMember("H", "", 0, -1, "", "", false, true)]
        public const string HALT_E = "HALT_E";
        [OrderbookStateMember("SP", "", 0, -1, "", "", false, true)]
        public const string SUSPEND_E = "SUSPEND_E";
        [OrderbookStateMember("Expired", "", 0, -1, "", "", false, true)]
        public const string EXPIRED_E = "EXPIRED_E";
        [OrderbookStateMember("P", "", 0, -1, "", "", false, true)]
        public const string PAUSE_E = "PAUSE_E";
        /// <summary>
        /// This value has no suffix: "Suspended".DisplayText() returns "SP", the same label as
        /// SUSPEND_E. New constants must keep values distinct, because every lookup takes the first
        /// field whose value matches.
        /// </summary>
        [OrderbookStateMember("SP", "", 0, -1, "", "", false, true)]
        public const string OrderBookDirectorySuspended = "Suspended";
        #endregion

        #region Warrant State
        /// <summary>
        /// Ref: Spec 4.2.5.2 OrderBook State Change
        /// </summary>
        [OrderbookStateMember("Closed", "", 0, -1, "", "", false, true)]
        public const string CLOSE_I = "CLOSE_I";
        /// <summary>
        /// Warrant values end in _I, so they never match equity values. This set has no halt or
        /// suspend states, so a string such as "HALT_I" matches nothing and gets the not-found
        /// results.
        /// </summary>
        [OrderbookStateMember("Pre-Open1", "", 0, -1, "", "", false, true)]
        public const string PRE_OPEN1_I = "PRE-OPEN1_I";
        [OrderbookStateMember("Open1", "", 0, -1, "", "", true, true)]
        public const string OPEN1_I = "OPEN1_I";
        [OrderbookStateMember("Intermission", "", 0, -1, "", "", true, true)]
        public const string INTERMISSION_I = "INTERMISSION_I";
        [OrderbookStateMember("Pre-Open2", "", 0, -1, "", "", true, true)]
        public const string PRE_OPEN2_I = "PRE-OPEN2_I";
        [OrderbookStateMember("Open2", "", 0, -1, "", "", true, true)]
        public const string OPEN2_I = "OPEN2_I";
        [OrderbookStateMember("Pre-Close", "", 0, -1, "", "", false, true)]
        public const string PRE_CLOSE_I = "PRE-CLOSE_I";
        [OrderbookStateMember("OffHour", "", 0, -1, "", "", false, true)]
        public const string OFF_HOUR_I = "OFF-HOUR_I";
        [OrderbookStateMember("Closed", "", 0, -1, "", "", false, true)]
        public const string MARKETCLOSE_I = "MARKETCLOSE_I";
        [OrderbookStateMember("Closed", "", 0, -1, "", "", false, true)]
        public const string SAVECLOSING_I = "SAVECLOSING_I";
        #endregion
        #endregion

        #region ID State
        #region Equity
        /// <summary>
        /// Ref: Spec 4.2.5.2 OrderBook State Change
        /// </summary>
        [OrderbookStateMember("No-Matching", "", 0, -1, "", "", true, true)]
        public const string NO_MATCHING1 = "NO-MATCHING1_E";
        /// <summary>
        /// Field names here drop the suffix but the values keep it. NO_MATCHING1 and NO_MATCHING2
        /// share the label "No-Matching".
        /// </summary>
        [OrderbookStateMember("No-Matching", "", 0, -1, "", "", true, true)]
        public const string NO_MATCHING2 = "NO-MATCHING2_E";
        [OrderbookStateMember("Pre-Open", "", 0, -1, "", "", true, true)]
        public const string PRE_DAY_E = "PRE-DAY_E";
        /// <summary>
        /// ID equity states also end in _E but have their own names, so DAY_E maps to "Open"
        /// without clashing with MY's OPEN_E.
        /// </summary>
        [OrderbookStateMember("Open", "", 0, -1, "", "", true, true)]
        public const string DAY_E = "DAY_E";
        [OrderbookStateMember("Intermission1", "", 0, -1, "", "", true, true)]
        public const string INTERMISSION1_E = "INTERMISSION1_E";
        [OrderbookStateMember("Intermission2", "", 0, -1, "", "", true, true)]
        public const string INTERMISSION2_E = "INTERMISSION2_E";
        [OrderbookStateMember("Pre-Night", "", 0, -1, "", "", true, true)]
        public const string PRE_NIGHT_E = "PRE-NIGHT_E";
        [OrderbookStateMember("Night", "", 0, -1, "", "", true, true)]
        public const string NIGHT_E = "NIGHT_E";
        [OrderbookStateMember("Pre-Close", "", 0, -1, "", "", true, true)]
        public const string PRE_CLOSE1_E = "PRE-CLOSE1_E";
        [OrderbookStateMember("Transition1", "", 0, -1, "", "", true, true)]
        public const string TRANSITION1_E = "TRANSITION1_E";
        [OrderbookStateMember("Transition2", "", 0, -1, "", "", true, true)]
        public const string TRANSITION2_E = "TRANSITION2_E";
        [OrderbookStateMember("Transition3", "", 0, -1, "", "", true, true)]
        public const string TRANSITION3_E = "TRANSITION3_E";
        /// <summary>
        /// AUTO_PAUSE_E shares "P" with PAUSE_E, and HALT_N_E and SUSPEND_N_E share "H" and "SP"
        /// with the MY halt and suspend states.
        /// </summary>
        [OrderbookStateMember("P", "", 0, -1, "", "", false, true)]
        public const string AUTO_PAUSE_E = "AUTO_PAUSE_E";
        [OrderbookStateMember("H", "", 0, -1, "", "", false, true)]
        public const string HALT_N_E = "HALT_N_E";
        [OrderbookStateMember("SP", "", 0, -1, "", "", false, true)]
        public const string SUSPEND_N_E = "SUSPEND_N_E";
        #endregion
        #endregion

        /// <summary>
        /// NoInlining keeps the JIT from inlining this lookup into its callers. As an extension on
        /// string it is called as "OPEN_E".DisplayText(), which returns "Open".
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public static string DisplayText(this String fieldValue)
        {
            // Const fields are static literal fields, so this call returns every state constant.
            // The reflection scan runs again on each call, since nothing is cached.
            FieldInfo[] displayState = typeof(EquityOrderBookState).GetFields(BindingFlags.Static | BindingFlags.Public);
            // GetValue ignores its argument for static fields. The string == here is ordinal and
            // case-sensitive, so "open_e" matches nothing. A null input also matches nothing,
            // because every value is non-null.
            var display = displayState.FirstOrDefault(x => x.GetValue(displayState).ToString() == fieldValue);
            if (display != null)
            {
                // The attribute is read from the matched field; every constant in this class
                // carries one, so member is non-null here.
                var member = (Attribute.GetCustomAttribute(display, typeof(OrderbookStateMember))) as OrderbookStateMember;
                return member.Display;
            }
            // An unknown or null state returns String.Empty, not null.
            return String.Empty;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static bool IsTradable(this String fieldValue)
        {
            FieldInfo[] displayState = typeof(EquityOrderBookState).GetFields(BindingFlags.Static | BindingFlags.Public);
            var display = displayState.FirstOrDefault(x => x.GetValue(displayState).ToString() == fieldValue);
            if (display != null)
            {
                var member = (Attribute.GetCustomAttribute(display, typeof(OrderbookStateMember))) as OrderbookStateMember;
                return member.Tradable;
            }
            // An unknown or null state counts as not tradable.
            return false;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static bool IsEditable(this String fieldValue)
        {
            FieldInfo[] displayState = typeof(EquityOrderBookState).GetFields(BindingFlags.Static | BindingFlags.Public);
            var display = displayState.FirstOrDefault(x => x.GetValue(displayState).ToString() == fieldValue);
            if (display != null)
            {
                var member = (Attribute.GetCustomAttribute(display, typeof(OrderbookStateMember))) as OrderbookStateMember;
                return member.Editable;
            }
            // An unknown or null state counts as not editable.
            return false;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static OrderbookStateMember ToOrderbookStateEquity(this String fieldValue)
        {
            // Unlike the other lookups, this one first keeps only fields that carry the attribute,
            // so a constant added without it is skipped rather than matched.
            var displayState = typeof(EquityOrderBookState).GetFields(BindingFlags.Static | BindingFlags.Public).Where(x => Attribute.IsDefined(x, typeof(OrderbookStateMember)));
            var display = displayState.FirstOrDefault(x => x.GetValue(displayState).ToString() == fieldValue);
            // Returning the whole attribute lets a caller read every property from one lookup. It
            // stays null when no constant matches, so callers must check it before use.
            OrderbookStateMember member = null;
            if (display != null)
            {
                member = (Attribute.GetCustomAttribute(display, typeof(OrderbookStateMember))) as OrderbookStateMember;
            }
            return member;
        }
    }
}
