/*
 * Checks unit conversion and scale lists against fixed numbers: pixels per unit with and without a
 * scale, reciprocal page and data adjustments, and the scale strings of the plain and modified
 * lists.
 */
using System.Linq;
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
            // Feet are 12 × 96 = 1152 pixels, a 0.01 scale makes that 11.52, and 0.96 is 96 ×
            // 0.01.
            Assert.Equal(1152, new Unit_Of_Measure(MeasurementUnit.Feet).PixelsPerUnit, 3);
            Assert.Equal(11.52, new Unit_Of_Measure(MeasurementUnit.Feet, 0.01f).PixelsPerUnit, 3);
            Assert.Equal(0.96, new Unit_Of_Measure(MeasurementUnit.Inches, new ScaleValue(2)).PixelsPerUnit, 3);
            // Centimetres on a page in metres and the other way round: reciprocal factors.
            Assert.Equal(100, new Unit_Of_Measure(MeasurementUnit.Centimeters, MeasurementUnit.Meters, 1f).Adjustment, 6);
            Assert.Equal(0.01, new Unit_Of_Measure(MeasurementUnit.Meters, MeasurementUnit.Centimeters, 1f).Adjustment, 6);
        }

        [Fact]
        public void Scale_Lists()
        {
            Assert.Equal(new[] { "1/1", "1/10", "1/100", "1/1000" }, new ScaleList().Select(s => s.Scale));
            ScaleList modified = new ScaleList(true);
            Assert.Equal(new[] { "1/1", "1/10", "1/100", "1/200", "1/300", "1/400" }, modified.Select(s => s.Scale));
            // Index 4 of the modified list is "1/300", so its value is 1/300 as a float.
            Assert.Equal(1 / 300f, modified[4].Scale_Value, 6);
        }
    }
}
