/*
 * A WinForms user control that draws one row of a borehole log: a swatch plus a strip of bordered
 * cells, filled from one entry of Borehole_Data.Merged_Data. The data constructor stores the
 * requested size, then calls Panel_Data_Resize. That method gets the widths from Calculate_Size,
 * applies them to every child of panel_data_container and calls Sort_Labels to place the cells
 * left to right. The size fields are shared state, so _width must be set before Panel_Data_Resize
 * runs.
 */
using System.Drawing;
using System.Windows.Forms;
using Borehole.Data;

namespace Sedimentological.Report {
    public partial class Panel_Data : UserControl {

        /// <summary>
        /// Pixel widths produced by Calculate_Size and read only by Panel_Data_Resize.
        /// </summary>
        private float _strat_type_width;
        private float _remarks_width;
        private float _column_width;

        /// <summary>
        /// Size given to the constructor; Panel_Data_Resize reads these rather than the control's
        /// current Width and Height.
        /// </summary>
        private int _width;
        private int _height;

        /// <summary>
        /// Builds only the designer layout, with no data and no resize pass.
        /// </summary>
        public Panel_Data() {

            // Initializes UI
            InitializeComponent();
        }

        /// <summary>
        /// index picks the entry in data.Merged_Data; draw_lithology chooses whether the swatch
        /// shows the lithology or the stratigraphy symbol.
        /// </summary>
        public Panel_Data(int index, Borehole_Data data, bool draw_lithology, int width, int height) {

            // Initializes UI
            InitializeComponent();

            this.Width = width;
            _width = width;

            this.Height = height;
            _height = height;

            // Must come after _width is assigned, because Calculate_Size reads it.
            Panel_Data_Resize();

            if (draw_lithology) {
                // An image wins over a plain colour; if neither exists, the swatch keeps its
                // default look.
                if (data.Lithology_Images.Check_Lithology_Image(data.Merged_Data[index].Merged_Lithology))
                    picture_lithology.Image = data.Lithology_Images.Get_Lithology_Image(data.Merged_Data[index].Merged_Lithology);
                else if (data.Lithology_Images.Check_Lithology_Color(data.Merged_Data[index].Merged_Lithology))
                    picture_lithology.BackColor = data.Lithology_Images.Get_Lithology_Color(data.Merged_Data[index].Merged_Lithology);
            }
            else {
                if (data.Stratigraphy_Images.Check_Stratigraphy_Image(data.Merged_Data[index].Merged_Stratigraphy))
                    picture_lithology.Image = data.Stratigraphy_Images.Get_Stratigraphy_Image(data.Merged_Data[index].Merged_Stratigraphy);
                else if (data.Stratigraphy_Images.Check_Stratigraphy_Color(data.Merged_Data[index].Merged_Stratigraphy))
                    picture_lithology.BackColor = data.Stratigraphy_Images.Get_Stratigraphy_Color(data.Merged_Data[index].Merged_Stratigraphy);
            }

            // The int cast truncates toward zero, so a Merged_To of 12.345 shows as 12.
            label_depth_to_base_m_data.Text       = ((int)data.Merged_Data[index].Merged_To).ToString();
            // Shows the fractional part in hundredths, truncated: 12.345 gives remainder 0.345,
            // times 100 is 34.5, shown as 34. Labels not set in this constructor stay empty.
            label_depth_to_bace_cm_data.Text      = ((int)(decimal.Remainder((decimal)data.Merged_Data[index].Merged_To, 1) * 100)).ToString();
            label_strat_designation_data.Text     = data.Merged_Data[index].Merged_Stratigraphy;
            label_lithology_data.Text             = data.Merged_Data[index].Merged_Lithology;
            label_cba_to_core_axis_data.Text      = data.Merged_Data[index].Merged_Geology_Core_Bearing_Angle.ToString();
            label_strat_type_data.Text            = data.Merged_Data[index].Merged_Stratigraphy_No;
            label_colour_data.Text                = data.Merged_Data[index].Merged_Geology_Reef_Color;
            label_zone_data.Text                  = data.Merged_Data[index].Merged_Geology_Reef_Name;
            label_remarks_data.Text               = data.Merged_Data[index].Merged_Geology_Remarks;
        }

