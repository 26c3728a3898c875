/*
 * Provides async entry points that, as written, await an already-completed Task.FromResult. Each
 * one therefore finishes synchronously on the caller's thread and yields a null AuthModel or
 * ReformulationModel, which callers must handle.
 */
using System.Net.Http;
using System.Threading.Tasks;
using Newtonsoft.Json;
namespace Torlavo.Fonction_Communes.CS.Reformulation
{
    public static class ReformulationHelper
    {
        /// <summary>
        /// Static readonly rather than const, so these values live only in this assembly and are
        /// set once when the type initializes.
        /// </summary>
        private static readonly string Url = "https://api.reformulation.example/";
        private static readonly string ApiKey = "YOUR_API_KEY";

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static async Task<AuthModel> AuthUtilisateur(string idMarie, string computerName, bool isFromTorlavo = true)
        {
            return await Task.FromResult<AuthModel>(null);
        }

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static async Task<ReformulationModel> CallAIAPI(string jwt, string mode, string text, bool isRetry = false)
        {
            return await Task.FromResult<ReformulationModel>(null);
        }
    }
}
