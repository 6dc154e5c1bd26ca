// Stand-in for the iPlot ActiveX chart control, which these machines lack and which AxHost can't
// show under Mono: a Windows Forms control that draws its channels with GDI+, with only the
// members frmPlot and frmWizard call. A click on a channel's legend entry or trace raises
// OnClickChannel; with the toolbar's zoom box on, a box dragged over the plot zooms the axes into
// it and stops their tracking, and a tracking axis spans the visible channels' data.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;

namespace AxiPlotLibrary
{
    public class AxiPlotX : Control, ISupportInitialize
    {
        const int LegendWidth = 170, Row = 16;
        // Channel colours are OLE values, &H00BBGGRR.
        static readonly uint[] Palette = { 0x0000FF, 0x00C000, 0xFF8000, 0x00FFFF, 0xFF00FF, 0xFFFF00, 0x0080FF, 0xC0C0C0 };
        readonly List<PlotChannel> channels = new List<PlotChannel>();
        readonly PlotAxis xAxis, yAxis;
        readonly PlotToolBar toolBar;
        Point dragStart;
        Rectangle dragBox;

        public event IiPlotXEvents_OnClickChannelEventHandler OnClickChannel;

        public AxiPlotX()
        {
            DoubleBuffered = true;
            ResizeRedraw = true;
            BackColor = Color.Black;
            ForeColor = Color.White;
            xAxis = new PlotAxis(this);
            yAxis = new PlotAxis(this);
            toolBar = new PlotToolBar(this);
        }

        /// <summary>The control's saved state is taken and ignored.</summary>
        [Browsable(false)]
        public AxHost.State OcxState { get { return null; } set { } }
        /// <summary>
        /// Both do nothing in this stub. In AxHost, EndInit is where the ActiveX control is
        /// created, once the host has a parent.
        /// </summary>
        public void BeginInit() { }
        public void EndInit() { }

        public bool ZoomBox { get; internal set; }
        public PlotChannel Channel(int index) { return channels[index]; }
        public iPlotLibrary.iPlotToolBarX ToolBar(int index) { return toolBar; }
        /// <summary>
        /// ToolBar, XAxis and YAxis ignore their index in this stub and give the single toolbar or
        /// axis for any value. The iPlot control instead keeps lists of these and picks one by
        /// index.
        /// </summary>
        public PlotAxis XAxis(int index) { return xAxis; }
        public PlotAxis YAxis(int index) { return yAxis; }

        public int AddChannel(string title)
        {
            channels.Add(new PlotChannel(this, title, Palette[channels.Count % Palette.Length]));
            Invalidate();
            return channels.Count - 1;
        }

        Rectangle PlotArea { get { return new Rectangle(50, 10, Math.Max(1, Width - LegendWidth - 60), Math.Max(1, Height - 35)); } }
        Rectangle LegendEntry(int i) { return new Rectangle(Width - LegendWidth, 10 + i * Row, LegendWidth - 5, Row); }

        PointF ToPixel(PointF p, Rectangle a)
        {
            return new PointF(a.Left + (float)((p.X - xAxis.Min) / (xAxis.Max - xAxis.Min) * a.Width),
                              a.Bottom - (float)((p.Y - yAxis.Min) / (yAxis.Max - yAxis.Min) * a.Height));
        }

        void Track()
        {
            var data = channels.Where(c => c.Visible).SelectMany(c => c.Points).ToList();
            if (data.Count == 0) return;
            if (xAxis.TrackingEnabled) xAxis.Span(data.Min(p => p.X), data.Max(p => p.X));
            if (yAxis.TrackingEnabled) yAxis.Span(data.Min(p => p.Y), data.Max(p => p.Y));
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            Graphics g = e.Graphics;
            Rectangle a = PlotArea;
            Track();
            using (var grid = new Pen(Color.FromArgb(64, 64, 64)))
                for (int i = 0; i <= 4; i++)
                {
                    float y = a.Bottom - i * a.Height / 4f, x = a.Left + i * a.Width / 4f;
                    g.DrawLine(grid, a.Left, y, a.Right, y);
                    g.DrawLine(grid, x, a.Top, x, a.Bottom);
                    g.DrawString((yAxis.Min + i * (yAxis.Max - yAxis.Min) / 4).ToString("0.#"), Font, Brushes.White, 2, y - 7);
                    g.DrawString((xAxis.Min + i * (xAxis.Max - xAxis.Min) / 4).ToString("0.#"), Font, Brushes.White, x - 10, a.Bottom + 4);
                }
            g.DrawRectangle(Pens.Gray, a);
            g.SetClip(a);
            foreach (var c in channels.Where(c => c.Visible && c.Points.Count > 1))
                using (var pen = new Pen(ColorTranslator.FromOle((int)c.Color), 2))
                    g.DrawLines(pen, c.Points.Select(p => ToPixel(p, a)).ToArray());
            g.ResetClip();
            for (int i = 0; i < channels.Count; i++)
            {
                Rectangle r = LegendEntry(i);
                using (var swatch = new SolidBrush(ColorTranslator.FromOle((int)channels[i].Color)))
                    g.FillRectangle(swatch, r.Left, r.Top + 4, 10, 8);
                g.DrawString(channels[i].TitleText, Font, channels[i].Visible ? Brushes.White : Brushes.DimGray, r.Left + 14, r.Top + 1);
            }
            if (ZoomBox) g.DrawString("Zoom box: drag over the plot", Font, Brushes.Yellow, a.Left + 4, a.Top + 2);
            if (!dragBox.IsEmpty) g.DrawRectangle(Pens.Yellow, dragBox);
        }

