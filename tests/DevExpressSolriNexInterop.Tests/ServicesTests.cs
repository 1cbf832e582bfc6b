/*
 * Checks that Services.Start with null throws nothing, calling Services.Stop in a finally block
 * even if it does.
 */
using System;
using DevExpress.SolriNex.Interop;
using Xunit;

namespace DevExpressSolriNexInterop.Tests
{
  public class ServicesTests
  {
    [Fact]
    public void StartWithAnEnvironmentThatIsNoServiceProviderOnlyLogs()
    {
      try
      {
        Assert.Null(Record.Exception(() => Services.Start(null)));
      }
      finally
      {
        Services.Stop();
      }
    }
  }
}
