/*
 * Stores a rotation as four float components, with w as the scalar part. AxisToQuat builds the
 * components from a unit axis and a radian angle, then calls Normalize, which rescales by Norm and
 * bounds each component to [-1, 1]. GetAxisAngle reads the components back through Math.Acos(w).
 * The * operator returns a new instance and leaves both operands unchanged.
 */
using System;
using System.Diagnostics;


namespace openglFramework.Geometry
{
    public class Quaternion
    {
        private float x, y, z, w;

        public Quaternion(float x, float y, float z, float w)
        {
            this.x = x; this.y = y; this.z = z; this.w = w;
        }

        public void Identity()
        {
            // Components (0, 0, 0, 1) encode no rotation; AxisToQuat falls back to this for a zero
            // axis.
            x = y = z = 0; w = 1;
        }

        public void AxisToQuat(Vector v,float angle)
        {
	        if (v.IsZero())
		        this.Identity ();
	        else
		        {
		        Debug.Assert ( v.IsUnit () );
		        // Half-angle form: axis (0, 0, 1) with angle π/2 gives w = cos(π/4) ≈ 0.707 and z
		        // ≈ 0.707.
		        double a = angle/2.0;
		        this.w = (float)Math.Cos (a);
		        double s = Math.Sin (a);
		        this.x = (float)(v.x*s);
		        this.y = (float)(v.y*s);
		        this.z = (float)(v.z*s);
		        this.Normalize ();
		        }
        }

        public void GetAxisAngle ( ref Vector v,ref float angle)
        {
	        double theta = Math.Acos (w);
	        double sin_sq = (float)Math.Sqrt (x*x+y*y+z*z);

	        Debug.Assert  ( 0.0 <= theta );
	        Debug.Assert  ( Math.PI >= theta );

	        // With no vector part the axis is undefined, so a fixed z axis and angle 0 are
	        // returned.
	        if (MU.floatEqualityTest (0, (float)sin_sq))
		        {
		        angle = 0;
		        v.x = 0; v.y = 0; v.z = 1; 
		        }
	        else
		        {
		        angle = (float)(theta*2);
		        v.x = (float)(x/sin_sq);
		        v.y = (float)(y/sin_sq);
		        v.z = (float)(z/sin_sq);
		        v.Normalize();

		        Debug.Assert  ( 0.0 <= angle );
		        Debug.Assert  ( 2*Math.PI >= angle );
		        Debug.Assert ( v.IsUnit () );
		        }
        }

        public void Normalize()
        {
	        double magnitude = Norm ();
	        Debug.Assert ( !MU.floatEqualityTest ( 0, (float)magnitude ) );
	        x =(float)( x/magnitude);
	        y =(float)( y/magnitude);
	        z =(float)( z/magnitude);
	        w =(float)( w/magnitude);

	        Debug.Assert ( MU.floatEqualityTest ( 1, (float)Norm() ) );

	        // These bounds match the domain of Math.Acos, which GetAxisAngle applies to w;
	        // rounding w just above 1 would yield NaN there.
	        MU.limitRange (-1, ref w,1);
	        MU.limitRange (-1, ref x,1);
	        MU.limitRange (-1, ref y,1);
	        MU.limitRange (-1, ref z,1);
        }

        double Norm()
        {
	        return System.Math.Sqrt( x*x+y*y+z*z+w*w);
        }


        // quaternion multiplication.  Note, not commutative.
        public static Quaternion operator*(Quaternion a, Quaternion b)
        {
	        double tw, tx, ty, tz;
	        // The cross terms (b.y*a.z - b.z*a.y and so on) follow the Hamilton product with b on
	        // the left, so swapping the operands flips their sign.
	        tw = (b.w*a.w) - (b.x*a.x) - (b.y*a.y) - (b.z*a.z);
	        tx = (b.w*a.x) + (b.x*a.w) + (b.y*a.z) - (b.z*a.y);
	        ty = (b.w*a.y) + (b.y*a.w) + (b.z*a.x) - (b.x*a.z);
	        tz = (b.w*a.z) + (b.z*a.w) + (b.x*a.y) - (b.y*a.x);
	        return new Quaternion((float)tx, (float)ty, (float)tz, (float)tw);
        }
    }
}
