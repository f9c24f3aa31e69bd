// STAND-IN for Microsoft.QualityTools.Testing.Fakes (see Shims.cs): namespaces the generated files name
// in a using directive only. A namespace exists only with a type in it, hence one empty type each.
namespace Microsoft.QualityTools.Testing.Fakes.Instances
{
    internal static class NamespaceHolder
    {
    }
}

namespace Microsoft.QualityTools.Testing.Fakes.Sdk
{
    internal static class NamespaceHolder
    {
    }
}

namespace Microsoft.QualityTools.Testing.Fakes.ExposedObjects
{
    internal static class NamespaceHolder
    {
    }
}
