/*
 * Keeps per-provider cost figures keyed by name and persists them in decoupled storage under the
 * IDE category and ProviderComplexity page, in one section per complexity type. The constructor
 * loads saved figures, and Dispose, also reached from the finalizer, writes the whole table back.
 * Numbers are parsed and written with the invariant culture so saved text reads back the same
 * under any locale.
 */
using System;
using System.Collections;
using System.Globalization;
using DevExpress.SolriNex.Core;
using DevExpress.ZenmeRix.Win32;

namespace DevExpress.SolriNex.Core {
  internal enum ComplexityType {
    SizeComplexity,
    TimeComplexity
  }

  internal abstract class ComplexityStorer : IDisposable {
    #region Constants
    const double NUM_SlowTime = 0.1; 
    #endregion
    string _Category; 
    string _Page;
    Hashtable _Complexities;
    IFormatProvider _FormatProvider;

    #region Ctor
    /// <summary>
    /// ReadComplexities reads the abstract Type here, so a subclass Type must not depend on fields
    /// its own constructor sets.
    /// </summary>
    protected ComplexityStorer() 
    {
      this._Category = "IDE";
      this._Page = "ProviderComplexity";
      this._FormatProvider = CultureInfo.InvariantCulture;
      this._Complexities = new Hashtable();      
      ReadComplexities();
    }
    
    ~ComplexityStorer() {
      Dispose();
    }
    #endregion
    #region Metthods
    private bool ShouldStoreComplexity(double value) {
      return value >= NUM_SlowTime;
    }

    protected void ReadComplexities()
    {
      using (DecoupledStorage storage = new DecoupledStorage(_Category, _Page))
      {
				string complexityType = Type.ToString();
        string[] keys = storage.GetKeys(complexityType);
        if (keys == null || keys.Length == 0)
          return;
        for (int index = 0, count = keys.Length; index < count; ++index)
        {
          string name = keys[index];
          string strValue = storage.ReadString(complexityType, name, "0");
          // A stored string that is not a number makes Parse throw and aborts construction.
          double value = Double.Parse(strValue, _FormatProvider);
          SetComplexity(name, value);
        }
      }      
    }
    
    protected void SaveComplexities() {
      using (DecoupledStorage storage = new DecoupledStorage (_Category, _Page))
      {
        string complexityType = Type.ToString();
        foreach (DictionaryEntry entry in _Complexities)
        {
					string name = (string)entry.Key;
          double value = (double)entry.Value;
          storage.WriteString(complexityType, name, value.ToString(_FormatProvider));  
        }        
      }
    }

		protected abstract ComplexityType Type { get; }
    #endregion
    #region IDisposable Members
    public void Dispose() {
      SaveComplexities();
      GC.SuppressFinalize(this);
    }
    #endregion

    #region Public Methods
    public double GetComplexity(ContentProvider provider, double defaultValue) {
      if (provider == null || _Complexities == null || !_Complexities.ContainsKey(provider.Name))
        return defaultValue;
      return (double)_Complexities[provider.Name];
    }
    
    /// <summary>
    /// Values under 0.1 and null names are ignored; a repeat is averaged with the stored value,
    /// e.g. 0.4 then 0.2 gives 0.3, then 0.6 gives 0.45, so the latest sample always weighs half.
    /// </summary>
    public void SetComplexity(string providerName, double value) {
      if (providerName == null || !ShouldStoreComplexity(value))
        return;
      if (_Complexities.ContainsKey(providerName)) {
        double currentValue = (double)_Complexities[providerName];
        _Complexities[providerName] = ((currentValue + value) / 2);
      } else
        _Complexities.Add(providerName, value);
    }
    #endregion
  }
}
