/*
 * Calling the empty Initialize triggers the static constructor, which runs FgGGydmTP and then
 * ResourceResolver.Register once.
 */
#pragma warning disable 1591

namespace Startup
{
    using kZ5SQN9RGg1AGFIbgP;
    using EmbeddedResources;

    internal class ModuleInitializer
    {
        private static bool initialized;
        internal static void Initialize()
        {
        }
        static ModuleInitializer()
        {
            d0qD5r1OnnYvQGmNVw.FgGGydmTP();
            ResourceResolver.Register();
        }
    }
}
