// Namespaces that the controls' files import with a using line and take nothing from.
namespace fenriVan.Common.NASDAQ.BIZ.WebClient { }
namespace fenriVan.Common.NASDAQ.WebServices { }
namespace fenriVan.Common.BIZ { }
namespace fenriVan.Information.UserInformation { }
namespace fenmeVan.Properties { }
namespace fenmeVan.Listen { }
namespace fenmeVan.Common { }
namespace fenmeVan.Information.CarmaInfo { }
namespace fenmeVan.Information.AccountList { }
namespace Common.NASDAQ.BIZ { }
namespace Message.NASDAQ.BIZ { }
namespace Configuration.NASDAQ.BIZ { }
namespace Veldatix.Common { }
namespace fenmeVan.OrderSender { }
namespace fenmeVan.ExcelIntegration { }
namespace fenriVan.BarTrade.NASDAQ.Components { }
