// Stand-in for the charting component's core (see the README): the 3D vector of the drawing
// code. Three floats in x, y, z order and nothing else, so an array of them can be handed to
// OpenGL as it is.
using System;
using System.Runtime.InteropServices;

namespace Xceed.Chart.GraphicsCore
{
    [StructLayout(LayoutKind.Sequential)]
    public struct Vector
    {
        public float x;
        public float y;
        public float z;

        public Vector(float x, float y, float z)
        {
            this.x = x;
            this.y = y;
            this.z = z;
        }

        public void SetXYZ(float x, float y, float z)
        {
            this.x = x;
            this.y = y;
            this.z = z;
        }

        public void Add(ref Vector v1, ref Vector v2)
        {
            SetXYZ(v1.x + v2.x, v1.y + v2.y, v1.z + v2.z);
        }

        public void Subtract(ref Vector v1, ref Vector v2)
        {
            SetXYZ(v1.x - v2.x, v1.y - v2.y, v1.z - v2.z);
        }

        // this x v
        public Vector CrossProduct(ref Vector v)
        {
            return new Vector(y * v.z - z * v.y, z * v.x - x * v.z, x * v.y - y * v.x);
        }

        public void Normalize()
        {
            float fLength = (float)Math.Sqrt(x * x + y * y + z * z);
            if (fLength != 0)
                SetXYZ(x / fLength, y / fLength, z / fLength);
        }

        public void Invert()
        {
            SetXYZ(-x, -y, -z);
        }

        // The unit normal of the triangle v1, v2, v3 taken counterclockwise.
        public void CalculateNormal(ref Vector v1, ref Vector v2, ref Vector v3)
        {
            Vector v21 = new Vector();
            Vector v31 = new Vector();
            v21.Subtract(ref v2, ref v1);
            v31.Subtract(ref v3, ref v1);
            this = v21.CrossProduct(ref v31);
            Normalize();
        }
    }
}
