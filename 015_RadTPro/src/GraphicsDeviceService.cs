using Microsoft.Xna.Framework.Graphics;

namespace RadTPro
{
    /// <summary>
    /// Holds the graphics device of one GraphicsDeviceControl; the control hands it on through its
    /// ServiceContainer as the IGraphicsDeviceService.
    /// </summary>
    public class GraphicsDeviceService : IGraphicsDeviceService
    {
        public GraphicsDeviceService(int Width, int Height)
        {
            GraphicsDevice = new GraphicsDevice(Width, Height);
        }

        public GraphicsDevice GraphicsDevice { get; private set; }

        /// <summary>
        /// Gives the device a back buffer of the new size when the control's size has changed.
        /// </summary>
        public void ResetDevice(int Width, int Height)
        {
            if (GraphicsDevice.Viewport.Width != Width || GraphicsDevice.Viewport.Height != Height)
                GraphicsDevice.Reset(Width, Height);
        }
    }
}
