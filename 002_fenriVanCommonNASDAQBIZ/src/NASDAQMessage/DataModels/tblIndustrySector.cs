/*
 * Holds one sector and industry pairing as seven string properties, each a plain pass-through to
 * its private field.
 */
namespace fenriVan.Common.NASDAQ.BIZ.NASDAQMessage.DataModels
{
  public class tblIndustrySector
  {
    /// <summary>
    /// Every field is a string that starts as null; setters store values exactly as given, with no
    /// trimming, case change or empty check, so codes compare as raw text.
    /// </summary>
    private string _sSectorCode;
    private string _sSectorSymbol;
    private string _sSectorFullname;
    /// <summary>
    /// Sector and industry values sit side by side in one object; nothing checks that the industry
    /// code belongs to the sector code.
    /// </summary>
    private string _sIndustryCode;
    private string _sIndustrySymbol;
    private string _sIndustryFullname;
    private string _sThaiName;

    public string sSectorCode
    {
      get
      {
        return this._sSectorCode;
      }
      set
      {
        this._sSectorCode = value;
      }
    }

    public string sSectorSymbol
    {
      get
      {
        return this._sSectorSymbol;
      }
      set
      {
        this._sSectorSymbol = value;
      }
    }

    public string sSectorFullname
    {
      get
      {
        return this._sSectorFullname;
      }
      set
      {
        this._sSectorFullname = value;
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

    public string sIndustrySymbol
    {
      get
      {
        return this._sIndustrySymbol;
      }
      set
      {
        this._sIndustrySymbol = value;
      }
    }

    public string sIndustryFullname
    {
      get
      {
        return this._sIndustryFullname;
      }
      set
      {
        this._sIndustryFullname = value;
      }
    }

    public string sThaiName
    {
      get
      {
        return this._sThaiName;
      }
      set
      {
        this._sThaiName = value;
      }
    }
  }
}
