/*
 * Converts lengths in a chosen measurement unit into screen pixels at a drawing scale. A
 * Unit_Of_Measure stores how many millimeters one unit spans, multiplies that by a fixed
 * pixels-per-millimeter constant to get pixels per unit, and then multiplies by a scale factor
 * given either as a ScaleValue or as a raw float. ScaleValue builds ratios of the form 1/N from a
 * count of zeros and an optional leading digit, and ScaleList fills itself with fixed sets of
 * them. Each constructor sets the unit first, then runs the adjustment, pixel and scale steps in
 * that order, because each step reads the field the previous one wrote.
 */
using System;
using System.Collections.Generic;
using System.Linq;

namespace Borehole.Calculations
{
    public class Unit_Of_Measure
    {
        /// <summary>
        /// 96 pixels per inch divided by 25.4 millimeters per inch; every pixel figure in this
        /// class derives from it.
        /// </summary>
        private const double _pixel_per_mm = 3.779527559;
        public static double Pixels_Per_mm
        {
            get
            {
                return _pixel_per_mm;

            }
        }

        private MeasurementUnit _unit;

        private float _numeric_scale;

        /// <summary>
        /// Filled by CalcUOM; if the unit is none of the six named values, CalcUOM() leaves it at
        /// its default of 0, which makes PixelsPerUnit 0 as well.
        /// </summary>
        private double _adjustment_from_mm;

        /// <summary>
        /// The number of millimeters for every unit
        /// </summary>
        public double Adjustment
        {
            get
            {
                return this._adjustment_from_mm;
            }
        }

        private double _pixels_per_unit;

        //For example, 1 inch has 3.7795*25.4 or 96 pixels Per inch
        //             1 foot has 3.7795*304.8 pixels is 1152 PPU
        public double PixelsPerUnit
        {
            get { return this._pixels_per_unit; }
        }

        /// <summary>
        /// Defaults to ScaleValue(0), which is 1/1 with a factor of 1; only the ScaleValue
        /// constructor replaces it and reads it.
        /// </summary>
        private ScaleValue _scale = new ScaleValue(0);

        /// <summary>
        /// No scale step runs, so pixels per unit stays at scale 1; for example, Inches gives 25.4
        /// × 3.7795 ≈ 96.
        /// </summary>
        public Unit_Of_Measure(MeasurementUnit Unit_Of_Measure)
        {
            this._unit = Unit_Of_Measure;
            this.CalcUOM();
            this.CalcPPU();
        }

        /// <summary>
        /// The scale must be stored before AdjustPPUForScale reads it; with 1/100 and Inches the
        /// result is about 0.96 pixels per inch.
        /// </summary>
        public Unit_Of_Measure(MeasurementUnit Unit_Of_Measure, ScaleValue Scale_Value)
        {
            this._unit = Unit_Of_Measure;
            this._scale = Scale_Value;
            this.CalcUOM();
            this.CalcPPU();
            this.AdjustPPUForScale();

        }

        public Unit_Of_Measure(MeasurementUnit Unit_Of_Measure, float Scale_Value)
        {
            this._unit = Unit_Of_Measure;
            this._numeric_scale = Scale_Value;
            this.CalcUOM();
            this.CalcPPU();
            this.AdjustPPUForScale(Scale_Value);
        }

        /// <summary>
        /// Here Adjustment becomes the page unit's millimeters divided by this unit's millimeters,
        /// not millimeters per unit; for example, unit Feet with page Inches gives 25.4 / 304.8 ≈
        /// 0.0833, so PixelsPerUnit ≈ 0.315 before scaling.
        /// </summary>
        public Unit_Of_Measure(MeasurementUnit Unit_Of_Measure, MeasurementUnit Page_Unit_Of_Measure, float Scale_Value)
        {
            this._unit = Unit_Of_Measure;
            this._numeric_scale = Scale_Value;
            this.CalcUOM(Page_Unit_Of_Measure);
            this.CalcPPU();
            this.AdjustPPUForScale(Scale_Value);
        }

        /// <summary>
        /// Sets the adjustment as a value in millimeters (so every adjustment is from a common basis)
        /// </summary>
        private void CalcUOM()
        {
            switch (this._unit)
            {
                case MeasurementUnit.Millimeters:
                    this._adjustment_from_mm = 1;
                    break;
                case MeasurementUnit.Centimeters:
                    this._adjustment_from_mm = 10;
                    break;
                case MeasurementUnit.Meters:
                    this._adjustment_from_mm = 1000;
                    break;
                case MeasurementUnit.Inches:
                    this._adjustment_from_mm = 25.4;
                    break;
                case MeasurementUnit.Feet:
                    this._adjustment_from_mm = 304.8;
                    break;
                case MeasurementUnit.Yards:
                    this._adjustment_from_mm = 914.4;
                    break;
                default:
                    break;
            }
        }

