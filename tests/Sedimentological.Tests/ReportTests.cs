/*
 * Builds report pages, single rows and the container form from borehole BH-001, then checks their
 * sizes, texts and pixels. Private controls are read by field name through reflection, so renaming
 * a designer field breaks these tests. The counts rest on BH-001 holding 33 merged intervals: a
 * 15-row A4 page from index 30 keeps 3 rows. The print test writes PDFs to the user's PDF folder
 * and waits for them.
 */
using System;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Threading;
using System.Windows.Forms;
using Borehole.Data;
using Sedimentological.Container;
using Sedimentological.Report;
using Xunit;

// The container keeps its paper panel in a static field: one form at a time.
[assembly: CollectionBehavior(DisableTestParallelization = true)]

namespace Sedimentological.Tests
{
    public class ReportTests
    {
        private static readonly Borehole_Data _bh001 = new Borehole_Data("BH-001");

        private static T Field<T>(object owner, string name)
        {
            // GetField returns null for an unknown name, so a wrong name ends in a
            // NullReferenceException rather than a failed assert.
            return (T)owner.GetType().GetField(name, BindingFlags.Instance | BindingFlags.NonPublic).GetValue(owner);
        }

        private static string First_Row_Depth(Control report)
        {
            // Report adds its rows in interval order, so the first Panel_Data is the row for the
            // page's starting index.
            return Field<Label>(report.Controls.OfType<Panel_Data>().First(), "label_depth_to_base_m_data").Text;
        }

        [Fact]
        public void Report_Page_Holds_The_Papers_Rows()
        {
            Report.Report page2 = new Report.Report(_bh001, 15, 2, 3, "A4");
            // 1123 × 794 is A4 as the container panel has it; the page is 55 px smaller each way.
            Assert.Equal(new Size(1123 - 55, 794 - 55), page2.Size);
            Assert.Equal("Page 2 of 3", page2.Controls.OfType<Label>().Single().Text);
            Assert.Equal(15, page2.Controls.OfType<Panel_Data>().Count());
            // The label holds only the whole metres of Merged_To, so the int cast gives the
            // expected text.
            Assert.Equal(((int)_bh001.Merged_Data[15].Merged_To).ToString(), First_Row_Depth(page2));
            Assert.Equal(3, new Report.Report(_bh001, 30, 3, 3, "A4").Controls.OfType<Panel_Data>().Count());
        }

        [Fact]
        public void Report_Draws_Its_Rows_Into_A_Bitmap()
        {
            Report.Report report = new Report.Report(_bh001, 0, 1, 3, "A5");
            Bitmap image = new Bitmap(report.Width, report.Height);
            // Rows start at y = 25 and are 20 px high, so y = 25 + 2 × 20 + 10 = 75 is the middle
            // of the third row.
            report.DrawToBitmap(image, new Rectangle(0, 0, image.Width, image.Height));
            // The first row's lithology cell: Lava has no fill, Shale (row 3) its colour.
            Assert.Equal(Color.FromArgb(0x70, 0x80, 0x90).ToArgb(), image.GetPixel(report.Width / 28 + 10, 25 + 2 * 20 + 10).ToArgb());
        }

        [Fact]
        public void Panel_Data_Shows_Its_Interval()
        {
            Panel_Data sandstone = new Panel_Data(8, _bh001, true, 2000, 20);
            // Whole metres and centimetres go to separate labels; interval 8 ends at 17 m.
            Assert.Equal("17", Field<Label>(sandstone, "label_depth_to_base_m_data").Text);
            Assert.Equal("Sandstone", Field<Label>(sandstone, "label_lithology_data").Text);
            Assert.Equal("Cross bedded", Field<Label>(sandstone, "label_remarks_data").Text);
            Assert.NotNull(Field<PictureBox>(sandstone, "picture_lithology").Image);
            Assert.True(Field<Label>(sandstone, "label_remarks_data").Width > 0);
            Assert.True(Field<Label>(sandstone, "label_zone_data").Right <= 2000);

            Panel_Data shale = new Panel_Data(2, _bh001, true, 1000, 20);
            Assert.Equal(Color.FromArgb(0x70, 0x80, 0x90).ToArgb(), Field<PictureBox>(shale, "picture_lithology").BackColor.ToArgb());

            // A base at 12.34 m: 12 m and 34 cm.
            Borehole_Data bh002 = new Borehole_Data("BH-002");
            // The change is made before the row is built, because the row reads Merged_To when it
            // is constructed.
            bh002.Merged_Data[0].Merged_To = 12.34f;
            Panel_Data fraction = new Panel_Data(0, bh002, true, 1000, 20);
            Assert.Equal("12", Field<Label>(fraction, "label_depth_to_base_m_data").Text);
            Assert.Equal("34", Field<Label>(fraction, "label_depth_to_bace_cm_data").Text);
        }

