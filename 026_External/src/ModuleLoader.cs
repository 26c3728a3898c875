/*
 * The static constructor runs FgGGydmTP, then ResourceResolver.Register.
 */
#pragma warning disable 1591

internal class ModuleLoader
{
    static ModuleLoader()
    {
        kZ5SQN9RGg1AGFIbgP.d0qD5r1OnnYvQGmNVw.FgGGydmTP();
        EmbeddedResources.ResourceResolver.Register();
    }
}
