// Stand-in for the ArcObjects display library (ESRI.ArcGIS.Display): the screen display of a map
// and of the application, and the display transformation between screen pixels and map units.
using System;
using System.Drawing;
using ESRI.ArcGIS.Geometry;

namespace ESRI.ArcGIS.Display
{
    public partial interface IDisplayTransformation
    {
        /// <summary>The map area shown on the screen.</summary>
        IEnvelope VisibleBounds { get; set; }
        /// <summary>The screen area (pixels) the visible bounds fill.</summary>
        Rectangle DeviceFrame { get; set; }
        IPoint ToMapPoint(int X, int Y);
    }

    /// <summary>Maps the device frame linearly onto the visible bounds (y grows downwards on the
    /// screen and upwards on the map).</summary>
    public partial class DisplayTransformation : IDisplayTransformation
    {
        public DisplayTransformation()
        {
            DeviceFrame = new Rectangle(0, 0, 800, 600);
            VisibleBounds = new Envelope { XMin = 0, XMax = 800, YMin = 0, YMax = 600 };
        }

        public IEnvelope VisibleBounds { get; set; }

        public Rectangle DeviceFrame { get; set; }

        public IPoint ToMapPoint(int X, int Y)
        {
            IEnvelope b = VisibleBounds;
            Rectangle f = DeviceFrame;
            double x = b.XMin + (X - f.Left) * (b.XMax - b.XMin) / f.Width;
            double y = b.YMax - (Y - f.Top) * (b.YMax - b.YMin) / f.Height;
            return new ESRI.ArcGIS.Geometry.Point(x, y);
        }

        public PointF ToScreen(double x, double y)
        {
            IEnvelope b = VisibleBounds;
            Rectangle f = DeviceFrame;
            return new PointF((float)(f.Left + (x - b.XMin) * f.Width / (b.XMax - b.XMin)),
                              (float)(f.Top + (b.YMax - y) * f.Height / (b.YMax - b.YMin)));
        }
    }

    public partial interface IScreenDisplay
    {
        IDisplayTransformation DisplayTransformation { get; }
    }

    /// <summary>The screen of a map. It holds no pixels: it asks its host to redraw (Invalidated)
    /// and keeps the geometry to flash, which the next drawing of the map shows once.</summary>
    public partial class ScreenDisplay : IScreenDisplay
    {
        private readonly DisplayTransformation m_transformation = new DisplayTransformation();

        public event EventHandler Invalidated;

        public IDisplayTransformation DisplayTransformation { get { return m_transformation; } }

        /// <summary>The geometry flashed last and not yet drawn.</summary>
        public IGeometry FlashGeometry { get; set; }

        public void Flash(IGeometry geometry)
        {
            FlashGeometry = geometry;
            Invalidate();
        }

        public void Invalidate()
        {
            if (Invalidated != null) Invalidated(this, EventArgs.Empty);
        }
    }

    public partial interface IAppDisplay
    {
        IScreenDisplay FocusScreen { get; }
        IDisplayTransformation DisplayTransformation { get; }
    }

    /// <summary>The application's display: the screen of the focus map.</summary>
    public partial class AppDisplay : IAppDisplay, IScreenDisplay
    {
        private readonly Func<IScreenDisplay> m_focusScreen;

        public AppDisplay(Func<IScreenDisplay> focusScreen)
        {
            m_focusScreen = focusScreen;
        }

        public IScreenDisplay FocusScreen { get { return m_focusScreen(); } }

        public IDisplayTransformation DisplayTransformation { get { return FocusScreen.DisplayTransformation; } }
    }
}
