/*
 * Wraps a point's owner, which may be a Vertex, Body, Assembly or World. Set(object) matches the
 * runtime type's full name, and the matching typed overload records the owner's Index and keeps
 * the owner in its own field.
 */
using System;
using TalvaTia.Parasolid.Topology;

namespace TalvaTia.Parasolid.Geometry
{
	public class PointOwner
	{
		public int Index = 0;

		public Vertex pVertex;

		public Body pBody;

		public Assembly pAssembly;

		public World pWorld;

		public void Set(object obj)
		{
			// An object of any other type leaves Index at 0 and all four references null.
			if (obj.GetType().ToString() == "TalvaTia.Parasolid.Topology.Vertex") Set((Vertex)obj);
			if (obj.GetType().ToString() == "TalvaTia.Parasolid.Topology.Body") Set((Body)obj);
			if (obj.GetType().ToString() == "TalvaTia.Parasolid.Topology.Assembly") Set((Assembly)obj);
			if (obj.GetType().ToString() == "TalvaTia.Parasolid.Topology.World") Set((World)obj);
		}

		public void Set(Vertex obj)
		{
			Index = obj.Index;
			pVertex = obj;
		}

		public void Set(Body obj)
		{
			Index = obj.Index;
			pBody = obj;
		}

		public void Set(Assembly obj)
		{
			Index = obj.Index;
			pAssembly = obj;
		}

		public void Set(World obj)
		{
			Index = obj.Index;
			pWorld = obj;
		}
	}
}
