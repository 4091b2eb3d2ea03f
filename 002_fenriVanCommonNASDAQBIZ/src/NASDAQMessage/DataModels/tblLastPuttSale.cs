/*
 * Holds one record with run number, confirm number, order book number, volume, price, board code
 * and last update time, each a plain pass-through to its field.
 */
using System;
namespace fenriVan.Common.NASDAQ.BIZ.NASDAQMessage.DataModels
{
  public class tblLastPuttSale
  {
    private int _iRunNo;
    private long _iConfirmNumber;
    /// <summary>
    /// Typed long here but int in tblAnnouncement and tblIndustryStat, so copying this value into
    /// those needs a cast that can overflow.
    /// </summary>
    private long _iOrderBookNO;
    private long _iVolume;
    private decimal _nmrPrice;
    /// <summary>
    /// A char, so an unset board is '\0' rather than null.
    /// </summary>
    private char _sBoard;
    private DateTime _dtLastUpdate;

    public int iRunNo
    {
      get
      {
        return this._iRunNo;
      }
      set
      {
        this._iRunNo = value;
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

    public char sBoard
    {
      get
      {
        return this._sBoard;
      }
      set
      {
        this._sBoard = value;
      }
    }

    public DateTime dtLastUpdate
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
  }
}
