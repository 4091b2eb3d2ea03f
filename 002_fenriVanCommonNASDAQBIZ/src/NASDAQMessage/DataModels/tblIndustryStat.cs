/*
 * Holds one industry statistics record: identifiers and names, prior and current values with
 * change figures, high and low, accumulated volume and value, open and close values, and a last
 * update time. Each property only reads or writes its own field, and no value is computed from
 * another.
 */
using System;
namespace fenriVan.Common.NASDAQ.BIZ.NASDAQMessage.DataModels
{
  public class tblIndustryStat
  {
    private int _iOrderBookNO;
    private string _sIndustryCode;
    private string _sSymbol;
    private string _sFullName;
    private decimal _nmrPrior;
    private decimal _nmrValue;
    /// <summary>
    /// nmrChange and nmrChangePct are stored, not derived from nmrPrior and nmrValue, so whoever
    /// sets one must set the others to match.
    /// </summary>
    private decimal _nmrChange;
    private decimal _nmrChangePct;
    private decimal _nmrHigh;
    private decimal _nmrLow;
    /// <summary>
    /// A long, so accumulated volume can pass int's 2,147,483,647 limit; it still overflows past
    /// long.MaxValue.
    /// </summary>
    private long _iAccVolume;
    private decimal _nmrAccValue;
    private decimal _dcmOpenValue;
    private decimal _dcmCloseValue;
    /// <summary>
    /// A DateTime left unset holds DateTime.MinValue, not null, so a missing update time cannot be
    /// found by a null check.
    /// </summary>
    private DateTime _dtLastUpdate;

    /// <summary>
    /// Required comes from DataAnnotations, but iOrderBookNO is a non-nullable int that always
    /// holds a value (0 if never set), so a Required check on it passes even when it was never
    /// assigned.
    /// </summary>
    [System.ComponentModel.DataAnnotations.Required]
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

    public string sIndustryCode
    {
      get
      {
        return this._sIndustryCode;
      }
      set
      {
        this._sIndustryCode = value;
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

    public string sFullName
    {
      get
      {
        return this._sFullName;
      }
      set
      {
        this._sFullName = value;
      }
    }

    public decimal nmrPrior
    {
      get
      {
        return this._nmrPrior;
      }
      set
      {
        this._nmrPrior = value;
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

    public decimal nmrChange
    {
      get
      {
        return this._nmrChange;
      }
      set
      {
        this._nmrChange = value;
      }
    }

    public decimal nmrChangePct
    {
      get
      {
        return this._nmrChangePct;
      }
      set
      {
        this._nmrChangePct = value;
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

    public long iAccVolume
    {
      get
      {
        return this._iAccVolume;
      }
      set
      {
        this._iAccVolume = value;
      }
    }

    public decimal nmrAccValue
    {
      get
      {
        return this._nmrAccValue;
      }
      set
      {
        this._nmrAccValue = value;
      }
    }

    public decimal dcmOpenValue
    {
      get
      {
        return this._dcmOpenValue;
      }
      set
      {
        this._dcmOpenValue = value;
      }
    }

    public decimal dcmCloseValue
    {
      get
      {
        return this._dcmCloseValue;
      }
      set
      {
        this._dcmCloseValue = value;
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
