using System;
using System.Windows.Forms;
using Microsoft.Xna.Framework.Graphics;

namespace RadTPro
{
    /// <summary>
    /// A control drawn by a graphics device: the device is made when the control's handle is
    /// first made, Initialize runs once then, and every paint calls Draw and shows the result.
    /// </summary>
    public abstract class GraphicsDeviceControl : Control
    {
        GraphicsDeviceService DeviceService;
        readonly ServiceContainer myServices = new ServiceContainer();

        public GraphicsDevice GraphicsDevice
        {
            get { return DeviceService == null ? null : DeviceService.GraphicsDevice; }
        }

        public ServiceContainer Services { get { return myServices; } }

        protected override void OnHandleCreated(EventArgs e)
        {
            if (!DesignMode && DeviceService == null)
            {
                DeviceService = new GraphicsDeviceService(ClientSize.Width, ClientSize.Height);
                myServices.AddService<IGraphicsDeviceService>(DeviceService);
                Initialize();
            }
            base.OnHandleCreated(e);
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            if (DeviceService == null)
            {
                e.Graphics.Clear(BackColor);
                return;
            }
            DeviceService.ResetDevice(ClientSize.Width, ClientSize.Height);
            Draw();
            GraphicsDevice.Present(e.Graphics);
        }

        /// <summary>
        /// The device paints the whole client area, so the background is left alone.
        /// </summary>
        protected override void OnPaintBackground(PaintEventArgs e) { }

        protected override void Dispose(bool disposing)
        {
            if (disposing && DeviceService != null) DeviceService.GraphicsDevice.Dispose();
            base.Dispose(disposing);
        }

        protected abstract void Initialize();
        protected abstract void Draw();
    }
}
