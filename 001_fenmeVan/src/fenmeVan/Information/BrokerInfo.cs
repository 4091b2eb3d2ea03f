/*
 * Keeps broker records in an integer-keyed dictionary that starts empty; each record holds an id
 * plus name, link and image-link strings that default to empty.
 */
using System.Collections.Generic;

namespace fenmeVan.Information
{
    class BrokerInfo
    {
        private Dictionary<int, BrokerItem> items;

        /// <summary>
        /// Callers add and remove entries on this same dictionary, and nothing here ties a key to
        /// its item's BrokerId.
        /// </summary>
        internal Dictionary<int, BrokerItem> Items
        {
            get { return items; }
        }

        public BrokerInfo()
        {
            items = new Dictionary<int, BrokerItem> ();
        }

        public class BrokerItem
        {
            public int BrokerId;
            public string BrokerName = string.Empty;
            public string BrokerUrl = string.Empty;
            public string BrokerImageUrl = string.Empty;
        }
    }
}
