/*
 * Returns the public instance properties of the compile-time type T, not of the object's runtime
 * type.
 */
using System.Reflection;

namespace ralrero.data.Helpers;

public static class ClassExtensions
{
    public static IEnumerable<PropertyInfo> GetObjectProperties<T>(this T obj)
        where T : class =>
        typeof(T).GetProperties(BindingFlags.Public | BindingFlags.Instance).AsEnumerable();
}
