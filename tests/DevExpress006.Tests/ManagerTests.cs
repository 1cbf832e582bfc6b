/*
 * Checks that Manager.Initialize rejects null and a non-host object with different exceptions, and
 * that Menus and Solution throw until initialization succeeds.
 */
using System;
using DevExpress.SolriNex.VSCore;
using Xunit;

namespace DevExpress006.Tests
{
  public class ManagerTests
  {
    [Fact]
    public void InitializeWantsTheHostsDteAndManagersWaitForIt()
    {
      Assert.Throws<ArgumentNullException>(() => Manager.Initialize(null));
      Assert.Throws<ArgumentException>(() => Manager.Initialize("not the host"));
      Assert.Throws<InvalidOperationException>(() => Manager.Menus);
      Assert.Throws<InvalidOperationException>(() => Manager.Solution);
    }
  }
}
