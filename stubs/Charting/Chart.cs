// Stand-in for the chart control of System.Windows.Forms.DataVisualization.Charting (MiteRio): Mono ships that
// assembly as a shell whose members throw, and no package serves it for net48. Only what FRM_COM01_chart and its
// callers use: a Chart bound to a DataTable, drawing each series as plain columns over the rows of the table
// (X labels from XValueMember, heights from YValueMembers), with its titles, a value axis and a legend.
using System.Collections.ObjectModel;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.Linq;

namespace System.Windows.Forms.DataVisualization.Charting
{
    /// <summary>
    /// Only Column exists here, unlike the chart library, whose SeriesChartType also has line,
    /// area, pie and many other types; OnPaint draws every series as columns whatever is set.
    /// </summary>
    public enum SeriesChartType { Column }
    public enum MarkerStyle { None }
    public enum BorderSkinStyle { None }

    public class LabelStyle { public string Format { get; set; } = ""; }
    public class Axis
    {
        public double Interval { get; set; }
        public LabelStyle LabelStyle { get; } = new LabelStyle();
    }
    public class ChartArea
    {
        public string Name { get; set; } = "";
        public Axis AxisX { get; } = new Axis();
        public Axis AxisY { get; } = new Axis();
    }
    public class Legend { public string Name { get; set; } = ""; }
    public class BorderSkin { public BorderSkinStyle SkinStyle { get; set; } }
    public class Title
    {
        public string Text { get; set; } = "";
        public Font Font { get; set; }
    }
    public class Series
    {
        public string Name { get; set; } = "";
        public string ChartArea { get; set; } = "";
        public string Legend { get; set; } = "";
        public SeriesChartType ChartType { get; set; } = SeriesChartType.Column;
        public string XValueMember { get; set; } = "";
        public string YValueMembers { get; set; } = "";
        public MarkerStyle MarkerStyle { get; set; }
        /// <summary>
        /// Defaults to SteelBlue here; in the chart library a series color defaults to Color.Empty
        /// and the chart picks one from its palette.
        /// </summary>
        public Color Color { get; set; } = Color.SteelBlue;
    }

    public class ChartAreaCollection : Collection<ChartArea> { }
    public class LegendCollection : Collection<Legend> { }
    public class TitleCollection : Collection<Title>
    {
        public Title Add(string text) { var t = new Title { Text = text }; Add(t); return t; }
    }
    public class SeriesCollection : Collection<Series>
    {
        public Series Add(string name) { var s = new Series { Name = name }; Add(s); return s; }
        public Series this[string name] => this.First(s => s.Name == name);
    }

    public class Chart : Control, ISupportInitialize
    {
        public ChartAreaCollection ChartAreas { get; } = new ChartAreaCollection();
        public LegendCollection Legends { get; } = new LegendCollection();
        public SeriesCollection Series { get; } = new SeriesCollection();
        public TitleCollection Titles { get; } = new TitleCollection();
        public BorderSkin BorderSkin { get; } = new BorderSkin();
        public object DataSource { get; set; }

        public Chart()
        {
            SetStyle(ControlStyles.AllPaintingInWmPaint | ControlStyles.UserPaint | ControlStyles.OptimizedDoubleBuffer | ControlStyles.ResizeRedraw, true);
            BackColor = Color.White;
        }

        public void BeginInit() { }
        public void EndInit() { Invalidate(); }

        private static double Value(object v) => v == null || v == DBNull.Value ? 0 : Convert.ToDouble(v);

        private string AxisLabel(double v)
        {
            string fmt = ChartAreas.Count > 0 ? ChartAreas[0].AxisY.LabelStyle.Format : "";
            return v.ToString(fmt);
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            Graphics g = e.Graphics;
            // Only a DataTable is read here; the chart library also binds DataViews, DataSets and
            // lists, which this stub draws as an empty chart.
            var rows = (DataSource as DataTable)?.Rows.Cast<DataRow>().ToList() ?? new System.Collections.Generic.List<DataRow>();
            float top = 8;
            foreach (Title t in Titles)
            {
                Font f = t.Font ?? Font;
                SizeF sz = g.MeasureString(t.Text, f);
                g.DrawString(t.Text, f, Brushes.Black, (Width - sz.Width) / 2, top);
                top += sz.Height + 4;
            }
            // legend: one line a series, on the right
            float legendW = 0;
            if (Legends.Count > 0 && Series.Count > 0)
            {
                legendW = Series.Max(s => g.MeasureString(s.Name, Font).Width) + 30;
                float ly = top;
                foreach (Series s in Series)
                {
                    using (var b = new SolidBrush(s.Color)) g.FillRectangle(b, Width - legendW, ly + 3, 12, 10);
                    g.DrawString(s.Name, Font, Brushes.Black, Width - legendW + 16, ly);
                    ly += Font.Height + 4;
                }
            }
            // value axis from 0 to the largest value (or down to the smallest below 0)
            double max = 0, min = 0;
            foreach (Series s in Series)
                foreach (DataRow r in rows)
                {
                    double v = Value(r[s.YValueMembers]);
                    max = Math.Max(max, v); min = Math.Min(min, v);
                }
            if (max == min) max = min + 1;
            float labelW = Math.Max(g.MeasureString(AxisLabel(max), Font).Width, g.MeasureString(AxisLabel(min), Font).Width) + 6;
            var area = new RectangleF(8 + labelW, top + 4, Width - legendW - labelW - 24, Height - top - Font.Height - 20);
            if (area.Width <= 0 || area.Height <= 0) return;
            Func<double, float> y = v => area.Bottom - (float)((v - min) / (max - min)) * area.Height;
            // Always four equal grid steps: Axis.Interval is never read here, whereas the chart
            // library spaces the gridlines and labels by it when it is set.
            for (int i = 0; i <= 4; i++)
            {
                double v = min + (max - min) * i / 4;
                g.DrawLine(Pens.Gainsboro, area.Left, y(v), area.Right, y(v));
                string lbl = AxisLabel(v);
                g.DrawString(lbl, Font, Brushes.Black, area.Left - g.MeasureString(lbl, Font).Width - 2, y(v) - Font.Height / 2f);
            }
            g.DrawLine(Pens.Black, area.Left, area.Top, area.Left, area.Bottom);
            g.DrawLine(Pens.Black, area.Left, y(0), area.Right, y(0));
            if (rows.Count == 0 || Series.Count == 0) return;
            // one slot a row; in it one column a series, side by side
            float slot = area.Width / rows.Count, barW = slot * 0.8f / Series.Count;
            for (int i = 0; i < rows.Count; i++)
            {
                float x = area.Left + slot * i + slot * 0.1f;
                for (int k = 0; k < Series.Count; k++)
                {
                    double v = Value(rows[i][Series[k].YValueMembers]);
                    float y0 = y(0), y1 = y(v);
                    using (var b = new SolidBrush(Series[k].Color))
                        g.FillRectangle(b, x + barW * k, Math.Min(y0, y1), barW, Math.Abs(y1 - y0));
                }
                string xl = Convert.ToString(rows[i][Series[0].XValueMember]);
                SizeF xs = g.MeasureString(xl, Font);
                g.DrawString(xl, Font, Brushes.Black, area.Left + slot * i + (slot - xs.Width) / 2, area.Bottom + 4);
            }
        }
    }
}
