/*
 * Declares the internal NullableContextAttribute, whose constructor stores one byte in Flag. It
 * can be applied to classes, structs, methods, interfaces and delegates.
 */
#pragma warning disable
namespace System.Runtime.CompilerServices
{
    [AttributeUsage(
        AttributeTargets.Class |
        AttributeTargets.Struct |
        AttributeTargets.Method |
        AttributeTargets.Interface |
        AttributeTargets.Delegate,
        AllowMultiple = false, Inherited = false)]
    internal sealed partial class NullableContextAttribute : Attribute
    {
        public readonly byte Flag;

        public NullableContextAttribute(byte c) => Flag = c;
    }
}
#pragma warning restore
