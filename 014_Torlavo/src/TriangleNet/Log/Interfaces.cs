/*
 * A log holds items of type T carrying time, level, message and extra info; Info, Warning and
 * Error are shortcuts that build entries, and Warning and Error also take an info string.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Runtime;
using System.Security;
using System.Runtime.CompilerServices;

namespace TriangleNet.Log
{
	internal interface ILogItem
	{
		DateTime Time { get; }

		LogLevel Level { get; }

		string Message { get; }

		string Info { get; }
	}

	internal interface ILog<T> where T : ILogItem
	{
		void Add(T item);

		void Clear();

		void Info(string message);

		void Error(string message, string info);

		void Warning(string message, string info);

		IList<T> Data { get; }

		LogLevel Level { get; }
	}

	internal enum LogLevel
	{
		/// <summary>
		/// Declared order gives Info 0, Warning 1 and Error 2, so a numeric comparison orders them
		/// from Info to Error.
		/// </summary>
		Info,
		Warning,
		Error
	}
}
