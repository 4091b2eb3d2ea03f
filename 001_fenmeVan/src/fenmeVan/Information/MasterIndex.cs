using System;
using System.Collections.Generic;
using System.Linq;
using System.Runtime.CompilerServices;

namespace fenmeVan.Information
{
    #region MasterIndex
    /// <summary>
    /// Keeps underlying entries in two dictionaries. items maps each OrderBookId to its
    /// UnderlyingList, and itemsKeySymbol maps each Symbol to that OrderBookId, so a symbol lookup
    /// goes through the id map. AddItem keeps both maps in step, ResetData empties both, and
    /// Dispose leaves the instance unusable.
    /// </summary>
    class UnderlyingInfo
    {
        #region Public Properties

        /// <summary>
        /// Returns the live dictionary held in the field, so entries added or removed through it
        /// are not mirrored in itemsKeySymbol.
        /// </summary>
        public Dictionary<int, UnderlyingList> Items
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get => items;
        }

        public Dictionary<string, int> ItemsKeySymbol
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get => itemsKeySymbol;
        }

        #endregion

        #region Private Variables
        /// <summary>
        /// Holds the UnderlyingList objects themselves; the symbol map only stores their ids.
        /// </summary>
        private Dictionary<int, UnderlyingList> items = new Dictionary<int, UnderlyingList>();
        private Dictionary<string, int> itemsKeySymbol = new Dictionary<string, int>();
        #endregion

        #region Constructor & Destructor
        /// <summary>
        /// Stores info under its OrderBookId and records its Symbol. An id already present is
        /// ignored without touching either map, so the first entry for an id wins. A null info, a
        /// null Symbol, or a Symbol already mapped to another id throws, and the exception is
        /// rethrown to the caller.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public void AddItem(UnderlyingList info)
        {
            try
            {
                if (!items.ContainsKey(info.OrderBookId))
                {
                    items.Add(info.OrderBookId, info);
                    itemsKeySymbol.Add(info.Symbol, info.OrderBookId);
                }
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }
        #endregion

        #region Public Method

        /// <summary>
        /// Resolves a symbol to its id and then reuses the int indexer. A missing symbol returns a
        /// fresh UnderlyingList with an empty Symbol and OrderBookId 0. That object is not stored,
        /// so callers test Symbol for empty. A null indexName makes ContainsKey throw
        /// ArgumentNullException, which is rethrown.
        /// </summary>
        public UnderlyingList this[string indexName]
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                try
                {
                    if (itemsKeySymbol.ContainsKey(indexName))
                        return (this[itemsKeySymbol[indexName]]);
                    else
                        return new UnderlyingList() { Symbol = string.Empty };
                }
                catch (Exception ex)
                { throw ex; }
            }
        }

        /// <summary>
        /// Returns the same kind of not-found placeholder as the symbol indexer. Checking
        /// ContainsKey first avoids the KeyNotFoundException the dictionary indexer would throw.
        /// </summary>
        public UnderlyingList this[int orderBookId]
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                try
                {
                    if (items.ContainsKey(orderBookId))
                        return (items[orderBookId]);
                    else
                        return new UnderlyingList() { Symbol = string.Empty };
                }
                catch (Exception ex)
                {
                    throw ex;
                }
            }
        }


        /// <summary>
        /// Empties both maps but keeps the dictionaries, so the object can be filled again with
        /// AddItem.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public void ResetData()
        {
            items.Clear();
            itemsKeySymbol.Clear();
        }
        /// <summary>
        /// Afterwards items is null, so Items returns null. AddItem, the int indexer and any later
        /// ResetData or Dispose throw NullReferenceException. itemsKeySymbol is left empty but not
        /// nulled.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public void Dispose()
        {
            ResetData();
            items.Clear();
            items = null;
        }
        #endregion

        #region UnderlyingList
        /// <summary>
        /// Entry keyed by OrderBookId and Symbol. Symbol starts as an empty string, which is also
        /// how the not-found placeholder is recognised.
        /// </summary>
        public class UnderlyingList
        {
            #region Public Properties
            private int orderBookId;
            public int OrderBookId
            {
                [MethodImpl(MethodImplOptions.NoInlining)]
                get => orderBookId;
                [MethodImpl(MethodImplOptions.NoInlining)]
                set => orderBookId = value;
            }

            public string Symbol
            {
                [MethodImpl(MethodImplOptions.NoInlining)]
                get => symbol;
                [MethodImpl(MethodImplOptions.NoInlining)]
                set => symbol = value;
            }
            private string symbol = string.Empty;

            #endregion
        }
        #endregion
    }
    #endregion

    #region class _BidOfferGroup
    /// <summary>
    /// Ordered list of named groups, each holding a raw '|'-separated string and the items parsed
    /// from it. Names stay unique when added through Add. Every lookup is a linear scan comparing
    /// names with ==, so its cost grows with the number of groups.
    /// </summary>
    public class BidOfferGroup
    {
        #region Public Properties

        List<BidOfferGroupData> bidOfferGroupList;
        public List<BidOfferGroupData> BidOfferGroupList
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get => bidOfferGroupList;
        }
        #endregion

        #region Constructor & Destructor
        [MethodImpl(MethodImplOptions.NoInlining)]
        public BidOfferGroup() => bidOfferGroupList = new List<BidOfferGroupData>();

        #endregion

        #region Public Method
        /// <summary>
        /// Adds a group only when the name is absent. A repeated name is ignored and its value is
        /// left unchanged, so use SetValue to update it. Assigning ValueList parses value into
        /// GroupOfStock at once.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public void Add(string name, string value)
        {
            if (Contains(name) == false)
            {
                BidOfferGroupData itemData = new BidOfferGroupData() { };
                itemData.name = name;
                itemData.ValueList = value;
                bidOfferGroupList.Add(itemData);
            }
        }

        /// <summary>
        /// Clears the group's GroupOfStock before removing it, so any caller still holding that
        /// list sees it empty. Returning right after Remove is needed, because continuing the
        /// foreach over a list that just changed would throw InvalidOperationException. A missing
        /// name does nothing.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public void Remove(string name)
        {
            foreach (BidOfferGroupData itemData in bidOfferGroupList)
            {
                if (itemData.name == name)
                {
                    itemData.GroupOfStock.Clear();
                    bidOfferGroupList.Remove(itemData);
                    return;
                }
            }
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public bool Contains(string name)
        {
            bool result = false;
            foreach (BidOfferGroupData Data in bidOfferGroupList)
                if (Data.name == name) { result = true; break; }
            return result;
        }

        /// <summary>
        /// Reassigns ValueList on each match, which re-parses GroupOfStock. When names are added
        /// only through Add there is at most one match, and a missing name does nothing.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public void SetValue(string name, string value)
        {
            for (int i = 0; i < bidOfferGroupList.Count; i++)
                if (bidOfferGroupList[i].name == name) bidOfferGroupList[i].ValueList = value;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public void Clear()
        {
            if (bidOfferGroupList != null)
                bidOfferGroupList.Clear();
        }

        /// <summary>
        /// Index is the position in insertion order, and Remove shifts later positions down by one.
        /// An index outside 0..Count-1 throws ArgumentOutOfRangeException.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public string GetName(int index) => bidOfferGroupList[index].name;

        /// <summary>
        /// Returns string.Empty for a missing name, the same result as for a group whose value is
        /// empty.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public string GetStringValue(string name)
        {
            foreach (BidOfferGroupData Data in bidOfferGroupList)
                if (Data.name == name) return Data.ValueList;

            return string.Empty;
        }

        /// <summary>
        /// For a missing name, returns a new BidOfferGroupData with a null name and empty value. It
        /// is not added to the list.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public BidOfferGroupData GetDataValue(string name)
        {
            foreach (BidOfferGroupData Data in bidOfferGroupList)
                if (Data.name == name) return Data;

            return new BidOfferGroupData();
        }
        [MethodImpl(MethodImplOptions.NoInlining)]
        public string GetStringValue(int index) => bidOfferGroupList[index].ValueList;

        /// <summary>
        /// Returns -1 only when the list is null; an empty group gives 0.
        /// </summary>
        public int Count
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                if (bidOfferGroupList != null)
                    return (bidOfferGroupList.Count);
                else
                    return -1;
            }
        }
        #endregion

        #region Value

        /// <summary>
        /// Setting ValueList rebuilds GroupOfStock from it. Direct edits to GroupOfStock are not
        /// written back to ValueList.
        /// </summary>
        public class BidOfferGroupData
        {
            /// <summary>
            /// Public field matched by Add, Contains, Remove and the lookups. Assigning it directly
            /// can create duplicate names.
            /// </summary>
            public string name;
            string valueList = string.Empty;
            List<string> groupOfStock = new List<string>();

            [MethodImpl(MethodImplOptions.NoInlining)]
            public BidOfferGroupData() { }

            public string ValueList
            {
                [MethodImpl(MethodImplOptions.NoInlining)]
                get => valueList;
                [MethodImpl(MethodImplOptions.NoInlining)]
                set
                {
                    valueList = value;
                    SetValueToGroupOfStock();
                }

            }

            /// <summary>
            /// Returns the live list, which is cleared and refilled in place, not replaced, on each
            /// ValueList assignment.
            /// </summary>
            public List<string> GroupOfStock
            {
                [MethodImpl(MethodImplOptions.NoInlining)]
                get => groupOfStock;
            }
            [MethodImpl(MethodImplOptions.NoInlining)]
            private void SetValueToGroupOfStock()
            {
                // An empty string leaves GroupOfStock empty. A null value passes this check and
                // makes Split throw.
                groupOfStock.Clear();
                if (valueList != string.Empty)
                {
                    string[] spValueList = valueList.Split(new char[] { '|' });
                    // Stops before the last element, so text after the final '|' is never added.
                    // "A|B|" splits to A, B and an empty string and yields A and B. "A|B" yields
                    // only A, and "A" yields nothing. Empty segments from "||" are skipped.
                    for (int i = 0; i < spValueList.GetUpperBound(0); i++)
                        if (spValueList[i] != string.Empty) groupOfStock.Add(spValueList[i]);
                    spValueList = null;
                }
            }
        }
        #endregion
    }
    #endregion

    #region class _Industry
    /// <summary>
    /// Holds industry entries under two keys: items by IndustryNumber and itemsName by
    /// IndustrySymbol. Both point at the same IndustryInformation object. The indexers put -1 in
    /// IndustryNumber to mark a miss.
    /// </summary>
    public class IndustryInfo
    {
        #region Public Properties
        private Dictionary<int, IndustryInformation> items = new Dictionary<int, IndustryInformation>();
        public Dictionary<int, IndustryInformation> Items
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get => items;
        }
        #endregion

        #region Private Variables
        private Dictionary<string, IndustryInformation> itemsName = new Dictionary<string, IndustryInformation>();
        #endregion

        #region Public Method
        /// <summary>
        /// Uses Dictionary.Add with no presence check. A repeated number or symbol, or a null
        /// symbol, throws ArgumentException instead of being ignored as in UnderlyingInfo.AddItem.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public void AddItem(IndustryInformation item)
        {
            items.Add(item.IndustryNumber, item);
            itemsName.Add(item.IndustrySymbol, item);
        }

        /// <summary>
        /// A missing number returns a new, unstored entry with IndustryNumber -1 and a null symbol
        /// and name, so callers test for -1.
        /// </summary>
        public IndustryInformation this[int industryNumber]
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                if (items.ContainsKey(industryNumber))
                    return (items[industryNumber]);
                else
                    return new IndustryInformation() { IndustryNumber = -1 };
            }
        }

        /// <summary>
        /// Uses the same -1 marker for an unknown symbol. A null symbol makes ContainsKey throw
        /// ArgumentNullException.
        /// </summary>
        public IndustryInformation this[string industrySymbol]
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                if (itemsName.ContainsKey(industrySymbol))
                    return (itemsName[industrySymbol]);
                else
                    return new IndustryInformation() { IndustryNumber = -1 };
            }
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public void ResetData()
        {
            items.Clear();
            itemsName.Clear();
        }
        /// <summary>
        /// Nulls both maps after emptying them, so any later call, including a second Dispose,
        /// throws NullReferenceException.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public void Dispose()
        {
            ResetData();
            items = null;
            itemsName = null;
        }
        #endregion



        #region Inner Structure
        /// <summary>
        /// Plain data holder. Prior defaults to 0, and the strings default to null.
        /// </summary>
        public class IndustryInformation
        {
            public IndustryInformation() { }

            private int industryNumber;
            public int IndustryNumber
            {
                [MethodImpl(MethodImplOptions.NoInlining)]
                get => industryNumber;
                [MethodImpl(MethodImplOptions.NoInlining)]
                set => industryNumber = value;
            }

            private string industrySymbol;
            public string IndustrySymbol
            {
                [MethodImpl(MethodImplOptions.NoInlining)]
                get => industrySymbol;
                [MethodImpl(MethodImplOptions.NoInlining)]
                set => industrySymbol = value;
            }

            private string industryName;
            public string IndustryName
            {
                [MethodImpl(MethodImplOptions.NoInlining)]
                get => industryName;
                [MethodImpl(MethodImplOptions.NoInlining)]
                set => industryName = value;
            }

            private decimal prior;
            public decimal Prior
            {
                [MethodImpl(MethodImplOptions.NoInlining)]
                get => prior;
                [MethodImpl(MethodImplOptions.NoInlining)]
                set => prior = value;
            }


        }
        #endregion
    }
    #endregion

}
