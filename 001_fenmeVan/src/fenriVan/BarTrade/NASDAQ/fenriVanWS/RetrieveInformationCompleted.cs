using System.CodeDom.Compiler;
using System.Diagnostics.CodeAnalysis;
using System.Web.Services;
using System.Web.Services.Protocols;

namespace fenriVan.BarTrade.NASDAQ.fenriVanWS
{
    [GeneratedCode("System.Web.Services", "4.8.9037.0")]
    public delegate void RetrieveInformationCompletedEventHandler(object sender, RetrieveInformationCompletedEventArgs e);
}
