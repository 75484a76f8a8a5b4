/*
 * Extends BindingList<T> so a bound control can sort it by one property. ApplySortCore stores the
 * property and direction, sorts the underlying List<T> in place through Compare, which wraps
 * OnComparison and flips its sign for descending order, then raises a Reset. SortCancel lets a
 * caller skip one sort request.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Runtime.CompilerServices;
using Microsoft.VisualBasic.CompilerServices;

namespace SystemCommon
{
    public class SortableBindingList<T> : BindingList<T> where T : class
    {
        public enum ソート判定 : int
        {
            降順 = -1,
            変更なし = 0,
            昇順 = 1
        }

        private bool isSorted;
        private ListSortDirection sortDirection;
        private PropertyDescriptor sortProperty;

        protected override bool SupportsSortingCore
        {
            get { return true; }
        }

        protected override bool IsSortedCore
        {
            get { return isSorted; }
        }

        protected override ListSortDirection SortDirectionCore
        {
            get { return sortDirection; }
        }

        protected override PropertyDescriptor SortPropertyCore
        {
            get { return sortProperty; }
        }

        private bool _SortCancel;
        public bool SortCancel
        {
            get { return _SortCancel; }
            set { _SortCancel = value; }
        }

        public SortableBindingList() : base()
        {
            sortDirection = ListSortDirection.Ascending;
            SortCancel = false;
        }

        public SortableBindingList(IList<T> list) : base(list)
        {
            sortDirection = ListSortDirection.Ascending;
            SortCancel = false;
        }

        protected override void ApplySortCore(PropertyDescriptor prop, ListSortDirection direction)
        {
            if (SortCancel)
            {
                // The flag is cleared before returning, so only one request is skipped, and the
                // stored property and direction stay as they were.
                SortCancel = false;
                return;
            }

            sortProperty = prop;
            sortDirection = direction;

            // Items is a List<T> when the default constructor made the list; a list of another
            // kind passed in, such as an array, is left unsorted.
            if (this.Items is List<T> items)
            {
                items.Sort(Compare);
                isSorted = true;
                // A Reset with index -1 tells bound controls that every position may have moved.
                this.OnListChanged(new ListChangedEventArgs(ListChangedType.Reset, -1));
            }
        }

        private int Compare(T lhs, T rhs)
        {
            int result = this.OnComparison(lhs, rhs);
            if (sortDirection != ListSortDirection.Ascending)
            {
                // Descending order negates the ascending result, e.g. 1 becomes -1; in a checked
                // block, negating int.MinValue throws OverflowException.
                return checked(0 - result);
            }

            return result;
        }

        private int OnComparison(T lhs, T rhs)
        {
            int r;
            object lhsValue = ((lhs == null) ? null : sortProperty.GetValue(lhs));
            object rhsValue = ((rhs == null) ? null : sortProperty.GetValue(rhs));

            // A null item or null property value sorts before everything else in ascending order:
            // null against "a" gives -1, and two nulls give 0.
            if (lhsValue == null)
            {
                r = ((rhsValue == null) ? 0 : -1);
            }
            else if (rhsValue == null)
            {
                r = 1;
            }
            else if (lhsValue is IComparable)
            {
                r = ((IComparable)lhsValue).CompareTo(RuntimeHelpers.GetObjectValue(rhsValue));
            }
            else if (lhsValue is Image || lhsValue is Bitmap)
            {
                // Images are ordered by the length of their byte conversion, e.g. 1200 bytes
                // against 800 gives 1, and two images of equal length count as equal.
                Bitmap lhsImage = (Bitmap)lhsValue;
                Bitmap rhsImage = (Bitmap)rhsValue;

                byte[] lhsbuff = CM_Utility.Convert_ImageToByte(lhsImage);
                byte[] rhsbuff = CM_Utility.Convert_ImageToByte(rhsImage);

                if (lhsbuff.Length < rhsbuff.Length)
                {
                    r = -1;
                }
                else if (lhsbuff.Length > rhsbuff.Length)
                {
                    r = 1;
                }
                else if (lhsbuff.Length == rhsbuff.Length)
                {
                    r = 0;
                }
                else
                {
                    r = 0;
                }
            }
            else if (lhsValue.Equals(RuntimeHelpers.GetObjectValue(rhsValue)))
            {
                // Values that are neither comparable nor images are equal when Equals says so;
                // otherwise they are ordered by their ToString text.
                r = 0;
            }
            else
            {
                r = lhsValue.ToString().CompareTo(rhsValue.ToString());
            }

            return r;
        }

        protected override void RemoveSortCore()
        {
            // Only the sort state is reset, and the items keep the order the last sort left them
            // in.
            sortDirection = ListSortDirection.Ascending;
            sortProperty = null;
            isSorted = false;
        }
    }
}
