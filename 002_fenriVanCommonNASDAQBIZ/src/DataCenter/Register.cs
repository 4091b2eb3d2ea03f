/*
 * Turns a broker code, user account, password and last news key into one ';'-separated text
 * message behind a fixed five-letter prefix, and back again; only Unpack changes the stored
 * values, which the properties expose read-only.
 */
using System;

namespace fenriVan.Common.NASDAQ.BIZ.DataCenter
{
    public class Register
    {
        private char spliter = ';';

        private string brokerId = "88";
        /// <summary>
        /// 经纪公司代码
        /// </summary>
        public string BrokerId { get { return brokerId; } }

        private string username = string.Empty;
        /// <summary>
        /// 用户账户
        /// </summary>
        public string Username { get { return username; } }

        private string password = string.Empty;
        /// <summary>
        /// 用户密码
        /// </summary>
        public string Password { get { return password; } }

        private string lastNewsKey = string.Empty;
        /// <summary>
        /// 最后一条新闻的KEY
        /// </summary>
        public string LastNewsKey { get { return lastNewsKey; } }

        /// <summary>
        /// 打包
        /// </summary>
        public string Pack(string brokerId, string username, string password, string lastNewsKey)
        {
            // Reads only its arguments, not the stored fields; ("88","u","p","k") gives
            // "RGNCT88;u;p;k".
            return "RGNCT" + brokerId + spliter + username + spliter + password + spliter + lastNewsKey;
        }

        /// <summary>
        /// 解包
        /// </summary>
        public void Unpack(string message)
        {
            // Drops the first five characters without checking them, then takes the first four ';'
            // fields in order; fewer fields throw IndexOutOfRangeException.
            string[] s = message.Substring(5).Split(spliter);
            brokerId = s[0];
            username = s[1];
            password = s[2];
            lastNewsKey = s[3];
        }
    }
}
