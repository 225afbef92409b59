/*
 * Extends Collection<T> so that each insert, replace, remove and clear raises ItemChanged after
 * the underlying list has changed. The event arguments give the change type, the affected item
 * and, for a replacement, the new item. ColorContainer maps an index to a colour from one of two
 * parallel palettes.
 */
using System;
using System.Drawing;
using System.Collections.ObjectModel;

namespace TalbeNia.Shared
{
    public class NotificationCollection<T> : Collection<T>
    {
        public event EventHandler<NotificationCollectionItemChangedEventArgs<T>> ItemChanged;

        protected override void InsertItem(int index, T newItem)
        {
            base.InsertItem(index, newItem);
            // Raised after base.InsertItem, so handlers already see the new item in the
            // collection.
            if (ItemChanged != null)
            {
                ItemChanged(this, new NotificationCollectionItemChangedEventArgs<T>(ChangeType.Added, newItem, default(T)));
            }
        }

        protected override void SetItem(int index, T newItem)
        {
            // Read before base.SetItem overwrites the slot, so the event can report the old item
            // as ChangedItem and the new one as ReplacedWith.
            T oldItem = this.Items[index];
            base.SetItem(index, newItem);
            if (ItemChanged != null)
            {
                ItemChanged(this, new NotificationCollectionItemChangedEventArgs<T>(ChangeType.Replaced, oldItem, newItem));
            }
        }

        /// <summary>
        /// Removes only the first equal item found by IndexOf; when the item is absent it returns
        /// false and raises no event.
        /// </summary>
        public bool Remove(T item)
        {
            int index = base.IndexOf(item);
            if (index < 0)
            {
                return false;
            }
            else
            {
                this.RemoveItem(index);
                return true;
            }
        }

        protected override void RemoveItem(int index)
        {
            T changedItem = this.Items[index];
            base.RemoveItem(index);
            if (ItemChanged != null)
            {
                ItemChanged(this, new NotificationCollectionItemChangedEventArgs<T>(ChangeType.Removed, changedItem, default(T)));
            }
        }

        protected override void ClearItems()
        {
            base.ClearItems();
            if (ItemChanged != null)
            {
                // Clear names no items: ChangedItem and ReplacedWith are both default(T).
                ItemChanged(this, new NotificationCollectionItemChangedEventArgs<T>(ChangeType.Cleared, default(T), default(T)));
            }
        }


    }

    public class NotificationCollectionItemChangedEventArgs<T> : EventArgs
    {
        public readonly T ChangedItem;

        public readonly ChangeType ChangeType;

        /// <summary>
        /// Holds the new item only for Replaced; every other change type leaves default(T).
        /// </summary>
        public readonly T ReplacedWith;

        public NotificationCollectionItemChangedEventArgs(ChangeType change, T item, T replacement)
        {
            ChangeType = change;
            ChangedItem = item;
            ReplacedWith = replacement;
        }
    }

    public static class ColorContainer
    {
        private static Color[] _firstColor = { Color.Maroon, Color.OliveDrab, Color.LightSeaGreen, Color.Crimson, Color.Orange, Color.Gray, Color.Goldenrod, Color.Lime };
        private static Color[] _secondColor = { Color.IndianRed, Color.YellowGreen, Color.PaleTurquoise, Color.Pink, Color.Wheat, Color.Silver, Color.Khaki, Color.PaleGreen };

        public static Color GetColor(int index, bool isGradientPair)
        {
            // Divides by Length - 1, which is 7, so only the first seven colours of each palette
            // are reached; index 9 gives 2.
            int _index = index % (_firstColor.Length - 1);

            if (isGradientPair)
            {
                return _secondColor[_index];
            }
            else
            {
                return _firstColor[_index];
            }
        }

    }
}
