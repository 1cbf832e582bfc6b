/*
 * Times content providers with a high-resolution timer and feeds the elapsed values into the
 * inherited complexity table under the TimeComplexity section. One shared instance, made on first
 * access to Instance, serves all callers, and StartCalculation and EndCalculation measure one
 * provider at a time.
 */
using DevExpress.ZenmeRix.Win32;

namespace DevExpress.SolriNex.Core
{
  internal class TimeComplexityStorer : ComplexityStorer {
    #region Fields
    private static TimeComplexityStorer _Instance;
    HighResolutionTimer _Timer;
    ContentProvider _ActiveProvider;
    #endregion

    #region Ctor
    protected TimeComplexityStorer()
      : base()
    {
			_Timer = new HighResolutionTimer(false);
    }
    #endregion

    #region Public Methods
    public void StartCalculation(ContentProvider provider) {
      if (_ActiveProvider != null) {
        // Starting again before ending asserts in debug builds, then ends the earlier measurement
        // so it is still recorded.
        System.Diagnostics.Debug.Assert(false);
        EndCalculation();
      }
      _ActiveProvider = provider;
      _Timer.Start();
    }

    public void EndCalculation() {
      double elapsed = _Timer.Stop();
      if (_ActiveProvider == null)
        return;
      SetComplexity(_ActiveProvider.Name, elapsed);
      _ActiveProvider = null;
    }

    public static void SaveData() {
      if (_Instance == null)
        return;
      _Instance.SaveComplexities();
    }
		#endregion

		protected override ComplexityType Type
		{
			get { return ComplexityType.TimeComplexity; }
		}
    #region Public Static Properties
    public static TimeComplexityStorer Instance {
      get {
        if (_Instance == null)
          _Instance = new TimeComplexityStorer();
        return _Instance;
      }
    }
    #endregion
  }
}
