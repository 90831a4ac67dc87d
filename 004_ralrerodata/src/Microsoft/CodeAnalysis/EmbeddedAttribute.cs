#pragma warning disable
// ReSharper disable once CheckNamespace
namespace Microsoft.CodeAnalysis
{
    /// <summary>
    /// Must keep this exact namespace and name, because the attribute is matched by its full name.
    /// </summary>
    internal sealed class EmbeddedAttribute : Attribute
    {
    }
}
#pragma warning restore
