using Borehole.Calculations;
using Xunit;

namespace Sedimentological.Tests
{
    public class CalculationsTests
    {
        [Fact]
        public void Pixels_Per_Unit()
        {
            Assert.Equal(96, new Unit_Of_Measure(MeasurementUnit.Inches).PixelsPerUnit, 3);
            Assert.Equal(1152, new Unit_Of_Measure(MeasurementUnit.Feet).PixelsPerUnit, 3);
            Assert.Equal(11.52, new Unit_Of_Measure(MeasurementUnit.Feet, 0.01f).PixelsPerUnit, 3);
        }
    }
}
