using System;
using System.Drawing;
using Infragistics.Win;
using Xunit;

namespace Parts.Tests
{
    public class NoFocusRectTests
    {
        [Fact]
        public void SmartMatchNoFocusRect_TakesOverTheFocusPhaseAfterItIsDrawn()
        {
            // The class is internal to its part; the program reaches it only as a draw filter.
            var type = Type.GetType("BQPTSmartMatch2013.NoFocusRect, BQPTSmartMatch2013", true);
            var filter = (IUIElementDrawFilter)Activator.CreateInstance(type, true);
            var drawParams = new UIElementDrawParams(new UIElement(new Rectangle(0, 0, 10, 10)), null, Color.Empty);
            Assert.Equal(DrawPhase.AfterDrawFocus, filter.GetPhasesToFilter(ref drawParams));
            Assert.True(filter.DrawElement(DrawPhase.AfterDrawFocus, ref drawParams));
        }
    }
}
