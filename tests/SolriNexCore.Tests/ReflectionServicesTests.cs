using System.Collections.Generic;
using DevExpress.SolriNex.Core;
using Xunit;
using Assert = Xunit.Assert;

namespace SolriNexCore.Tests
{
    /// <summary>
    /// The debugging list of an object's properties and their values.
    /// </summary>
    public class ReflectionServicesTests
    {
        public ReflectionServicesTests()
        {
            // The host's loader sets up the services reached through the façade.
            SolriNex.SetupServiceManager(new ServiceManager());
        }

        [Fact]
        public void AnObjectWithAnIndexerIsListedByItsOtherProperties()
        {
            List<int> list = new List<int> { 1, 2 };

            string properties = SolriNex.Reflection.GetPropertyValueList(list);

            Assert.Contains("Count = \"2\"", properties);
            Assert.DoesNotContain("Item =", properties);
        }
    }
}