        [Fact]
        public void Container_Starts_On_A3_And_Pages_A_Borehole()
        {
            using (Report_Container_Form form = new Report_Container_Form())
            {
                form.Show();
                ToolStripComboBox paper = Field<ToolStripComboBox>(form, "toolstrip_combo_paper_size");
                ToolStripComboBox borehole = Field<ToolStripComboBox>(form, "toolstrip_combo_borehole");
                ToolStripComboBox pages = Field<ToolStripComboBox>(form, "toolstrip_combo_pages");
                Assert.Equal("A3", paper.SelectedItem);
                Assert.Equal(25, form._page_items);
                // The panel takes the full paper size, without the 55 px the reports lose.
                Assert.Equal(new Size(1587, 1123), Report_Container_Form.panel_paper.Size);

                // Before any borehole is chosen.
                paper.SelectedIndex = 1;
                Assert.Equal(new Size(1123, 794), Report_Container_Form.panel_paper.Size);
                paper.SelectedIndex = 2;

                borehole.SelectedIndex = 0;
                // 33 intervals at 25 rows per A3 page round up to 2 pages, and the second page
                // starts at interval 25.
                Assert.Equal(2, pages.Items.Count);
                Assert.Equal("Page 1 of 2", form._reports[0].Controls.OfType<Label>().Single().Text);

                pages.SelectedIndex = 1;
                Assert.Equal(((int)_bh001.Merged_Data[25].Merged_To).ToString(), First_Row_Depth(form._reports[0]));

                // Changing paper after a borehole is chosen repaginates: 15 rows per A4 page give
                // 3 pages, and 5 per A5 page give 7.
                paper.SelectedIndex = 1;
                Assert.Equal(3, pages.Items.Count);

                paper.SelectedIndex = 0;
                Assert.Equal(7, pages.Items.Count);
                pages.SelectedIndex = 1;
                // On A5 the second page starts at interval 5.
                Assert.Equal(((int)_bh001.Merged_Data[5].Merged_To).ToString(), First_Row_Depth(form._reports[0]));
            }
        }

        [Fact]
        public void Container_Prints_Every_Page_On_The_Chosen_Paper()
        {
            string folder = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), "PDF");
            // Counting the PDFs first lets the test pass when the folder already holds files.
            int before = Directory.Exists(folder) ? Directory.GetFiles(folder, "*.pdf").Length : 0;
            using (Report_Container_Form form = new Report_Container_Form())
            {
                form.Show();
                Field<ToolStripComboBox>(form, "toolstrip_combo_borehole").SelectedIndex = 0;
                Field<ToolStripComboBox>(form, "toolstrip_combo_pages").SelectedIndex = 0;
                Field<ToolStripButton>(form, "toolstrip_button_print").PerformClick();
                // Back on the page viewed before printing, not the last one printed.
                Assert.Equal(0, Field<ToolStripComboBox>(form, "toolstrip_combo_pages").SelectedIndex);
                Assert.Equal("Page 1 of 2", Report_Container_Form.panel_paper.Controls[0].Controls.OfType<Label>().Single().Text);
            }
            // The files may appear only later, so the test polls for up to 100 × 200 ms until
            // there is one new PDF per page.
            for (int i = 0; i < 100 && (!Directory.Exists(folder) || Directory.GetFiles(folder, "*.pdf").Length < before + 2); i++)
                Thread.Sleep(200);
            Assert.Equal(before + 2, Directory.GetFiles(folder, "*.pdf").Length);
            string pdf = Directory.GetFiles(folder, "*.pdf").OrderBy(File.GetLastWriteTimeUtc).Last();
            // A file can exist before it is fully written, so the test waits for the %%EOF trailer
            // before reading the MediaBox.
            for (int i = 0; i < 50 && !File.ReadAllText(pdf).Contains("%%EOF"); i++)
                Thread.Sleep(200);
            // A3, 1587 x 1123 hundredths of an inch, turned by Landscape.
            Assert.Contains("/MediaBox [0 0 808 1142]", File.ReadAllText(pdf));
        }
    }
}
