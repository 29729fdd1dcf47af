// Stand-in for the XNA Framework 4 renderer (Microsoft.Xna.Framework.Graphics): only the members
// 015_RadTPro calls. The device keeps a back buffer bitmap; DrawUserPrimitives projects each
// vertex through World x View x Projection (as the last applied BasicEffect pass set them), clips
// the lines at the near plane and draws them with GDI+; Present copies the back buffer to a
// System.Drawing.Graphics. Lines are drawn in call order (no depth test) with no culling.
using System;
using Drawing = System.Drawing;

namespace Microsoft.Xna.Framework.Graphics
{
    public enum PrimitiveType { LineList, LineStrip }

    public interface IGraphicsDeviceService
    {
        GraphicsDevice GraphicsDevice { get; }
    }

    public struct VertexPositionColor
    {
        public Vector3 Position;
        public Color Color;
        public VertexPositionColor(Vector3 Position, Color Color) { this.Position = Position; this.Color = Color; }
    }

    public struct Viewport
    {
        public int Width, Height;
        public float AspectRatio { get { return Height == 0 ? 0 : (float)Width / Height; } }
    }

    public class DepthStencilState
    {
        public static readonly DepthStencilState Default = new DepthStencilState(), None = new DepthStencilState();
    }

    public class RasterizerState
    {
        public static readonly RasterizerState CullNone = new RasterizerState();
    }

    public class BlendState
    {
        public static readonly BlendState Opaque = new BlendState(), NonPremultiplied = new BlendState();
    }

    public class GraphicsDevice : IDisposable
    {
        Drawing.Bitmap BackBuffer;
        Drawing.Graphics G;
        Matrix WVP = Matrix.Identity;
        Vector3 Diffuse = new Vector3(1);
        bool VertexColor;

        public GraphicsDevice(int Width, int Height) { Reset(Width, Height); }

        public Viewport Viewport { get; private set; }
        public DepthStencilState DepthStencilState { get; set; }
        public RasterizerState RasterizerState { get; set; }
        public BlendState BlendState { get; set; } = BlendState.Opaque;

        /// <summary>A new back buffer of the given size (at least 1 x 1).</summary>
        public void Reset(int Width, int Height)
        {
            Dispose();
            BackBuffer = new Drawing.Bitmap(Math.Max(1, Width), Math.Max(1, Height));
            G = Drawing.Graphics.FromImage(BackBuffer);
            Viewport = new Viewport { Width = BackBuffer.Width, Height = BackBuffer.Height };
        }

        public void Clear(Color C)
        {
            G.Clear(Drawing.Color.FromArgb(255, C.R, C.G, C.B));
        }

        internal void Apply(BasicEffect E)
        {
            WVP = E.World * E.View * E.Projection;
            Diffuse = E.DiffuseColor;
            VertexColor = E.VertexColorEnabled;
        }

        public void DrawUserPrimitives(PrimitiveType Type, VertexPositionColor[] Vertices, int Offset, int Count)
        {
            for (int i = 0; i < Count; i++)
            {
                int a = Type == PrimitiveType.LineList ? Offset + 2 * i : Offset + i;
                DrawLine(Vertices[a], Vertices[a + 1]);
            }
        }

        void DrawLine(VertexPositionColor V1, VertexPositionColor V2)
        {
            float[] P1 = WVP.Transform(V1.Position), P2 = WVP.Transform(V2.Position);
            // Clip space keeps 0 <= Z <= W in front of the eye; the part behind the near plane is cut.
            if (P1[2] < 0 && P2[2] < 0) return;
            if (P1[2] < 0) P1 = Cut(P2, P1);
            else if (P2[2] < 0) P2 = Cut(P1, P2);
            Drawing.Color C = Shade(V1.Color, V2.Color);
            using (Drawing.Pen Pen = new Drawing.Pen(C))
                G.DrawLine(Pen, Screen(P1), Screen(P2));
        }

        static float[] Cut(float[] In, float[] Out)
        {
            float t = In[2] / (In[2] - Out[2]);
            float[] P = new float[4];
            for (int i = 0; i < 4; i++) P[i] = In[i] + t * (Out[i] - In[i]);
            return P;
        }

        Drawing.PointF Screen(float[] P)
        {
            float W = Math.Max(P[3], 1e-6f);
            float X = (P[0] / W + 1) * 0.5f * Viewport.Width, Y = (1 - P[1] / W) * 0.5f * Viewport.Height;
            return new Drawing.PointF(Math.Max(-1e5f, Math.Min(1e5f, X)), Math.Max(-1e5f, Math.Min(1e5f, Y)));
        }

        /// <summary>Vertex colour (the mean of the two ends) times the diffuse colour; alpha only
        /// counts with the NonPremultiplied blend state.</summary>
        Drawing.Color Shade(Color C1, Color C2)
        {
            Vector3 C = VertexColor ? new Vector3((C1.R + C2.R) / 510f, (C1.G + C2.G) / 510f, (C1.B + C2.B) / 510f) : new Vector3(1);
            int A = BlendState == BlendState.NonPremultiplied ? (C1.A + C2.A) / 2 : 255;
            return Drawing.Color.FromArgb(A, (int)(255 * C.X * Diffuse.X), (int)(255 * C.Y * Diffuse.Y), (int)(255 * C.Z * Diffuse.Z));
        }

        /// <summary>Copies the back buffer onto the target (the stand-in's swap chain).</summary>
        public void Present(Drawing.Graphics Target)
        {
            Target.DrawImageUnscaled(BackBuffer, 0, 0);
        }

        public void Dispose()
        {
            if (G != null) G.Dispose();
            if (BackBuffer != null) BackBuffer.Dispose();
        }
    }

    public class EffectPass
    {
        readonly BasicEffect Effect;
        internal EffectPass(BasicEffect Effect) { this.Effect = Effect; }
        public void Apply() { Effect.Device.Apply(Effect); }
    }

    public class EffectTechnique
    {
        public EffectPass[] Passes { get; internal set; }
    }

    public class BasicEffect
    {
        internal readonly GraphicsDevice Device;
        public BasicEffect(GraphicsDevice Device)
        {
            this.Device = Device;
            CurrentTechnique = new EffectTechnique { Passes = new[] { new EffectPass(this) } };
        }
        public EffectTechnique CurrentTechnique { get; private set; }
        public bool VertexColorEnabled { get; set; }
        public Matrix World { get; set; } = Matrix.Identity;
        public Matrix View { get; set; } = Matrix.Identity;
        public Matrix Projection { get; set; } = Matrix.Identity;
        public Vector3 DiffuseColor { get; set; } = new Vector3(1);
    }
}
