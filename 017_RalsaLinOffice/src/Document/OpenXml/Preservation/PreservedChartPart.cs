using System.Collections.Generic;
namespace RalsaLin.Office.Document.OpenXml.Preservation
{
	/// <summary>
	/// A helper class for preserving chart parts when the file is opened
	/// </summary>
	internal sealed class PreservedChartPart
	{
		/// <summary>
		/// Gets or sets the style part data.
		/// </summary>
		public byte[] Style { get; set; }

		/// <summary>
		/// Gets or sets hte color style part data.
		/// </summary>
		public byte[] ColorStyle { get; set; }

		/// <summary>
		/// SaveChart copies these onto the chart part with their keys as ids.
		/// </summary>
		public IDictionary<string, Relationship> Relationships { get; } = new Dictionary<string, Relationship>();

		public IDictionary<string, Relationship> InternalRelationships { get; } = new Dictionary<string, Relationship>();

		public void AddRelationship(KeyValuePair<string, Relationship> entry)
		{
			this.AddRelationship(entry.Key, entry.Value);
		}

		/// <summary>
		/// The first relationship for a key wins. Later duplicates are ignored without error.
		/// </summary>
		public void AddRelationship(string path, Relationship relationship)
		{
			if (!this.Relationships.ContainsKey(path))
				this.Relationships.Add(path, relationship);
		}

		public void AddInternalRelationship(KeyValuePair<string, Relationship> entry)
		{
			this.AddInternalRelationship(entry.Key, entry.Value);
		}

		public void AddInternalRelationship(string path, Relationship relationship)
		{
			if (!this.InternalRelationships.ContainsKey(path))
				this.InternalRelationships.Add(path, relationship);
		}
	}
}
