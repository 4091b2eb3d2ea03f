/*
 * Internal enumeration of five members, numbered 0 to 4 in declaration order from EquityService to
 * AlertService.
 */
using System.Web.Services;
using System.Web.Services.Protocols;
using System.Xml.Serialization;
using fenriVan.BarTrade.NASDAQ.fenriVanWS;

namespace fenmeVan
{
    internal enum ITSNetWS
    {
        EquityService,
        OrderService,
        StopOrderService,
        MainService,
        AlertService
    }
}
