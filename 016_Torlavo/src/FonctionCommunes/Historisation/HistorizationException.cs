/*
 * Defines an exception type for historization failures that adds no state of its own. Each
 * constructor forwards to the matching Exception base constructor, so Message and InnerException
 * behave exactly as they do in Exception.
 */
using System;
using System.Runtime.Serialization;

namespace Torlavo.FonctionCommunes.Historisation
{
    /// <summary>
    /// The Serializable attribute and the protected serialization constructor work as a pair. A
    /// subclass that adds fields must also save and restore them there, or those fields are lost
    /// when the exception is serialized.
    /// </summary>
    [Serializable]
    public class HistorizationException : Exception
    {
        // Constructeur par défaut
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public HistorizationException()
        {
        }

        // Constructeur avec message
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public HistorizationException(string message)
            : base(message)
        {
        }

        // Constructeur avec message et exception interne
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public HistorizationException(string message, Exception innerException)
            : base(message, innerException)
        {
        }

        // Constructeur de sérialisation
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        protected HistorizationException(SerializationInfo info, StreamingContext context)
            : base(info, context)
        {
        }
    }
}
