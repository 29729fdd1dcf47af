// Stand-in for the XNA Framework 4 maths types (Microsoft.Xna.Framework: Vector3, Matrix, Color):
// only the members 015_RadTPro calls. Row vectors and right-handed matrices, as in XNA.
using System;

namespace Microsoft.Xna.Framework
{
    public struct Vector3
    {
        public float X, Y, Z;
        public Vector3(float Value) { X = Y = Z = Value; }
        public Vector3(float X, float Y, float Z) { this.X = X; this.Y = Y; this.Z = Z; }
        public static Vector3 Backward { get { return new Vector3(0, 0, 1); } }
        public static Vector3 operator +(Vector3 A, Vector3 B) { return new Vector3(A.X + B.X, A.Y + B.Y, A.Z + B.Z); }
        public static Vector3 operator -(Vector3 A, Vector3 B) { return new Vector3(A.X - B.X, A.Y - B.Y, A.Z - B.Z); }
        public static Vector3 operator *(float S, Vector3 V) { return new Vector3(S * V.X, S * V.Y, S * V.Z); }
        /// <summary>
        /// Dot, Cross and Normalize are internal in this stub, while XNA's Vector3 exposes them as
        /// public members.
        /// </summary>
        internal static float Dot(Vector3 A, Vector3 B) { return A.X * B.X + A.Y * B.Y + A.Z * B.Z; }
        internal static Vector3 Cross(Vector3 A, Vector3 B) { return new Vector3(A.Y * B.Z - A.Z * B.Y, A.Z * B.X - A.X * B.Z, A.X * B.Y - A.Y * B.X); }
        internal static Vector3 Normalize(Vector3 V) { return (1f / (float)Math.Sqrt(Dot(V, V))) * V; }
    }

    public struct Matrix
    {
        public float M11, M12, M13, M14, M21, M22, M23, M24, M31, M32, M33, M34, M41, M42, M43, M44;

        public static Matrix Identity { get { return new Matrix { M11 = 1, M22 = 1, M33 = 1, M44 = 1 }; } }

        public Vector3 Translation
        {
            get { return new Vector3(M41, M42, M43); }
            set { M41 = value.X; M42 = value.Y; M43 = value.Z; }
        }

        public static Matrix CreateLookAt(Vector3 Camera, Vector3 Target, Vector3 Up)
        {
            Vector3 Z = Vector3.Normalize(Camera - Target);
            Vector3 X = Vector3.Normalize(Vector3.Cross(Up, Z));
            Vector3 Y = Vector3.Cross(Z, X);
            return new Matrix
            {
                M11 = X.X, M12 = Y.X, M13 = Z.X,
                M21 = X.Y, M22 = Y.Y, M23 = Z.Y,
                M31 = X.Z, M32 = Y.Z, M33 = Z.Z,
                M41 = -Vector3.Dot(X, Camera), M42 = -Vector3.Dot(Y, Camera), M43 = -Vector3.Dot(Z, Camera), M44 = 1
            };
        }

        /// <summary>
        /// This stub checks no arguments, unlike XNA, which throws ArgumentOutOfRangeException for
        /// a field of view outside (0, π), a non-positive near or far distance, or near not less
        /// than far. Here such values simply give a matrix.
        /// </summary>
        public static Matrix CreatePerspectiveFieldOfView(float FieldOfView, float AspectRatio, float Near, float Far)
        {
            float YScale = 1f / (float)Math.Tan(FieldOfView * 0.5);
            return new Matrix
            {
                M11 = YScale / AspectRatio, M22 = YScale,
                M33 = Far / (Near - Far), M34 = -1, M43 = Near * Far / (Near - Far)
            };
        }

        public static Matrix CreateRotationX(float Radians)
        {
            Matrix R = Identity;
            R.M22 = R.M33 = (float)Math.Cos(Radians);
            R.M23 = (float)Math.Sin(Radians);
            R.M32 = -R.M23;
            return R;
        }

        public static Matrix operator *(Matrix A, Matrix B)
        {
            float[] a = A.ToArray(), b = B.ToArray(), c = new float[16];
            for (int i = 0; i < 4; i++)
                for (int j = 0; j < 4; j++)
                    for (int k = 0; k < 4; k++) c[4 * i + j] += a[4 * i + k] * b[4 * k + j];
            return new Matrix
            {
                M11 = c[0], M12 = c[1], M13 = c[2], M14 = c[3], M21 = c[4], M22 = c[5], M23 = c[6], M24 = c[7],
                M31 = c[8], M32 = c[9], M33 = c[10], M34 = c[11], M41 = c[12], M42 = c[13], M43 = c[14], M44 = c[15]
            };
        }

        float[] ToArray()
        {
            return new float[] { M11, M12, M13, M14, M21, M22, M23, M24, M31, M32, M33, M34, M41, M42, M43, M44 };
        }

        /// <summary>The row vector (V, 1) times this matrix: clip-space X, Y, Z and W.</summary>
        internal float[] Transform(Vector3 V)
        {
            return new float[] {
                V.X * M11 + V.Y * M21 + V.Z * M31 + M41, V.X * M12 + V.Y * M22 + V.Z * M32 + M42,
                V.X * M13 + V.Y * M23 + V.Z * M33 + M43, V.X * M14 + V.Y * M24 + V.Z * M34 + M44 };
        }
    }

    public struct Color
    {
        public byte R, G, B, A;
        public Color(int R, int G, int B) : this(R, G, B, 255) { }
        public Color(int R, int G, int B, int A)
        {
            this.R = Clamp(R); this.G = Clamp(G); this.B = Clamp(B); this.A = Clamp(A);
        }
        static byte Clamp(float V) { return (byte)Math.Max(0, Math.Min(255, V)); }

        public static Color White { get { return new Color(255, 255, 255); } }
        public static Color Black { get { return new Color(0, 0, 0); } }
        public static Color LimeGreen { get { return new Color(50, 205, 50); } }
        public static Color Magenta { get { return new Color(255, 0, 255); } }

        public static Color FromNonPremultiplied(int R, int G, int B, int A)
        {
            return new Color(R * A / 255, G * A / 255, B * A / 255, A);
        }
        public Vector3 ToVector3() { return new Vector3(R / 255f, G / 255f, B / 255f); }

        public static Color operator *(Color C, float S)
        {
            return new Color { R = Clamp(C.R * S), G = Clamp(C.G * S), B = Clamp(C.B * S), A = Clamp(C.A * S) };
        }
        public static bool operator ==(Color A, Color B) { return A.R == B.R && A.G == B.G && A.B == B.B && A.A == B.A; }
        public static bool operator !=(Color A, Color B) { return !(A == B); }
        public override bool Equals(object O) { return O is Color && this == (Color)O; }
        public override int GetHashCode() { return (R << 24) | (G << 16) | (B << 8) | A; }
    }
}
