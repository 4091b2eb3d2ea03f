/*
 * Holds one announcement record as eight get/set properties, each reading and writing its own
 * private field with no checks or conversion. Nothing here validates, trims or relates the values,
 * so any rules on them come from the code that fills or reads the object.
 */
namespace fenriVan.Common.NASDAQ.BIZ.NASDAQMessage.DataModels
{
  public class tblAnnouncement
  {
    /// <summary>
    /// Nullable, so a row with no ID yet is null rather than 0, while the int fields below cannot
    /// tell an unset value from 0.
    /// </summary>
    private long? _iRowID;
    private int _iOrderBookNO;
    private int _iMarketCode;
    private int _iMessageType;
    private int _iMessagePriority;
    /// <summary>
    /// These strings start as null, not empty, until set.
    /// </summary>
    private string _sMessageHeader;
    private string _sDocumentUrl;
    private string _sMessageItems;

    public long? iRowID
    {
      get
      {
        return this._iRowID;
      }
      set
      {
        this._iRowID = value;
      }
    }

    public int iOrderBookNO
    {
      get
      {
        return this._iOrderBookNO;
      }
      set
      {
        this._iOrderBookNO = value;
      }
    }

    public int iMarketCode
    {
      get
      {
        return this._iMarketCode;
      }
      set
      {
        this._iMarketCode = value;
      }
    }

    public int iMessageType
    {
      get
      {
        return this._iMessageType;
      }
      set
      {
        this._iMessageType = value;
      }
    }

    public int iMessagePriority
    {
      get
      {
        return this._iMessagePriority;
      }
      set
      {
        this._iMessagePriority = value;
      }
    }

    public string sMessageHeader
    {
      get
      {
        return this._sMessageHeader;
      }
      set
      {
        this._sMessageHeader = value;
      }
    }

    public string sDocumentUrl
    {
      get
      {
        return this._sDocumentUrl;
      }
      set
      {
        this._sDocumentUrl = value;
      }
    }

    public string sMessageItems
    {
      get
      {
        return this._sMessageItems;
      }
      set
      {
        this._sMessageItems = value;
      }
    }
  }
}
