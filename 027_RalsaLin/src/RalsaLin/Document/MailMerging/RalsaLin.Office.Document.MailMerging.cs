/*
 * Declares mail-merge types: text-case formats for a field, a public data source read through
 * MoveNext and TryGetValue, and flags for clearing unused or empty content.
 */
using System;

namespace  RalsaLin.Document.MailMerging {
	internal enum GeneralFieldFormat {
		None,
		Uppercase,
		Lowercase,
		FirstCapital,
		TitleCase,
	} // end of RalsaLin.Document.MailMerging.GeneralFieldFormat
	public interface IMailMergeDataSource {
		string Name { get; }
		bool MoveNext();
		bool TryGetValue(string valueName, out object value);
	} // end of RalsaLin.Document.MailMerging.IMailMergeDataSource
	[Flags]
	public enum MailMergeClearOptions {
		None = 0,
		RemoveUnusedFields = 1,
		RemoveEmptyRanges = 2,
		RemoveEmptyParagraphs = 4,
		RemoveEmptyTableRows = 8,
		RemoveEmptyTables = 16,
	} // end of RalsaLin.Document.MailMerging.MailMergeClearOptions
} // end of RalsaLin.Document.MailMerging