        protected override void OnMouseDown(MouseEventArgs e)
        {
            base.OnMouseDown(e);
            dragStart = e.Location;
        }

        protected override void OnMouseMove(MouseEventArgs e)
        {
            base.OnMouseMove(e);
            if (!ZoomBox || e.Button != MouseButtons.Left) return;
            dragBox = Rectangle.FromLTRB(Math.Min(dragStart.X, e.X), Math.Min(dragStart.Y, e.Y), Math.Max(dragStart.X, e.X), Math.Max(dragStart.Y, e.Y));
            Invalidate();
        }

        protected override void OnMouseUp(MouseEventArgs e)
        {
            base.OnMouseUp(e);
            Rectangle box = dragBox;
            dragBox = Rectangle.Empty;
            if (box.Width > 3 && box.Height > 3)
            {
                Rectangle a = PlotArea;
                xAxis.TrackingEnabled = yAxis.TrackingEnabled = false;
                xAxis.Span(xAxis.Min + (box.Left - a.Left) * (xAxis.Max - xAxis.Min) / a.Width, xAxis.Min + (box.Right - a.Left) * (xAxis.Max - xAxis.Min) / a.Width);
                yAxis.Span(yAxis.Min + (a.Bottom - box.Bottom) * (yAxis.Max - yAxis.Min) / a.Height, yAxis.Min + (a.Bottom - box.Top) * (yAxis.Max - yAxis.Min) / a.Height);
                Invalidate();
                return;
            }
            int hit = HitChannel(e.Location);
            if (hit >= 0 && OnClickChannel != null) OnClickChannel(this, new IiPlotXEvents_OnClickChannelEvent(hit));
        }

        int HitChannel(Point p)
        {
            for (int i = 0; i < channels.Count; i++)
                if (LegendEntry(i).Contains(p)) return i;
            Rectangle a = PlotArea;
            for (int i = 0; i < channels.Count; i++)
            {
                if (!channels[i].Visible) continue;
                var px = channels[i].Points.Select(q => ToPixel(q, a)).ToList();
                for (int k = 1; k < px.Count; k++)
                    if (Distance(p, px[k - 1], px[k]) < 5) return i;
            }
            return -1;
        }

        static double Distance(Point p, PointF a, PointF b)
        {
            float dx = b.X - a.X, dy = b.Y - a.Y;
            double t = dx == 0 && dy == 0 ? 0 : Math.Max(0, Math.Min(1, ((p.X - a.X) * dx + (p.Y - a.Y) * dy) / (dx * dx + dy * dy)));
            return Math.Sqrt(Math.Pow(p.X - a.X - t * dx, 2) + Math.Pow(p.Y - a.Y - t * dy, 2));
        }

        class PlotToolBar : iPlotLibrary.iPlotToolBarX
        {
            readonly AxiPlotX owner;
            public PlotToolBar(AxiPlotX owner) { this.owner = owner; }
            public void DoButtonClickZoomBox() { owner.ZoomBox = !owner.ZoomBox; owner.Invalidate(); }
        }
    }

    public class PlotChannel
    {
        readonly Control owner;
        bool visible = true;
        uint color;
        public PlotChannel(Control owner, string title, uint color) { this.owner = owner; TitleText = title; this.color = color; }
        public string TitleText { get; private set; }
        public List<PointF> Points { get; } = new List<PointF>();
        public bool Visible { get { return visible; } set { visible = value; owner.Invalidate(); } }
        /// <summary>An OLE colour, &amp;H00BBGGRR.</summary>
        public uint Color { get { return color; } set { color = value; owner.Invalidate(); } }
        public void AddXY(double x, double y) { Points.Add(new PointF((float)x, (float)y)); owner.Invalidate(); }
    }

    public class PlotAxis
    {
        readonly Control owner;
        bool tracking = true;
        public PlotAxis(Control owner) { this.owner = owner; }
        public double Min { get; private set; }
        public double Max { get; private set; } = 1;
        public bool TrackingEnabled { get { return tracking; } set { tracking = value; owner.Invalidate(); } }
        internal void Span(double min, double max)
        {
            Min = min;
            Max = max > min ? max : min + 1;
        }
    }
}
