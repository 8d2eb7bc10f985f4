/*
 * Lazily chains two sequences into one sequence of T, and declares delegate types for reading and
 * writing a value on an instance.
 */
using System.Collections.Generic;
using System.Collections;




namespace Infragistics.Documents.Excel
{
	internal static partial class Utilities
    {
        /// <summary>
        /// Duplicates are kept, and the second sequence is read only after the first is exhausted;
        /// the U : T constraint lets its items be yielded as T.
        /// </summary>
        public static IEnumerable<T> Union<T, U>(IEnumerable<T> enumerable1, IEnumerable<U> enumerable2)
            where U : T
        {
            foreach (T item1 in enumerable1)
            {
                yield return item1;
            }
            foreach (T item2 in enumerable2)
            {
                yield return item2;
            }
        }

        public delegate TValue PropertyGetter<T, TValue>(T instance);
        public delegate void PropertySetter<T, TValue>(T instance, TValue value);
    }
}
