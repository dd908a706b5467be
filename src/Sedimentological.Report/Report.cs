using System.Drawing;
using System.Drawing.Drawing2D;
using System.Windows.Forms;
using Borehole.Data;
using Borehole.Library;

namespace Sedimentological.Report {
    /// <summary>
    /// One report page: a page line, then one Panel_Data row per merged interval from index, as
    /// many as the paper holds.
    /// </summary>
    public class Report : UserControl {

        private string _paper = string.Empty;

        public string Paper {
            get { return _paper; }
            set { _paper = value; }
        }

        public Report() {
        }

        public Report(Borehole_Data data, int index, int page, int pages, string paper) {

            _paper = paper;

            // The landscape paper less 55 px each way, as the container sizes its reports.
            PaperSizes paper_sizes = new PaperSizes();
            paper_sizes.Switch();
            this.Size = paper_sizes.Get_Size(paper) - new Size(55, 55);

            this.Controls.Add(new Label { Text = "Page " + page + " of " + pages, Location = new Point(5, 5), AutoSize = true });

            int rows;
            switch (paper) {
                case "A5": rows = 5; break;
                case "A4": rows = 15; break;
                case "A3": rows = 25; break;
                case "A2": rows = 35; break;
                case "A1": rows = 45; break;
                default: rows = 55; break;
            }

            for (int i = index; i < index + rows && i < data.Merged_Data.Count; i++) {
                Panel_Data row = new Panel_Data(i, data, true, this.Width, 20);
                row.Location = new Point(0, 25 + (i - index) * 20);
                this.Controls.Add(row);
            }
        }

        // Mono's Control.DrawToBitmap paints only the control itself, never its child controls,
        // so the rows are painted here, each into a Graphics moved to the child's place.
        public new void DrawToBitmap(Bitmap bitmap, Rectangle targetBounds) {
            base.DrawToBitmap(bitmap, targetBounds);
            using (Graphics graphics = Graphics.FromImage(bitmap)) {
                graphics.TranslateTransform(targetBounds.X, targetBounds.Y);
                Paint_Children(this, graphics);
            }
        }

        private void Paint_Children(Control parent, Graphics graphics) {
            for (int i = parent.Controls.Count - 1; i >= 0; i--) {
                Control child = parent.Controls[i];
                GraphicsState state = graphics.Save();
                graphics.TranslateTransform(child.Left, child.Top);
                graphics.IntersectClip(new Rectangle(Point.Empty, child.Size));
                PaintEventArgs args = new PaintEventArgs(graphics, new Rectangle(Point.Empty, child.Size));
                InvokePaintBackground(child, args);
                InvokePaint(child, args);
                Paint_Children(child, graphics);
                graphics.Restore(state);
            }
        }
    }
}
