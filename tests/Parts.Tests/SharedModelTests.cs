/*
 * Tests two ordering rules from the shared library: strings from
 * clsSharedUtilities.VersionToString must sort as version numbers under a case-insensitive culture
 * comparison, and ClsActionComparer must sort actions by ascending Order.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using BellaTroShared;
using Xunit;

namespace BellaTroParts.Tests
{
    public class SharedModelTests
    {
        [Fact]
        public void VersionToStringOrdersAsVersions()
        {
            string[] versions = { "1.10", "", "1.9", "2.0", "1.9.1" };

            IEnumerable<string> sorted = versions.OrderBy(v => clsSharedUtilities.VersionToString(v), StringComparer.CurrentCultureIgnoreCase);

            // Expects 1.10 after 1.9.1, which is numeric rather than textual order, with the empty
            // version first.
            Assert.Equal(new[] { "", "1.9", "1.9.1", "1.10", "2.0" }, sorted);
        }

        [Fact]
        public void ActionComparerOrdersActionsByTheirOrder()
        {
            List<clsAction> actions = new List<clsAction> { new clsAction { Order = 3 }, new clsAction { Order = 1 }, new clsAction { Order = 2 } };

            actions.Sort(new ClsActionComparer());

            Assert.Equal(new[] { 1, 2, 3 }, actions.Select(a => a.Order));
        }
    }
}
