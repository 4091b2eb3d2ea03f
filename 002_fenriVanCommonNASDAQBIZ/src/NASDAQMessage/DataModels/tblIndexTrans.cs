/*
 * Holds one index record: a symbol, an int time and three decimal values, each stored in its own
 * field with no checks.
 */
namespace fenriVan.Common.NASDAQ.BIZ.NASDAQMessage.DataModels
{
  public class tblIndexTrans
  {
    private int? _iRowID;
    private string _sSymbol;
    private int _iTime;
    private decimal _nmrValue;
    /// <summary>
    /// Stored independently; nothing keeps nmrLow at or below nmrHigh, or nmrValue between them.
    /// </summary>
    private decimal _nmrHigh;
    private decimal _nmrLow;

    /// <summary>
    /// Among these data models only this property carries AutoIncrease, and tblAnnouncement's
    /// iRowID does not; the nullable int lets the ID stay null until one is assigned.
    /// </summary>
    [AutoIncrease]
    public int? iRowID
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

    public string sSymbol
    {
      get
      {
        return this._sSymbol;
      }
      set
      {
        this._sSymbol = value;
      }
    }

    public int iTime
    {
      get
      {
        return this._iTime;
      }
      set
      {
        this._iTime = value;
      }
    }

    public decimal nmrValue
    {
      get
      {
        return this._nmrValue;
      }
      set
      {
        this._nmrValue = value;
      }
    }

    public decimal nmrHigh
    {
      get
      {
        return this._nmrHigh;
      }
      set
      {
        this._nmrHigh = value;
      }
    }

    public decimal nmrLow
    {
      get
      {
        return this._nmrLow;
      }
      set
      {
        this._nmrLow = value;
      }
    }
  }
}
