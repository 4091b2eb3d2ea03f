/*
 * Holds one last sale record: row ID, confirm number, order book number, volume, price, side,
 * average and change prices, a decimal dtLastUpdate and a DateTime server time. Each property only
 * reads or writes its own field, and nothing computes nmrAveragePrice or nmrChangePrice from
 * nmrPrice; callers must supply them.
 */
using System;

namespace fenriVan.Common.NASDAQ.BIZ.NASDAQMessage.DataModels
{
  public class tblLastSale
  {
    /// <summary>
    /// Non-nullable long, unlike the nullable IDs in tblAnnouncement and tblIndexTrans, so an
    /// unassigned row ID reads as 0.
    /// </summary>
    private long _iRowID;
    private long _iConfirmNumber;
    private long _iOrderBookNO;
    private long _iVolume;
    private decimal _nmrPrice;
    /// <summary>
    /// An unset side is the char '\0'; no set of allowed values is enforced.
    /// </summary>
    private char _sSide;
    private decimal _nmrAveragePrice;
    private decimal _nmrChangePrice;
    /// <summary>
    /// Typed decimal, so it holds a number rather than a date; the only DateTime in this class is
    /// dtServerTime.
    /// </summary>
    private decimal _dtLastUpdate;
    private DateTime _dtServerTime;


    public long iRowID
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

    public long iConfirmNumber
    {
      get
      {
        return this._iConfirmNumber;
      }
      set
      {
        this._iConfirmNumber = value;
      }
    }

    public long iOrderBookNO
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

    public long iVolume
    {
      get
      {
        return this._iVolume;
      }
      set
      {
        this._iVolume = value;
      }
    }

    public decimal nmrPrice
    {
      get
      {
        return this._nmrPrice;
      }
      set
      {
        this._nmrPrice = value;
      }
    }

    public char sSide
    {
      get
      {
        return this._sSide;
      }
      set
      {
        this._sSide = value;
      }
    }

    public decimal nmrAveragePrice
    {
      get
      {
        return this._nmrAveragePrice;
      }
      set
      {
        this._nmrAveragePrice = value;
      }
    }

    public decimal nmrChangePrice
    {
      get
      {
        return this._nmrChangePrice;
      }
      set
      {
        this._nmrChangePrice = value;
      }
    }

    public decimal dtLastUpdate
    {
      get
      {
        return this._dtLastUpdate;
      }
      set
      {
        this._dtLastUpdate = value;
      }
    }

    public DateTime dtServerTime
    {
      get
      {
        return this._dtServerTime;
      }
      set
      {
        this._dtServerTime = value;
      }
    }

  }
}
