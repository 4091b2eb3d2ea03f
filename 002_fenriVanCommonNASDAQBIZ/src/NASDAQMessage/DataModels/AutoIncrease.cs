/*
 * An empty marker attribute with no data; tblIndexTrans puts it on iRowID.
 */
using System;

namespace fenriVan.Common.NASDAQ.BIZ.NASDAQMessage.DataModels
{
  public class AutoIncrease : Attribute
  {
  }
}