        private void CalcUOM(MeasurementUnit uom)
        {
            double _adjustment = 1;
            switch (uom)
            {
                case MeasurementUnit.Millimeters:
                    _adjustment = 1;
                    break;
                case MeasurementUnit.Centimeters:
                    _adjustment = 10;
                    break;
                case MeasurementUnit.Meters:
                    _adjustment = 1000;
                    break;
                case MeasurementUnit.Inches:
                    _adjustment = 25.4;
                    break;
                case MeasurementUnit.Feet:
                    _adjustment = 304.8;
                    break;
                case MeasurementUnit.Yards:
                    _adjustment = 914.4;
                    break;
                default:
                    break;
            }
            switch (this._unit)
            {
                case MeasurementUnit.Millimeters:
                    this._adjustment_from_mm = 1;
                    break;
                case MeasurementUnit.Centimeters:
                    this._adjustment_from_mm = 10;
                    break;
                case MeasurementUnit.Meters:
                    this._adjustment_from_mm = 1000;
                    break;
                case MeasurementUnit.Inches:
                    this._adjustment_from_mm = 25.4;
                    break;
                case MeasurementUnit.Feet:
                    this._adjustment_from_mm = 304.8;
                    break;
                case MeasurementUnit.Yards:
                    this._adjustment_from_mm = 914.4;
                    break;
                default:
                    break;
            }

            // Both unequal branches divide the page factor by this unit's factor, so only equality
            // changes the result; when the units match, the page factor is kept as is, e.g. Meters
            // with Meters gives 1000.
            if (uom > this._unit)
            {
                this._adjustment_from_mm = (_adjustment / this._adjustment_from_mm);
            }
            else if (uom < this._unit)
            {
                this._adjustment_from_mm = (_adjustment / this._adjustment_from_mm);
            }
            else
            {
                this._adjustment_from_mm = _adjustment;
            }

        }
        /// <summary>
        /// Calculates the number of pixel per unit of measurement at a scale of 1
        /// So, at a scale of 1 - there are 96 pixels per inch
        /// Or 1152 pixels per foot
        /// </summary>
        private void CalcPPU()
        {
            // Must run after CalcUOM, since it reads the adjustment; for example, Feet gives 304.8
            // × 3.7795 ≈ 1152.
            this._pixels_per_unit = (this._adjustment_from_mm * _pixel_per_mm);
        }

        /// <summary>
        /// Adjusts the number of pixels per unit of measure by a scale factor
        /// </summary>
        private void AdjustPPUForScale()
        {
            this._pixels_per_unit *= this._scale.Scale_Value;
        }
        /// <summary>
        /// overload for doing calculations with a float value
        /// </summary>
        /// <param name="Numeric_Scale">The actual value of the scale as a floating point. For instance, 1/12th is equal to .0833 (1/.0833 = 12)</param>
        private void AdjustPPUForScale(float Numeric_Scale)
        {
            // Each constructor calls this once after CalcPPU; a second call would multiply the
            // factor in again.
            this._pixels_per_unit *= Numeric_Scale;
        }
    }

    public class ScaleValue
    {
        private float _value;
        public string Scale
        {
            get { return this._value_name; }
        }
        public float Scale_Value
        {
            get { return this._value; }
        }
        private string _value_name = String.Empty;
        private int _starting_value = 1;

        /// <summary>
        /// Appends one zero per multiplier step to the digit 1 and parses the result: multiplier 2
        /// builds "100", naming the scale "1/100" with value 0.01, while zero or a negative
        /// multiplier gives 1/1.
        /// </summary>
        public ScaleValue(int multiplier)
        {
            string _val = _starting_value.ToString();
            for (int i = 0; i < multiplier; i++)
            {
                _val += "0";
            }
            this._value_name = "1/" + _val;
            this._value = 1 / float.Parse(_val);
        }

        /// <summary>
        /// Works like the other constructor, but the leading digits come from the modifier:
        /// multiplier 2 and modifier 3 build "300", giving the name "1/300" and the value ≈
        /// 0.00333.
        /// </summary>
        public ScaleValue(int multiplier, float modifier)
        {
            string _val = (_starting_value * modifier).ToString();
            for (int i = 0; i < multiplier; i++)
            {
                _val += "0";
            }
            this._value_name = "1/" + _val;
            this._value = 1 / float.Parse(_val);
        }
    }

    public class ScaleList : List<ScaleValue>
    {
        /// <summary>
        /// Holds 1/1, 1/10, 1/100 and 1/1000, in that order.
        /// </summary>
        public ScaleList()
        {
            for (int i = 0; i < 4; i++)
            {
                this.Add(new ScaleValue(i));
            }
        }

        /// <summary>
        /// The flag's value is not read; this overload yields 1/1, 1/10 and 1/100, then 1/200,
        /// 1/300 and 1/400, since indexes 3 to 5 all use two zeros with leading digits 2, 3 and 4.
        /// </summary>
        public ScaleList(bool modified)
        {
            for (int i = 0; i < 6; i++)
            {
                if (i == 3)
                {
                    this.Add(new ScaleValue(i - 1, 2));
                }
                else if (i == 4)
                {
                    this.Add(new ScaleValue(i - 2, 3));
                }
                else if (i == 5)
                {
                    this.Add(new ScaleValue(i - 3, 4));
                }
                else
                {
                    this.Add(new ScaleValue(i, 1));
                }
            }


        }

        private void test()
        {
        }


    }

    public class Controller
    {
        public Controller(double Scale)
        {
        }
    }

    /// <summary>
    /// These six members are the only values the CalcUOM switches handle; any other cast value
    /// falls to the default case and leaves the adjustment unchanged.
    /// </summary>
    public enum MeasurementUnit
    {
        Millimeters,
        Centimeters,
        Meters,
        Inches,
        Feet,
        Yards
    }
}
