/*
 * Shows borehole data one page at a time as a Report control on a white panel sized to the chosen
 * paper, and prints every page as a bitmap. Load fills the borehole and paper combo boxes. The
 * paper handler sets how many data items fit on a page. The borehole handler loads Borehole_Data
 * and counts the pages, and the page handler builds the Report for one slice of items. Print walks
 * all pages through Get_Image and sends each one to the printer. The handlers share _reports,
 * _page_items, _pages and _paper, and Main runs the form's message loop on a thread of its own.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Printing;
using System.Windows.Forms;
using System.Collections.Generic;
using Sedimentological.Report;
using Borehole.Library;
using Borehole.Data;

namespace Sedimentological.Container
{
    public class Report_Container_Form : Form
    {
        private System.ComponentModel.IContainer components;
        private Sedimentological.Report.Report report1;
        private System.Windows.Forms.ToolStrip toolStrip1;
        private System.Windows.Forms.ToolStripLabel toolstrip_label_borehole_id;
        private System.Windows.Forms.ToolStripComboBox toolstrip_combo_borehole;
        private System.Windows.Forms.ToolStripLabel toolstrip_label_paper_size;
        private System.Windows.Forms.ToolStripComboBox toolstrip_combo_paper_size;
        private System.Windows.Forms.ToolStripButton toolstrip_button_print;
        private System.Windows.Forms.ToolStripLabel toolstrip_label_back;
        private System.Windows.Forms.ToolStripComboBox toolstrip_combo_pages;
        private System.Windows.Forms.ToolStripLabel toolstrip_label_forward;
        private System.Windows.Forms.ToolStripLabel toolstrip_label_pages;
        private System.Windows.Forms.ToolStripLabel toolstrip_label_debug;
        private PrintDocument _print_document;

        /// <summary>
        /// Static, so every instance of this form shares the same panel; InitializeComponent
        /// creates it again each time it runs.
        /// </summary>
        public static Panel panel_paper;

        public Borehole_Data _borehole_data;

        /// <summary>
        /// Each handler that fills this list clears it first and then adds one Report, so index 0
        /// is the report on show.
        /// </summary>
        public List<Report.Report> _reports = new List<Report.Report>();

        public Borehole_ID_List _borehole_id_list = new Borehole_ID_List();
        public PaperSizes _paper_sizes = new PaperSizes();

        /// <summary>
        /// Page count for the loaded borehole, derived from Merged_Data.Count and _page_items.
        /// </summary>
        public int _pages;
        /// <summary>
        /// Data items per page, set only by the paper handler; it starts at 0 until a paper size is
        /// chosen.
        /// </summary>
        public int _page_items;
        /// <summary>
        /// One-based number of the last page shown or printed.
        /// </summary>
        public int _current_page;
        public string _paper = string.Empty;
        public Bitmap _image;

        System.Threading.Thread thread_proc;

        /// <summary>
        /// Clean up any resources being used.
        /// </summary>
        /// <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Windows Form Designer generated code

        /// <summary>
        /// Required method for Designer support - do not modify
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(Report_Container_Form));
            panel_paper = new System.Windows.Forms.Panel();
            this.report1 = new Sedimentological.Report.Report();
            this.toolStrip1 = new System.Windows.Forms.ToolStrip();
            this.toolstrip_label_borehole_id = new System.Windows.Forms.ToolStripLabel();
            this.toolstrip_combo_borehole = new System.Windows.Forms.ToolStripComboBox();
            this.toolstrip_label_paper_size = new System.Windows.Forms.ToolStripLabel();
            this.toolstrip_combo_paper_size = new System.Windows.Forms.ToolStripComboBox();
            this.toolstrip_label_pages = new System.Windows.Forms.ToolStripLabel();
            this.toolstrip_label_back = new System.Windows.Forms.ToolStripLabel();
            this.toolstrip_combo_pages = new System.Windows.Forms.ToolStripComboBox();
            this.toolstrip_label_forward = new System.Windows.Forms.ToolStripLabel();
            this.toolstrip_button_print = new System.Windows.Forms.ToolStripButton();
            this.toolstrip_label_debug = new System.Windows.Forms.ToolStripLabel();
            _print_document = new System.Drawing.Printing.PrintDocument();
            panel_paper.SuspendLayout();
            this.toolStrip1.SuspendLayout();
            this.SuspendLayout();
            // 
            // panel_paper
            // 
            panel_paper.BackColor = System.Drawing.Color.White;
            panel_paper.Controls.Add(this.report1);
            panel_paper.Location = new System.Drawing.Point(13, 26);
            panel_paper.Name = "panel_paper";
            panel_paper.Size = new System.Drawing.Size(1086, 635);
            panel_paper.TabIndex = 0;
            // 
            // report1
            // 
            this.report1.BackColor = System.Drawing.Color.White;
            this.report1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.report1.Font = new System.Drawing.Font("Calibri", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.report1.Location = new System.Drawing.Point(4, 4);
            this.report1.Name = "report1";
            this.report1.Paper = "A4";
            this.report1.Size = new System.Drawing.Size(1075, 624);
            this.report1.TabIndex = 0;
            // 
            // toolStrip1
            // 
            this.toolStrip1.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            toolstrip_label_borehole_id,
            toolstrip_combo_borehole,
            toolstrip_label_paper_size,
            toolstrip_combo_paper_size,
            toolstrip_label_pages,
            toolstrip_label_back,
            toolstrip_combo_pages,
            toolstrip_label_forward,
            toolstrip_button_print,
            toolstrip_label_debug});
            this.toolStrip1.Location = new System.Drawing.Point(0, 0);
            this.toolStrip1.Name = "toolStrip1";
            this.toolStrip1.Size = new System.Drawing.Size(1104, 25);
            this.toolStrip1.TabIndex = 1;
            this.toolStrip1.Text = "toolStrip1";
            // 
            // toolstrip_label_borehole_id
            // 
            this.toolstrip_label_borehole_id.Name = "toolstrip_label_borehole_id";
            this.toolstrip_label_borehole_id.Size = new System.Drawing.Size(100, 22);
            this.toolstrip_label_borehole_id.Text = "Select a Borehole:";
            // 
            // toolstrip_combo_borehole
            // 
            this.toolstrip_combo_borehole.Name = "toolstrip_combo_borehole";
            this.toolstrip_combo_borehole.Size = new System.Drawing.Size(121, 25);
            this.toolstrip_combo_borehole.SelectedIndexChanged += new System.EventHandler(this.toolstrip_combo_borehole_SelectedIndexChanged);
            // 
            // toolstrip_label_paper_size
            // 
            this.toolstrip_label_paper_size.Name = "toolstrip_label_paper_size";
            this.toolstrip_label_paper_size.Size = new System.Drawing.Size(63, 22);
            this.toolstrip_label_paper_size.Text = "Paper Size:";
            // 
            // toolstrip_combo_paper_size
            // 
            this.toolstrip_combo_paper_size.Name = "toolstrip_combo_paper_size";
            this.toolstrip_combo_paper_size.Size = new System.Drawing.Size(121, 25);
            this.toolstrip_combo_paper_size.SelectedIndexChanged += new System.EventHandler(this.toolstrip_combo_paper_size_SelectedIndexChanged);
            // 
            // toolstrip_label_pages
            // 
            this.toolstrip_label_pages.Name = "toolstrip_label_pages";
            this.toolstrip_label_pages.Size = new System.Drawing.Size(36, 22);
            this.toolstrip_label_pages.Text = "Page:";
            // 
            // toolstrip_label_back
            // 
            this.toolstrip_label_back.Enabled = false;
            this.toolstrip_label_back.Name = "toolstrip_label_back";
            this.toolstrip_label_back.Size = new System.Drawing.Size(23, 22);
            this.toolstrip_label_back.Text = "<<";
            // 
            // toolstrip_combo_pages
            // 
            this.toolstrip_combo_pages.Name = "toolstrip_combo_pages";
            this.toolstrip_combo_pages.Size = new System.Drawing.Size(121, 25);
            this.toolstrip_combo_pages.SelectedIndexChanged += new System.EventHandler(this.toolstrip_combo_pages_SelectedIndexChanged);
            // 
            // toolstrip_label_forward
            // 
            this.toolstrip_label_forward.Enabled = false;
            this.toolstrip_label_forward.Name = "toolstrip_label_forward";
            this.toolstrip_label_forward.Size = new System.Drawing.Size(23, 22);
            this.toolstrip_label_forward.Text = ">>";
            // 
            // toolstrip_button_print
            // 
            this.toolstrip_button_print.Image = ((System.Drawing.Image)(resources.GetObject("toolstrip_button_print.Image")));
            this.toolstrip_button_print.ImageTransparentColor = System.Drawing.Color.Magenta;
            this.toolstrip_button_print.Name = "toolstrip_button_print";
            this.toolstrip_button_print.Size = new System.Drawing.Size(52, 22);
            this.toolstrip_button_print.Text = "Print";
            this.toolstrip_button_print.Click += new System.EventHandler(this.toolstrip_button_print_Click);
            // 
            // toolstrip_label_debug
            // 
            this.toolstrip_label_debug.Name = "toolstrip_label_debug";
            this.toolstrip_label_debug.Size = new System.Drawing.Size(0, 22);
            // 
            // Report_Container_Form
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(1104, 666);
            this.Controls.Add(this.toolStrip1);
            this.Controls.Add(panel_paper);
            this.Name = "Report_Container_Form";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.WindowState = System.Windows.Forms.FormWindowState.Maximized;
            this.Load += new System.EventHandler(this.Report_Container_Form_Load);
            panel_paper.ResumeLayout(false);
            this.toolStrip1.ResumeLayout(false);
            this.toolStrip1.PerformLayout();
            this.ResumeLayout(false);
            this.PerformLayout();
        }
        #endregion

        public Report_Container_Form()
        {
            InitializeComponent();
            
        }

        private void Report_Container_Form_Load(object sender, EventArgs e)
        {
            foreach (Borehole_ID borehole in _borehole_id_list)
            {
                toolstrip_combo_borehole.Items.Add(borehole.Boreholename);
            }

            foreach (Borehole.Library.PaperSize size in _paper_sizes)
            {
                toolstrip_combo_paper_size.Items.Add(size.Paper_String);
            }

            // Setting SelectedIndex raises the paper handler, which sets _page_items before any
            // borehole can be chosen.
            toolstrip_combo_paper_size.SelectedIndex = 2;

            _paper_sizes.Switch();

            // Overrides the panel size and _paper that the paper handler just set, so the view
            // starts at A3.
            panel_paper.Size = _paper_sizes.Get_Size("A3");
            _paper = "A3";

            panel_paper.Location = new Point(5, toolStrip1.Bottom + 5);

            // Turns off the cross-thread access checks on controls, because Main starts this form
            // on a thread other than its own.
            CheckForIllegalCrossThreadCalls = false;
        }

        /// <summary>
        /// Rebuilds the Report for the zero-based page index and returns its image. For example,
        /// index 2 with 15 items per page starts at item 30 and is labelled page 3.
        /// </summary>
        public Bitmap Get_Image(int index)
        {
            panel_paper.Controls.Clear();
            _current_index = index;

            _reports[0].Dispose();
            _reports.Clear();

            _reports.Add(new Report.Report(
                _borehole_data, 
                _current_index * _page_items, 
                _current_index + 1, 
                _pages, 
                _paper));

            panel_paper.Controls.Add(_reports[0]);

            // Layout and refresh are forced here so that the new control is painted before
            // DrawToBitmap copies it.
            SuspendLayout();
            _reports[0].Visible = true;
            Focus();
            TopMost = true;
            PerformLayout();
            Refresh();

            toolstrip_combo_pages.Focus();

            Bitmap image = new Bitmap(_reports[0].Width, _reports[0].Height);
            _reports[0].DrawToBitmap(
                image,
                new Rectangle(
                    0,
                    0,
                    image.Width,
                    image.Height
                    )
                );
            // Turns the image 90 degrees clockwise, to suit the landscape page that Print sets up.
            image.RotateFlip(RotateFlipType.Rotate90FlipNone);

            return image;
        }

        private void toolstrip_combo_borehole_SelectedIndexChanged(object sender, EventArgs e)
        {
            foreach (Control control in panel_paper.Controls)
            {
                if (control.GetType() == Type.GetType("Sedimentological.Report.Report"))
                {
                    panel_paper.Controls.Remove(control);
                    control.Dispose();
                }
            }

            _reports.Clear();
            // Loads the data for the borehole named by the selected combo text.
            _borehole_data = new Borehole_Data(toolstrip_combo_borehole.SelectedItem.ToString());

            panel_paper.Controls.Remove(report1);

            // Rounds up. For example, 40 items at 15 per page gives 40/15 = 2 with a remainder of
            // 10, so there are 3 pages.
            _pages = _borehole_data.Merged_Data.Count / _page_items;
            if (decimal.Remainder(_borehole_data.Merged_Data.Count, _page_items) > 0)
            {
                _pages++;
            }
            
            toolstrip_combo_pages.Items.Clear();

            // The page combo holds the one-based numbers 1 to _pages. Changing its selection
            // raises the page handler.
            for (int i = 0; i < _pages; i++)
            {
                toolstrip_combo_pages.Items.Add(i + 1);
            }

            // Shows the first page, starting at item 0, on the paper size currently selected.
            _reports.Add(new Report.Report(_borehole_data, 0, 1, _pages, toolstrip_combo_paper_size.SelectedItem.ToString()));
            panel_paper.Controls.Clear();
            panel_paper.Controls.Add(_reports[0]);
            panel_paper.Controls[0].Visible = true;
        }

        private void toolstrip_combo_paper_size_SelectedIndexChanged(object sender, EventArgs e)
        {
            // Maps each paper size to a number of items per page. A size with no case keeps the
            // previous _page_items.
            switch (toolstrip_combo_paper_size.SelectedItem.ToString())
            {
                case "A5":
                    _page_items = 5;
                    break;
                case "A4":
                    _page_items = 15;
                    break;
                case "A3":
                    _page_items = 25;
                    break;
                case "A2":
                    _page_items = 35;
                    break;
                case "A1":
                    _page_items = 45;
                    break;
                case "A0":
                    _page_items = 55;
                    break;
                default:
                    break;
            }

            _paper = toolstrip_combo_paper_size.SelectedItem.ToString();
            panel_paper.Size = _paper_sizes.Get_Size(toolstrip_combo_paper_size.SelectedItem.ToString());

            foreach (Report.Report report in _reports)
            {
                report.Paper = toolstrip_combo_paper_size.SelectedItem.ToString();
                // Reports are kept 55 pixels smaller than the panel in each direction.
                report.Size = new Size(panel_paper.Width - 55, panel_paper.Height - 55);
            }
            
            // Pages are recounted only once a borehole has been loaded. Before that, only the size
            // changes.
            if (_borehole_data != null)
            {
                _pages = _borehole_data.Merged_Data.Count / _page_items;

                if (decimal.Remainder(_borehole_data.Merged_Data.Count, _page_items) > 0)
                {
                    _pages++;
                }

                toolstrip_combo_pages.Items.Clear();

                for (int i = 0; i < _pages; i++)
                {
                    toolstrip_combo_pages.Items.Add(i + 1);
                }
            }
        }

        private void toolstrip_combo_pages_SelectedIndexChanged(object sender, EventArgs e)
        {
            _reports.Clear();
            // The start item is the selected index times _page_items, and the page label is that
            // index plus one.
            _reports.Add(new Report.Report(_borehole_data, toolstrip_combo_pages.SelectedIndex * _page_items, toolstrip_combo_pages.SelectedIndex + 1, _pages, toolstrip_combo_paper_size.SelectedItem.ToString()));

            if (panel_paper.Controls.Count > 0)
            {
                // The old report is taken out of the panel and disposed before the new one is
                // added, so only one report sits in the panel.
                Control previous = panel_paper.Controls[0];
                panel_paper.Controls.RemoveAt(0);
                previous.Dispose();
            }

            panel_paper.Controls.Add(_reports[0]);

            panel_paper.Controls[0].Visible = true;

            _current_page = toolstrip_combo_pages.SelectedIndex + 1;
        }

        private void toolstrip_button_print_Click(object sender, EventArgs e)
        {
            int viewed_index = toolstrip_combo_pages.SelectedIndex;
            panel_paper.Controls.Clear();
            Print();
            // After Print, _current_page holds the last page printed, so this selection raises the
            // page handler and rebuilds that page.
            toolstrip_combo_pages.SelectedIndex = _current_page - 1;
            // Print leaves its last page on show: the page viewed before it is chosen again.
            if (viewed_index >= 0)
                toolstrip_combo_pages.SelectedIndex = viewed_index;
        }

        /// <summary>
        /// Draws the prepared _image once and ends the job, so each Print call produces a single
        /// page.
        /// </summary>
        public void _print_document_PrintPage(System.Object sender, System.Drawing.Printing.PrintPageEventArgs e)
        {
            e.Graphics.DrawImage(_image, 10, 10);          
            e.HasMorePages = false;
        }

        public void Print()
        {
            // A new PrintDocument is set up for each Print run, with landscape orientation and the
            // paper dimensions taken from _paper_sizes.
            PrintDocument print_document = new PrintDocument();
            print_document.PrintPage += new PrintPageEventHandler(_print_document_PrintPage);

            print_document.DefaultPageSettings.Landscape = true;

            print_document.DefaultPageSettings.PaperSize = new System.Drawing.Printing.PaperSize(
                _paper, 
                _paper_sizes.Get_Size(_paper).Width, 
                _paper_sizes.Get_Size(_paper).Height);

            for (int i = 0; i < _pages; i++)
            {
                _current_page = i + 1;

                // The previous page image is disposed before it is replaced, so only one bitmap is
                // held at a time.
                if (_image != null) _image.Dispose();
                _image = Get_Image(i);

                // Called once per page, so each page goes out as a separate print job that shows
                // the _image just built.
                print_document.Print();
            }
        }

        private delegate void SetControlCallback();

        private delegate void DeleteControlCallback();

        private delegate void GenReportCallback();

        private delegate void MakeVisibleCallback();

        private delegate void DrawBitmap();

        /// <summary>
        /// If called off the UI thread, this queues itself on the UI thread with BeginInvoke and
        /// returns at once. The second pass adds the report and clears wait. The four methods that
        /// follow use the same pattern.
        /// </summary>
        public void Add_Control()
        {
            if (panel_paper.InvokeRequired)
            {
                SetControlCallback control_callback = new SetControlCallback(Add_Control);
                BeginInvoke(control_callback);
            }
            else
            {
                panel_paper.Controls.Add(_reports[0]);
                wait = false;
            }
        }

        public void Remove_Control()
        {
            if (panel_paper.InvokeRequired)
            {
                DeleteControlCallback delete_callback = new DeleteControlCallback(Remove_Control);
                BeginInvoke(delete_callback);
            }
            else
            {
                panel_paper.Controls.Clear();
                wait = false;
            }
        }

        public void Gen_Report()
        {
            if (panel_paper.InvokeRequired)
            {
                GenReportCallback gen_report_callback = new GenReportCallback(Gen_Report);
                BeginInvoke(gen_report_callback);
            }
            else
            {
                _reports[0].Dispose();
                _reports.Clear();

                // Same rebuild as in Get_Image, for the page in _current_index.
                _reports.Add(new Report.Report(
                    _borehole_data,
                    _current_index * _page_items,
                    _current_index + 1,
                    _pages,
                    _paper));
                wait = false;
            }
        }

        public void Make_Visible()
        {
            if (panel_paper.InvokeRequired)
            {
                MakeVisibleCallback make_visible_callback = new MakeVisibleCallback(Make_Visible);
                BeginInvoke(make_visible_callback);
            }
            else
            {
                _reports[0].Visible = true;
                wait = false;
            }
        }

        public void Draw_Bitmap()
        {
            if (panel_paper.InvokeRequired)
            {
                DrawBitmap draw_bitmap = new DrawBitmap(Draw_Bitmap);
                BeginInvoke(draw_bitmap);
            }
            else
            {
                // Draws into the existing _image at an offset of 20,20, so _image must already be
                // allocated.
                _reports[0].DrawToBitmap(_image,
                    new Rectangle(
                        20,
                        20,
                        _image.Width,
                        _image.Height
                        )
                    );
                wait = false;
            }
        }

        /// <summary>
        /// Cleared by each of the callback methods once its work on the UI thread has finished.
        /// </summary>
        bool wait = false;

        /// <summary>
        /// Zero-based page index, used by Get_Image and Gen_Report to pick the slice of items.
        /// </summary>
        public int _current_index;

        private BackgroundWorker bg_worker;

        /// <summary>
        /// Thread entry point. It receives the form as an object and runs its message loop on the
        /// calling thread.
        /// </summary>
        public void Run_Form(object obj)
        {
            Application.EnableVisualStyles();
            Application.SetCompatibleTextRenderingDefault(false);
            Report_Container_Form report_container_form = (Report_Container_Form)obj;
            Application.Run(report_container_form);
        }
    }

    static class Program
    {
        /// <summary>
        /// The main entry point for the application.
        /// </summary>
        [MTAThread]
        static void Main()
        {
            // The using block disposes the form only after the loop below sees the form's thread
            // end.
            using (Report_Container_Form report_container_form = new Report_Container_Form())
            {
                // The form runs on this new thread rather than on Main's own thread, which is
                // marked MTAThread.
                System.Threading.Thread thread = new System.Threading.Thread(report_container_form.Run_Form);
                thread.Start(report_container_form);

                // Polls every 10 ms until the form's message loop has exited.
                while (thread.IsAlive)
                {
                    System.Threading.Thread.Sleep(10);
                }
            }
        }
    }
}
