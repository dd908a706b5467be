namespace Sedimentological.Report {

    partial class Panel_Data {

        /// <summary> 
        /// Required designer variable.
        /// </summary>
        private System.ComponentModel.IContainer components;

        /// <summary> 
        /// Clean up any resources being used.
        /// </summary>
        /// <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
        protected override void Dispose(bool disposing) {
            if (disposing && (components != null)) {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Component Designer generated code

        /// <summary> 
        /// Required method for Designer support - do not modify 
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent() {
            this.panel_data_container = new System.Windows.Forms.Panel();
            this.picture_lithology = new System.Windows.Forms.PictureBox();
            this.label_zone_data = new System.Windows.Forms.Label();
            this.label_remarks_data = new System.Windows.Forms.Label();
            this.label_unit_grade_data = new System.Windows.Forms.Label();
            this.label_amount_data = new System.Windows.Forms.Label();
            this.label_position_data = new System.Windows.Forms.Label();
            this.label_occurence_data = new System.Windows.Forms.Label();
            this.label_mineral_max_size_data = new System.Windows.Forms.Label();
            this.label_mineral_type_data = new System.Windows.Forms.Label();
            this.label_composition_data = new System.Windows.Forms.Label();
            this.label_assemblage_data = new System.Windows.Forms.Label();
            this.label_packing_data = new System.Windows.Forms.Label();
            this.label_sorting_data = new System.Windows.Forms.Label();
            this.label_roundness_data = new System.Windows.Forms.Label();
            this.label_pebbles_max_size_data = new System.Windows.Forms.Label();
            this.label_maturity_data = new System.Windows.Forms.Label();
            this.label_colour_data = new System.Windows.Forms.Label();
            this.label_ssf_max_size_data = new System.Windows.Forms.Label();
            this.label_bottom_contact_data = new System.Windows.Forms.Label();
            this.label_grade_data = new System.Windows.Forms.Label();
            this.label_strat_type_data = new System.Windows.Forms.Label();
            this.label_true_thickness_data = new System.Windows.Forms.Label();
            this.label_cba_to_core_axis_data = new System.Windows.Forms.Label();
            this.label_lithology_data = new System.Windows.Forms.Label();
            this.label_strat_designation_data = new System.Windows.Forms.Label();
            this.label_depth_to_bace_cm_data = new System.Windows.Forms.Label();
            this.label_depth_to_base_m_data = new System.Windows.Forms.Label();
            this.label_unit_no_data = new System.Windows.Forms.Label();
            this.panel_data_container.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.picture_lithology)).BeginInit();
            this.SuspendLayout();
            // 
            // panel_data_container
            // 
            this.panel_data_container.Controls.Add(this.picture_lithology);
            this.panel_data_container.Controls.Add(this.label_zone_data);
            this.panel_data_container.Controls.Add(this.label_remarks_data);
            this.panel_data_container.Controls.Add(this.label_unit_grade_data);
            this.panel_data_container.Controls.Add(this.label_amount_data);
            this.panel_data_container.Controls.Add(this.label_position_data);
            this.panel_data_container.Controls.Add(this.label_occurence_data);
            this.panel_data_container.Controls.Add(this.label_mineral_max_size_data);
            this.panel_data_container.Controls.Add(this.label_mineral_type_data);
            this.panel_data_container.Controls.Add(this.label_composition_data);
            this.panel_data_container.Controls.Add(this.label_assemblage_data);
            this.panel_data_container.Controls.Add(this.label_packing_data);
            this.panel_data_container.Controls.Add(this.label_sorting_data);
            this.panel_data_container.Controls.Add(this.label_roundness_data);
            this.panel_data_container.Controls.Add(this.label_pebbles_max_size_data);
            this.panel_data_container.Controls.Add(this.label_maturity_data);
            this.panel_data_container.Controls.Add(this.label_colour_data);
            this.panel_data_container.Controls.Add(this.label_ssf_max_size_data);
            this.panel_data_container.Controls.Add(this.label_bottom_contact_data);
            this.panel_data_container.Controls.Add(this.label_grade_data);
            this.panel_data_container.Controls.Add(this.label_strat_type_data);
            this.panel_data_container.Controls.Add(this.label_true_thickness_data);
            this.panel_data_container.Controls.Add(this.label_cba_to_core_axis_data);
            this.panel_data_container.Controls.Add(this.label_lithology_data);
            this.panel_data_container.Controls.Add(this.label_strat_designation_data);
            this.panel_data_container.Controls.Add(this.label_depth_to_bace_cm_data);
            this.panel_data_container.Controls.Add(this.label_depth_to_base_m_data);
            this.panel_data_container.Controls.Add(this.label_unit_no_data);
            this.panel_data_container.Dock = System.Windows.Forms.DockStyle.Fill;
            this.panel_data_container.Location = new System.Drawing.Point(0, 0);
            this.panel_data_container.Name = "panel_data_container";
            this.panel_data_container.Size = new System.Drawing.Size(1077, 20);
            this.panel_data_container.TabIndex = 89;
            // 
            // picture_lithology
            // 
            this.picture_lithology.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.picture_lithology.Location = new System.Drawing.Point(35, 0);
            this.picture_lithology.Name = "picture_lithology";
            this.picture_lithology.Size = new System.Drawing.Size(34, 19);
            this.picture_lithology.TabIndex = 116;
            this.picture_lithology.TabStop = false;
            // 
            // label_zone_data
            // 
            this.label_zone_data.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.label_zone_data.Location = new System.Drawing.Point(903, 0);
            this.label_zone_data.Name = "label_zone_data";
            this.label_zone_data.Size = new System.Drawing.Size(34, 19);
            this.label_zone_data.TabIndex = 115;
            this.label_zone_data.TextAlign = System.Drawing.ContentAlignment.TopCenter;
            // 
            // label_remarks_data
            // 
            this.label_remarks_data.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.label_remarks_data.Location = new System.Drawing.Point(937, 0);
            this.label_remarks_data.Name = "label_remarks_data";
            this.label_remarks_data.Size = new System.Drawing.Size(139, 19);
            this.label_remarks_data.TabIndex = 114;
            this.label_remarks_data.TextAlign = System.Drawing.ContentAlignment.TopCenter;
            // 
            // label_unit_grade_data
            // 
            this.label_unit_grade_data.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.label_unit_grade_data.Location = new System.Drawing.Point(869, 0);
            this.label_unit_grade_data.Name = "label_unit_grade_data";
            this.label_unit_grade_data.Size = new System.Drawing.Size(34, 19);
            this.label_unit_grade_data.TabIndex = 113;
            this.label_unit_grade_data.TextAlign = System.Drawing.ContentAlignment.TopCenter;
            // 
            // label_amount_data
            // 
            this.label_amount_data.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.label_amount_data.Location = new System.Drawing.Point(835, 0);
            this.label_amount_data.Name = "label_amount_data";
            this.label_amount_data.Size = new System.Drawing.Size(34, 19);
            this.label_amount_data.TabIndex = 112;
            this.label_amount_data.TextAlign = System.Drawing.ContentAlignment.TopCenter;
            // 
            // label_position_data
            // 
            this.label_position_data.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.label_position_data.Location = new System.Drawing.Point(801, 0);
            this.label_position_data.Name = "label_position_data";
            this.label_position_data.Size = new System.Drawing.Size(34, 19);
            this.label_position_data.TabIndex = 111;
            this.label_position_data.TextAlign = System.Drawing.ContentAlignment.TopCenter;
            // 
            // label_occurence_data
            // 
            this.label_occurence_data.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.label_occurence_data.Location = new System.Drawing.Point(767, 0);
            this.label_occurence_data.Name = "label_occurence_data";
            this.label_occurence_data.Size = new System.Drawing.Size(34, 19);
            this.label_occurence_data.TabIndex = 110;
            this.label_occurence_data.TextAlign = System.Drawing.ContentAlignment.TopCenter;
            // 
            // label_mineral_max_size_data
            // 
            this.label_mineral_max_size_data.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.label_mineral_max_size_data.Location = new System.Drawing.Point(733, 0);
            this.label_mineral_max_size_data.Name = "label_mineral_max_size_data";
            this.label_mineral_max_size_data.Size = new System.Drawing.Size(34, 19);
            this.label_mineral_max_size_data.TabIndex = 109;
            this.label_mineral_max_size_data.TextAlign = System.Drawing.ContentAlignment.TopCenter;
            // 
            // label_mineral_type_data
            // 
            this.label_mineral_type_data.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.label_mineral_type_data.Location = new System.Drawing.Point(699, 0);
            this.label_mineral_type_data.Name = "label_mineral_type_data";
            this.label_mineral_type_data.Size = new System.Drawing.Size(34, 19);
            this.label_mineral_type_data.TabIndex = 108;
            this.label_mineral_type_data.TextAlign = System.Drawing.ContentAlignment.TopCenter;
            // 
            // label_composition_data
            // 
            this.label_composition_data.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.label_composition_data.Location = new System.Drawing.Point(665, 0);
            this.label_composition_data.Name = "label_composition_data";
            this.label_composition_data.Size = new System.Drawing.Size(34, 19);
            this.label_composition_data.TabIndex = 107;
            this.label_composition_data.TextAlign = System.Drawing.ContentAlignment.TopCenter;
            // 
            // label_assemblage_data
            // 
            this.label_assemblage_data.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.label_assemblage_data.Location = new System.Drawing.Point(631, 0);
            this.label_assemblage_data.Name = "label_assemblage_data";
            this.label_assemblage_data.Size = new System.Drawing.Size(34, 19);
            this.label_assemblage_data.TabIndex = 106;
            this.label_assemblage_data.TextAlign = System.Drawing.ContentAlignment.TopCenter;
            // 
            // label_packing_data
            // 
            this.label_packing_data.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.label_packing_data.Location = new System.Drawing.Point(597, 0);
            this.label_packing_data.Name = "label_packing_data";
            this.label_packing_data.Size = new System.Drawing.Size(34, 19);
            this.label_packing_data.TabIndex = 105;
            this.label_packing_data.TextAlign = System.Drawing.ContentAlignment.TopCenter;
            // 
            // label_sorting_data
            // 
            this.label_sorting_data.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.label_sorting_data.Location = new System.Drawing.Point(563, 0);
            this.label_sorting_data.Name = "label_sorting_data";
            this.label_sorting_data.Size = new System.Drawing.Size(34, 19);
            this.label_sorting_data.TabIndex = 104;
            this.label_sorting_data.TextAlign = System.Drawing.ContentAlignment.TopCenter;
            // 
            // label_roundness_data
            // 
            this.label_roundness_data.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.label_roundness_data.Location = new System.Drawing.Point(529, 0);
            this.label_roundness_data.Name = "label_roundness_data";
            this.label_roundness_data.Size = new System.Drawing.Size(34, 19);
            this.label_roundness_data.TabIndex = 103;
            this.label_roundness_data.TextAlign = System.Drawing.ContentAlignment.TopCenter;
            // 
            // label_pebbles_max_size_data
            // 
            this.label_pebbles_max_size_data.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.label_pebbles_max_size_data.Location = new System.Drawing.Point(495, 0);
            this.label_pebbles_max_size_data.Name = "label_pebbles_max_size_data";
            this.label_pebbles_max_size_data.Size = new System.Drawing.Size(34, 19);
            this.label_pebbles_max_size_data.TabIndex = 102;
            this.label_pebbles_max_size_data.TextAlign = System.Drawing.ContentAlignment.TopCenter;
            // 
            // label_maturity_data
            // 
            this.label_maturity_data.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.label_maturity_data.Location = new System.Drawing.Point(461, 0);
            this.label_maturity_data.Name = "label_maturity_data";
            this.label_maturity_data.Size = new System.Drawing.Size(34, 19);
            this.label_maturity_data.TabIndex = 101;
            this.label_maturity_data.TextAlign = System.Drawing.ContentAlignment.TopCenter;
            // 
            // label_colour_data
            // 
            this.label_colour_data.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.label_colour_data.Location = new System.Drawing.Point(427, 0);
            this.label_colour_data.Name = "label_colour_data";
            this.label_colour_data.Size = new System.Drawing.Size(34, 19);
            this.label_colour_data.TabIndex = 100;
            this.label_colour_data.TextAlign = System.Drawing.ContentAlignment.TopCenter;
            // 
            // label_ssf_max_size_data
            // 
            this.label_ssf_max_size_data.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.label_ssf_max_size_data.Location = new System.Drawing.Point(393, 0);
            this.label_ssf_max_size_data.Name = "label_ssf_max_size_data";
            this.label_ssf_max_size_data.Size = new System.Drawing.Size(34, 19);
            this.label_ssf_max_size_data.TabIndex = 99;
            this.label_ssf_max_size_data.TextAlign = System.Drawing.ContentAlignment.TopCenter;
            // 
            // label_bottom_contact_data
            // 
            this.label_bottom_contact_data.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.label_bottom_contact_data.Location = new System.Drawing.Point(359, 0);
            this.label_bottom_contact_data.Name = "label_bottom_contact_data";
            this.label_bottom_contact_data.Size = new System.Drawing.Size(34, 19);
            this.label_bottom_contact_data.TabIndex = 98;
            this.label_bottom_contact_data.TextAlign = System.Drawing.ContentAlignment.TopCenter;
            // 
            // label_grade_data
            // 
            this.label_grade_data.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.label_grade_data.Location = new System.Drawing.Point(325, 0);
            this.label_grade_data.Name = "label_grade_data";
            this.label_grade_data.Size = new System.Drawing.Size(34, 19);
            this.label_grade_data.TabIndex = 97;
            this.label_grade_data.TextAlign = System.Drawing.ContentAlignment.TopCenter;
            // 
            // label_strat_type_data
            // 
            this.label_strat_type_data.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.label_strat_type_data.Location = new System.Drawing.Point(273, 0);
            this.label_strat_type_data.Name = "label_strat_type_data";
            this.label_strat_type_data.Size = new System.Drawing.Size(52, 19);
            this.label_strat_type_data.TabIndex = 96;
            this.label_strat_type_data.TextAlign = System.Drawing.ContentAlignment.TopCenter;
            // 
            // label_true_thickness_data
            // 
            this.label_true_thickness_data.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.label_true_thickness_data.Location = new System.Drawing.Point(239, 0);
            this.label_true_thickness_data.Name = "label_true_thickness_data";
            this.label_true_thickness_data.Size = new System.Drawing.Size(34, 19);
            this.label_true_thickness_data.TabIndex = 95;
            this.label_true_thickness_data.TextAlign = System.Drawing.ContentAlignment.TopCenter;
            // 
            // label_cba_to_core_axis_data
            // 
            this.label_cba_to_core_axis_data.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.label_cba_to_core_axis_data.Location = new System.Drawing.Point(205, 0);
            this.label_cba_to_core_axis_data.Name = "label_cba_to_core_axis_data";
            this.label_cba_to_core_axis_data.Size = new System.Drawing.Size(34, 19);
            this.label_cba_to_core_axis_data.TabIndex = 94;
            this.label_cba_to_core_axis_data.TextAlign = System.Drawing.ContentAlignment.TopCenter;
            // 
            // label_lithology_data
            // 
            this.label_lithology_data.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.label_lithology_data.Location = new System.Drawing.Point(171, 0);
            this.label_lithology_data.Name = "label_lithology_data";
            this.label_lithology_data.Size = new System.Drawing.Size(34, 19);
            this.label_lithology_data.TabIndex = 93;
            this.label_lithology_data.TextAlign = System.Drawing.ContentAlignment.TopCenter;
            // 
            // label_strat_designation_data
            // 
            this.label_strat_designation_data.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.label_strat_designation_data.Location = new System.Drawing.Point(137, 0);
            this.label_strat_designation_data.Name = "label_strat_designation_data";
            this.label_strat_designation_data.Size = new System.Drawing.Size(34, 19);
            this.label_strat_designation_data.TabIndex = 92;
            this.label_strat_designation_data.TextAlign = System.Drawing.ContentAlignment.TopCenter;
            // 
            // label_depth_to_bace_cm_data
            // 
            this.label_depth_to_bace_cm_data.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.label_depth_to_bace_cm_data.Location = new System.Drawing.Point(103, 0);
            this.label_depth_to_bace_cm_data.Name = "label_depth_to_bace_cm_data";
            this.label_depth_to_bace_cm_data.Size = new System.Drawing.Size(34, 19);
            this.label_depth_to_bace_cm_data.TabIndex = 91;
            this.label_depth_to_bace_cm_data.TextAlign = System.Drawing.ContentAlignment.TopCenter;
            // 
            // label_depth_to_base_m_data
            // 
            this.label_depth_to_base_m_data.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.label_depth_to_base_m_data.Location = new System.Drawing.Point(69, 0);
            this.label_depth_to_base_m_data.Name = "label_depth_to_base_m_data";
            this.label_depth_to_base_m_data.Size = new System.Drawing.Size(34, 19);
            this.label_depth_to_base_m_data.TabIndex = 90;
            this.label_depth_to_base_m_data.TextAlign = System.Drawing.ContentAlignment.TopCenter;
            // 
            // label_unit_no_data
            // 
            this.label_unit_no_data.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.label_unit_no_data.Location = new System.Drawing.Point(1, 0);
            this.label_unit_no_data.Name = "label_unit_no_data";
            this.label_unit_no_data.Size = new System.Drawing.Size(34, 19);
            this.label_unit_no_data.TabIndex = 88;
            this.label_unit_no_data.TextAlign = System.Drawing.ContentAlignment.TopCenter;
            // 
            // Panel_Data
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.panel_data_container);
            this.Name = "Panel_Data";
            this.Size = new System.Drawing.Size(1077, 20);
            this.panel_data_container.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.picture_lithology)).EndInit();
            this.ResumeLayout(false);

        }

        #endregion

        private System.Windows.Forms.Panel panel_data_container;
        private System.Windows.Forms.PictureBox picture_lithology;
        private System.Windows.Forms.Label label_zone_data;
        private System.Windows.Forms.Label label_remarks_data;
        private System.Windows.Forms.Label label_unit_grade_data;
        private System.Windows.Forms.Label label_amount_data;
        private System.Windows.Forms.Label label_position_data;
        private System.Windows.Forms.Label label_occurence_data;
        private System.Windows.Forms.Label label_mineral_max_size_data;
        private System.Windows.Forms.Label label_mineral_type_data;
        private System.Windows.Forms.Label label_composition_data;
        private System.Windows.Forms.Label label_assemblage_data;
        private System.Windows.Forms.Label label_packing_data;
        private System.Windows.Forms.Label label_sorting_data;
        private System.Windows.Forms.Label label_roundness_data;
        private System.Windows.Forms.Label label_pebbles_max_size_data;
        private System.Windows.Forms.Label label_maturity_data;
        private System.Windows.Forms.Label label_colour_data;
        private System.Windows.Forms.Label label_ssf_max_size_data;
        private System.Windows.Forms.Label label_bottom_contact_data;
        private System.Windows.Forms.Label label_grade_data;
        private System.Windows.Forms.Label label_strat_type_data;
        private System.Windows.Forms.Label label_true_thickness_data;
        private System.Windows.Forms.Label label_cba_to_core_axis_data;
        private System.Windows.Forms.Label label_lithology_data;
        private System.Windows.Forms.Label label_strat_designation_data;
        private System.Windows.Forms.Label label_depth_to_bace_cm_data;
        private System.Windows.Forms.Label label_depth_to_base_m_data;
        private System.Windows.Forms.Label label_unit_no_data;

    }
}
