using System.Collections.Generic;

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
    }
}
