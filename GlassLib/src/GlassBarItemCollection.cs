using System;
using System.Collections.Generic;
using GlassLib.Internal;

namespace GlassLib
{
    /// <summary>
	/// Demarcates a collection of GlassBarItems. A GlassBarItemCollection can either be a "tab" or
	/// a "button". A tab is a group of buttons, whereas a button is just a button - conceptually,
	/// buttons appear under tabs, so if there are no tabs, there are no buttons.
	/// </summary>
	[Serializable()]
	public class GlassBarItemCollection : System.Collections.CollectionBase
	{
		/// <summary>
		/// Initializes a new instance of the GlassBarItemCollection class.
		/// </summary>
		/// <param name="own">
		/// GlassBar that owns this collection. GlassBarItems belonging to this collection
		/// will belong to this object as well.</param>
		public GlassBarItemCollection(GlassBar own)
		{
            m_gbOwner = own;
            // A null owner means test mode: item owners are never set or cleared, and change
            // alerts do nothing.
            m_fTest = (m_gbOwner == null);
		}

		/// <summary>
		/// Gets or sets the GlassBarItem at the given index.
		/// </summary>
		public GlassBarItem this[int index]
		{
			get
			{
				// An empty collection returns null for any index; a non-empty one throws for an
				// index out of range.
				if (List.Count > 0)
				{
					return List[index] as GlassBarItem;
				}
				else
					return null;
			}
			set
			{
                // References are compared, so assigning the same instance changes nothing and
                // raises no alert.
                if (List[index] != value)
                {
                    List[index] = value;
                    AlertChanged();
                }
			}
		}

		/// <summary>
		/// Adds an item to the GlassBarItemCollection.
		/// </summary>
		/// <returns>The index of the added item.</returns>
		public int Add(GlassBarItem item)
		{
            if (item == null) throw new ArgumentNullException("item");
			// List.Add runs OnInsertComplete, which sets the item's owner and raises a change
			// alert.
			return List.Add(item);
		}

		/// <summary>
		/// Adds an array of items to the GlassBarItemCollection.
		/// </summary>
		public void AddRange(GlassBarItem[] items)
		{
			// A null array throws before anything is added. A null element throws after the
			// earlier items were added, and those items stay. Each item alerts on its own, then
			// once more at the end.
			lock (List.SyncRoot)
			{
                foreach (GlassBarItem item in items)
                {
                    Add(item);
                }
			}

            AlertChanged();
		}

        /// <summary>
        /// Inserts a GlassBarItem into the collection at the given index.
        /// </summary>
        /// <param name="item">Item to insert.</param>
        /// <param name="index">Index to insert at.</param>
        public void Insert(GlassBarItem item, int index)
        {
            // The argument order is item then index, the reverse of IList.Insert.
            List.Insert(index, item);
        }

		/// <summary>
		/// Removes an item from the group.
		/// </summary>
		/// <param name="item">Group to remove.</param>
		public void Remove(GlassBarItem item)
		{
			List.Remove(item);
		}

		/// <summary>
		/// Clears the GlassBarItemCollection.
		/// </summary>
		public new void Clear()
		{
			if (m_gbOwner == null)
			{
				List.Clear();
				return;
			}

			// The alert raised by OnClearComplete falls between BeginUpdate and EndUpdate.
			m_gbOwner.BeginUpdate();
			List.Clear();
			m_gbOwner.EndUpdate();
		}

		/// <summary>
		/// Gets the index of a given GlassBarItem.
		/// </summary>
		/// <param name="item">GlassBarItem to search for.</param>
		/// <returns>Index of the given item.</returns>
		public int IndexOf(GlassBarItem item)
		{
			return List.IndexOf(item);
		}

		/// <summary>
		/// Updates the owner.
		/// </summary>
		protected override void OnInsertComplete(int index, object value)
		{
			// Base runs first and the owner is set before the alert, so the owner is in place when
			// the bar is invalidated.
			base.OnInsertComplete(index, value);

			// If we're in testing mode, don't assign owners.
			if (!m_fTest)
			{
                ((GlassBarItem)value).Owner = m_gbOwner;
			}

			AlertChanged();
		}

		/// <summary>
		/// Clears owners.
		/// </summary>
		protected override void OnRemoveComplete(int index, object value)
		{
			// The owner is cleared before the alert, so the removed item no longer points at the
			// bar when it is invalidated.
			base.OnRemoveComplete(index, value);

			// If we're in testing mode, don't clear owners.
            if (!m_fTest)
            {
                ((GlassBarItem)value).Owner = null;
            }

			AlertChanged();
		}

		/// <summary>
		/// Clears owners, as OnRemoveComplete does; the items are still in the list here.
		/// </summary>
		protected override void OnClear()
		{
			base.OnClear();

			if (!m_fTest)
			{
                foreach (GlassBarItem item in InnerList) item.Owner = null;
			}
		}

		protected override void OnClearComplete()
		{
			base.OnClearComplete();
			AlertChanged();
		}

		protected override void OnSetComplete(int index, object oldValue, object newValue)
		{
			base.OnSetComplete(index, oldValue, newValue);

			// As on insert and remove: the new item takes the owner and the replaced one loses it.
			if (!m_fTest)
			{
                ((GlassBarItem)oldValue).Owner = null;
                ((GlassBarItem)newValue).Owner = m_gbOwner;
			}

			AlertChanged();
		}
		
		/// <summary>
		/// Indicates a change to the owning object (normally GlassBar).
		/// </summary>
		private void AlertChanged()
		{
			// With no owner there is nothing to invalidate, which keeps test mode free of side
			// effects.
			if (m_gbOwner != null)
				m_gbOwner.Invalidate();
		}

        private GlassBar m_gbOwner = null;
        private bool m_fTest = false;
    }
}
