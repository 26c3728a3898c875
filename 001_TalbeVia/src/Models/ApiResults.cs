using System;
using System.Collections.Generic;

namespace TalbeVia.Models
{
    /// <summary>
    /// Envelope of every JSON answer of the assistant's API: Success tells whether Result holds the
    /// answer, Message says why not.
    /// </summary>
    public class ApiResponse<T>
    {
        public bool Success { get; set; }
        public T Result { get; set; }
        public string Message { get; set; }
    }

    public class ApiResultAuth
    {
        public string Token { get; set; }
    }

    public class ApiResultChat
    {
        public Guid? SessionGuid { get; set; }
    }

    /// <summary>
    /// One page of a list; HasNextPage tells whether another page can be asked for.
    /// </summary>
    public class ApiResultHistoryListe<T>
    {
        public IReadOnlyList<T> Items { get; set; }
        public bool HasNextPage { get; set; }
    }

    /// <summary>
    /// One session of the history. The dates arrive as text and are shown as formatted text;
    /// EditableTitle, IsEditingTitle and IsUpdatingTitle only serve the title editing.
    /// </summary>
    public class HistoryListeSessionsSummaries
    {
        public Guid Guid { get; set; }
        public string Mode { get; set; }
        public string Title { get; set; }
        public string EditableTitle { get; set; } = string.Empty;
        public string LastUserMessage { get; set; }
        public string LastAssistantMessage { get; set; }
        public bool IsFavorite { get; set; }
        public string UpdatedAtUtc { get; set; }
        public string ReportedAtUtc { get; set; }
        public bool IsEditingTitle { get; set; }
        public bool IsUpdatingTitle { get; set; }
    }

    /// <summary>
    /// One message of a loaded session, newest first.
    /// </summary>
    public class SessionLoaded
    {
        public Guid guid { get; set; }
        public bool isUser { get; set; }
        public string content { get; set; }
    }

    /// <summary>
    /// One frame of a streamed answer. Type is "meta" (session, documents), "delta" (a piece of
    /// the answer in Content), "done" (message ids, sources) or "error" (Message).
    /// </summary>
    public class StreamChatEvent
    {
        public string Type { get; set; }
        public Guid? SessionGuid { get; set; }
        public bool? ResponseWithDocuments { get; set; }
        public string Content { get; set; }
        public Guid? MessageGuid { get; set; }
        public Guid? AssistantMessageGuid { get; set; }
        public string Sources { get; set; }
        public string Message { get; set; }
    }
}
