/*
 * Carries event data for the document and lets a handler choose the action to take, which defaults
 * to ThrowException unless a handler changes it.
 */
using System;
using System.ComponentModel;
using System.Runtime.CompilerServices;

namespace RalsaLin.Office.Document
{
	public sealed class FreeLimitEventArgs : EventArgs
	{
		private readonly DocumentModel document;
		private FreeLimitReachedAction action;

		public FreeLimitReachedAction FreeLimitReachedAction
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get { return action; }
			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				// Rejects integer casts that match no declared FreeLimitReachedAction member,
				// leaving the current action unchanged.
				if (!Enum.IsDefined(typeof(FreeLimitReachedAction), value))
					throw new InvalidEnumArgumentException(nameof(value), (int)value, typeof(FreeLimitReachedAction));

				this.action = value;
			}
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal FreeLimitEventArgs(DocumentModel document)
		{
			this.document = document;
			this.action = FreeLimitReachedAction.ThrowException;
		}

		public DocumentModel Document
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get { return document; }
		}
	}
}
