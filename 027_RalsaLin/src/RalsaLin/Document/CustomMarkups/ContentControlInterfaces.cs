using System;
using System.Collections.Generic;

namespace RalsaLin.Document.CustomMarkups
{
    public interface IContentControl
    {
    }

    internal interface IContentControlInternal
    {
        DocumentModel Document { get; }
        ContentControlType ContentControlType { get; }
        ContentControlProperties Properties { get; }
        ContentRange Content { get; }
        object PreservationData { get; }
        void SetContent(string value, CharacterFormat format, bool preserveExistingStyle);
        bool ContainsValue(string value);
        bool IsContentEmpty { get; }
    }
}
