using System;
using System.Data;
using System.Net;

namespace fenmeVan
{
    /// <summary>
    /// Client of the broker directory (i2info): a GET of the directory's URL answers DataSet XML.
    /// </summary>
    public static class i2InfoWS
    {
        /// <summary>The connection of a terminal (table "CONNECTION"): the web service URLs to use.</summary>
        public static i2WSResult GetConnectionInfo(string url, string terminalId)
        {
            DataSet ds = Get(url, "terminal=" + Uri.EscapeDataString(terminalId ?? string.Empty));
            var result = new i2WSResult();
            if (ds.Tables.Contains("CONNECTION") && ds.Tables["CONNECTION"].Rows.Count > 0)
            {
                DataRow dr = ds.Tables["CONNECTION"].Rows[0];
                result.Code = Column(dr, "code");
                result.Description = Column(dr, "description");
                result.Version = Column(dr, "version");
                result.WsURL = Column(dr, "ws_url");
                result.WsDURL = Column(dr, "wsd_url");
                result.Installerurl = Column(dr, "installer_url");
                result.UpdateURL = Column(dr, "update_url");
                result.PinCode = Column(dr, "pincode");
                result.SessionID = Column(dr, "session_id");
            }
            return result;
        }

        /// <summary>The brokers (table "BROKER"): one broker by its id, or every broker with "all".</summary>
        public static DataTable GetBrokers(string url, string brokerId)
        {
            DataSet ds = Get(url, "broker=" + Uri.EscapeDataString(brokerId));
            return ds.Tables.Contains("BROKER") ? ds.Tables["BROKER"] : new DataTable("BROKER");
        }

        private static DataSet Get(string url, string query)
        {
            using (var client = new WebClient())
            {
                var ds = new DataSet();
                MyDataHelper.StringToDataSet(client.DownloadString(url + (url.Contains("?") ? "&" : "?") + query), ds);
                return ds;
            }
        }

        private static string Column(DataRow dr, string name)
        {
            return dr.Table.Columns.Contains(name) ? dr[name].ToString() : string.Empty;
        }
    }
}
