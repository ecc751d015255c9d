using System.Collections.Generic;
using System.Linq;

namespace DiffCommon
{
    /// <summary>
    /// Joins any sequence with string.Join, so null elements become empty text and an empty
    /// sequence gives an empty string.
    /// </summary>
    public static class EnumerableExt
    {
        public static string ConcatWith<T>(this IEnumerable<T> source, string separator) 
            => string.Join(separator, source);

        /// <summary>
        /// The job arrays are 1-based: drops the unused element 0.
        /// </summary>
        public static IEnumerable<T> Remove0<T>(this IEnumerable<T> source) => source.Skip(1);
    }
}
