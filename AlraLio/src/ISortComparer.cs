/*
 * Extends IComparer with the property and direction to sort on, so one comparer object carries its
 * own sort settings.
 */
using System.Collections;
using System.ComponentModel;
using System.Collections.Generic;

namespace AlraLio
{
    public interface ISortComparer<T> : IComparer<T>
    {
        PropertyDescriptor SortProperty { get; set; }
        ListSortDirection SortDirection { get; set; }
    }
}
