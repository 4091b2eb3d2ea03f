// Namespaces that the controls' files import with a using line and take nothing from.
namespace fenriVan.Common.NASDAQ.BIZ.WebClient { }
namespace fenriVan.Common.NASDAQ.WebServices { }
namespace fenriVan.Common.BIZ { }
namespace fenriVan.Information.UserInformation { }
namespace fenmeVan.Properties { }
