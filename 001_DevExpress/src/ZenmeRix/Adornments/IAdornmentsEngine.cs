namespace DevExpress.ZenmeRix.Adornments
{
  /// <summary>
  /// The editor host's adornments engine: it makes adornments and frames and redraws a holder's
  /// adornments. The host sets it on AdornmentServices.Engine.
  /// </summary>
  public interface IAdornmentsEngine
  {
    void Update(IAdornmentsHolder holder);
    AdornmentFactory AdornmentFactory { get; }
    BindingManager BindingManager { get; }
  }
}
