// Stand-in for GrapeCity InputMan: namespaces of the InputMan family that the C# forms import with
// `using` but take no type from. An internal holder type makes each namespace exist.
namespace GrapeCity.Framework.InputMan
{
    internal static class NamespaceHolder { }
}
