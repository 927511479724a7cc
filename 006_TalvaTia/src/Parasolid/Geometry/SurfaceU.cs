/*
 * Wraps a reference to any one of ten surface types, so a link can point at a surface without
 * knowing its kind. Set(object) compares the runtime type's full name with each supported class
 * and calls the matching typed overload. That overload copies the surface's Index and stores the
 * object in its own field.
 */
using System;

namespace TalvaTia.Parasolid.Geometry
{
	public class SurfaceU
	{
		public Plane pPlane;

		public Cylinder pCylinder;

		public Cone pCone;

		public Sphere pSphere;

		public Torus pTorus;

		public BlendedEdge pBlendedEdge;

		public BlendBound pBlendBound;

		public OffsetSurface pOffsetSurface;

		public SweptSurf pSweptSurf;

		public SpunSurf pSpunSurf;

		/// <summary>
		/// Index copied from the wrapped surface; it stays 0 until a Set overload matches.
		/// </summary>
		public int Index = 0;

		public void Set(object obj)
		{
			// All ten checks run, and an unmatched type changes nothing. No field is ever cleared,
			// so a second Set with a different type keeps the earlier reference while Index takes
			// the newer value.
			if (obj.GetType().ToString() == "TalvaTia.Parasolid.Geometry.Plane") Set((Plane)obj);
			if (obj.GetType().ToString() == "TalvaTia.Parasolid.Geometry.Cylinder") Set((Cylinder)obj);
			if (obj.GetType().ToString() == "TalvaTia.Parasolid.Geometry.Cone") Set((Cone)obj);
			if (obj.GetType().ToString() == "TalvaTia.Parasolid.Geometry.Sphere") Set((Sphere)obj);
			if (obj.GetType().ToString() == "TalvaTia.Parasolid.Geometry.Torus") Set((Torus)obj);
			if (obj.GetType().ToString() == "TalvaTia.Parasolid.Geometry.BlendedEdge") Set((BlendedEdge)obj);
			if (obj.GetType().ToString() == "TalvaTia.Parasolid.Geometry.BlendBound") Set((BlendBound)obj);
			if (obj.GetType().ToString() == "TalvaTia.Parasolid.Geometry.OffsetSurface") Set((OffsetSurface)obj);
			if (obj.GetType().ToString() == "TalvaTia.Parasolid.Geometry.SweptSurf") Set((SweptSurf)obj);
			if (obj.GetType().ToString() == "TalvaTia.Parasolid.Geometry.SpunSurf") Set((SpunSurf)obj);
		}

		public void Set(Plane obj)
		{
			Index = obj.Index;
			pPlane = obj;
		}

		public void Set(Cylinder obj)
		{
			Index = obj.Index;
			pCylinder = obj;
		}

		public void Set(Cone obj)
		{
			Index = obj.Index;
			pCone = obj;
		}

		public void Set(Sphere obj)
		{
			Index = obj.Index;
			pSphere = obj;
		}

		public void Set(Torus obj)
		{
			Index = obj.Index;
			pTorus = obj;
		}

		public void Set(BlendedEdge obj)
		{
			Index = obj.Index;
			pBlendedEdge = obj;
		}

		public void Set(BlendBound obj)
		{
			Index = obj.Index;
			pBlendBound = obj;
		}

		public void Set(OffsetSurface obj)
		{
			Index = obj.Index;
			pOffsetSurface = obj;
		}

		public void Set(SweptSurf obj)
		{
			Index = obj.Index;
			pSweptSurf = obj;
		}

		public void Set(SpunSurf obj)
		{
			Index = obj.Index;
			pSpunSurf = obj;
		}
	}
}
