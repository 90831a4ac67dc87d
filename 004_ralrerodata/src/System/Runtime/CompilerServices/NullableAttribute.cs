/*
 * Declares the internal NullableAttribute, which holds nullability bytes, with warnings suppressed
 * until the matching restore.
 */
#pragma warning disable
namespace System.Runtime.CompilerServices
{
    [AttributeUsage(
        AttributeTargets.Class |
        AttributeTargets.Property |
        AttributeTargets.Field |
        AttributeTargets.Event |
        AttributeTargets.Parameter |
        AttributeTargets.ReturnValue |
        AttributeTargets.GenericParameter,
        AllowMultiple = false,
        Inherited = false)]
    internal sealed partial class NullableAttribute : Attribute
    {
        public readonly byte[] NullableFlags;

        /// <summary>
        /// The single-byte form wraps the value in a one-element array, so both constructors store
        /// an array.
        /// </summary>
        public NullableAttribute(byte c) => NullableFlags = new[] { c };

        /// <summary>
        /// The given array is stored by reference and not copied.
        /// </summary>
        public NullableAttribute(byte[] c) => NullableFlags = c;
    }
}
#pragma warning restore