        /// <summary>
        /// With width 1077: strat type 52.105, remarks 140.01, and (1077 - 192.115) / 26 = 34.03
        /// per column. The 26 matches the picture box plus the 25 labels other than strat type and
        /// remarks.
        /// </summary>
        private void Calculate_Size(int width, int height) {

            _strat_type_width   = width * 0.04838f;
            _remarks_width      = width * 0.13f;

            _column_width       = (width - (_strat_type_width + _remarks_width)) / 26f;
        }

        public void Panel_Data_Resize() {

            Calculate_Size(_width, _height);

            // Controls are matched by their Name string, so renaming a control in the designer
            // changes which width it gets.
            foreach (Control item in this.panel_data_container.Controls) {

                if (item.Name != "label_strat_type_data" && item.Name != "label_remarks_data") {
                    item.Width = (int)_column_width;
                    
                } else if (item.Name == "label_strat_type_data") {
                    item.Width = (int)_strat_type_width;
                } else if (item.Name == "label_remarks_data") {
                    item.Width = (int)_remarks_width;
                }
            }

            Sort_Labels();
        }

        private void Sort_Labels() {

            
            // When the columns have shrunk to 1 pixel, no cell is moved and the previous positions
            // stay.
            if (label_unit_no_data.Width == 1) 
                return;

            // Resize Activated
            label_unit_no_data.Left = 1;
            // Each cell starts at the previous cell's Right edge, so this chain, not the designer
            // Location values, sets the column order.
            picture_lithology.Left = label_unit_no_data.Right;
            label_depth_to_base_m_data.Left = picture_lithology.Right;
            label_depth_to_bace_cm_data.Left = label_depth_to_base_m_data.Right;
            label_strat_designation_data.Left = label_depth_to_bace_cm_data.Right;
            label_lithology_data.Left = label_strat_designation_data.Right;
            label_cba_to_core_axis_data.Left = label_lithology_data.Right;
            label_true_thickness_data.Left = label_cba_to_core_axis_data.Right;
            label_strat_type_data.Left = label_true_thickness_data.Right;
            label_grade_data.Left = label_strat_type_data.Right;
            label_bottom_contact_data.Left = label_grade_data.Right;
            label_ssf_max_size_data.Left = label_bottom_contact_data.Right;
            label_colour_data.Left = label_ssf_max_size_data.Right;
            label_maturity_data.Left = label_colour_data.Right;
            label_pebbles_max_size_data.Left = label_maturity_data.Right;
            label_roundness_data.Left = label_pebbles_max_size_data.Right;
            label_sorting_data.Left = label_roundness_data.Right;
            label_packing_data.Left = label_sorting_data.Right;
            label_assemblage_data.Left = label_packing_data.Right;
            label_composition_data.Left = label_assemblage_data.Right;
            label_mineral_type_data.Left = label_composition_data.Right;
            label_mineral_max_size_data.Left = label_mineral_type_data.Right;
            label_occurence_data.Left = label_mineral_max_size_data.Right;
            label_position_data.Left = label_occurence_data.Right;
            label_amount_data.Left = label_position_data.Right;
            label_unit_grade_data.Left = label_amount_data.Right;            
            label_zone_data.Left = label_unit_grade_data.Right;
            // Remarks takes whatever width is left, which overrides the width set by the resize
            // pass. With width 1077, zone ends at 937, so remarks is 140 wide and starts at 937.
            label_remarks_data.Width = this.Width - label_zone_data.Right;
            label_remarks_data.Left = this.Width - label_remarks_data.Width;
        }
    }
}
