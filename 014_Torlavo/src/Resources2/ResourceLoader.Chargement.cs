using System.Reflection;
using Startup2;

namespace Resources2
{
    /// <summary>
    /// The half of ResourceLoader that loads the resources: LoadResources, which ListResources and OnResourceResolve
    /// call before reading the hidden resources' assembly. Those resources belong to the obfuscator's native part,
    /// absent here (stubs/ObfuscatorRuntime): its stand-in assembly holds none, so none is listed or resolved.
    /// </summary>
    internal partial class ResourceLoader
    {
        private static void LoadResources()
        {
            resourceAssembly = typeof(NativeMethods).Assembly;
            resourceNames = ((Assembly)resourceAssembly).GetManifestResourceNames();
            loaded = true;
        }
    }
}
