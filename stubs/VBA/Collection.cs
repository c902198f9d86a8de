// Stand-in for VBA.Collection of the VB6 runtime's VBA type library, which no registry serves:
// only the members that the interop assemblies, the samples and the control's stand-in call.
using System;
using System.Collections;

namespace VBA
{
	/// <summary>
	/// An ordered list whose items are counted from 1, as in VBA.
	/// </summary>
	public class Collection
	{
		private readonly ArrayList items = new ArrayList();

		public void Add(object Item)
		{
			items.Add(Item);
		}

		public int Count()
		{
			return items.Count;
		}

		public object Item(ref object Index)
		{
			return items[Convert.ToInt32(Index) - 1];
		}
	}
}
