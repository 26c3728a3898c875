namespace RalsaLin.Document.OpenXml {

	///<summary>Represents a relationship read or to write.</summary>
	internal sealed class Relationship {

		///<summary>Target of the relationship; an external URI for relationships with mode TargetMode="External", see 22.8.1</summary>
		public string Target { get; private set; }
		///<summary>Type of the relationship</summary>
		public string Type { get; private set; }
		///<summary>Indicates whether the target is external to the package</summary>
		public bool IsExternal { get; private set; }

		public Relationship(string target, string type, bool isExternal = false) {
			if(string.IsNullOrEmpty(type)) throw new System.ArgumentException(string.Empty, nameof(type)); 
			Target = target;
			Type = type;
			IsExternal = isExternal;
		}

		///<summary>Copies a relationship.</summary>
		public Relationship Clone() {
			return new Relationship(Target, Type, IsExternal);
		}
	}
}
