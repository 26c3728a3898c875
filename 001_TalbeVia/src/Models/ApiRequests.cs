using System;
using Newtonsoft.Json.Linq;

namespace TalbeVia.Models
{
    /// <summary>
    /// A question to the assistant; a null sessionGuid opens a new session.
    /// </summary>
    public class AiRequest
    {
        public Guid? sessionGuid { get; set; }
        public string userContext { get; set; }
        public bool consent { get; set; }
        public string content { get; set; }
    }

    public class FavoriteRequest
    {
        public Guid sessionGuid { get; set; }
        public bool isFavorite { get; set; }
    }

    public class UpdateSessionTitleRequest
    {
        public Guid sessionGuid { get; set; }
        public string title { get; set; }
    }

    /// <summary>
    /// Report of an answer (and the messages before it) with the user's comment.
    /// </summary>
    public class ReportRequest
    {
        public Guid sessionGuid { get; set; }
        public Guid messageGuid { get; set; }
        public string content { get; set; }
        public JArray messages { get; set; }
    }
}
