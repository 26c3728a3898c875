/*
 * Counts completed tasks against a running total and calls the derived ReportProgressChanged each
 * time the whole-number percentage rises. A cancellation request from that call becomes
 * OperationCanceledException. When shouldReport is false, counting does nothing.
 */
using System;
using Console = System.Console;

namespace RalsaLin
{
	/// <summary>
	/// Provides a base class for Progress Tracker implementations.
	/// </summary>
	internal abstract class ProgressTracker : IProgressTracker
	{
		private long totalTasks;
		private long completedTasks;
		private int lastReportedNumber;

		private readonly bool shouldReport;
		protected readonly object sender;
		protected readonly object userState;

		public ProgressTracker(bool shouldReport, object sender, object userState, int initialTaskCount = 0)
		{
			this.shouldReport = shouldReport;
			this.sender = sender;
			this.userState = userState;
			this.totalTasks = initialTaskCount;
		}

		public void IncrementTotalTasks(long increment)
		{
			if (!shouldReport) return;

			this.totalTasks += increment;
		}

		public void TaskCompleted()
		{
			this.TasksCompleted(1L);
		}

		public void TasksCompleted(long count)
		{
			if (!shouldReport) return;

			this.completedTasks += count;
			// Truncates toward zero: 3 of 8 tasks gives 37.5, which is reported as 37.
			int percentageProgress = (int)(((double)this.completedTasks / (double)this.totalTasks) * 100);
			if (percentageProgress > this.lastReportedNumber)
			{
				this.ReportProgressChanged(percentageProgress, out bool cancellationRequested);
				if (cancellationRequested)
				{
					// Thrown before lastReportedNumber is updated.
					throw new OperationCanceledException();
				}

				this.lastReportedNumber = percentageProgress;
			}
		}

		public void PercentageCompleted(double percentage)
		{
			// Adds to the count rather than setting it: 0.25 of 200 tasks completes 50 more tasks.
			TasksCompleted((int)(percentage * totalTasks));
		}

		public void CompleteAllTasks()
		{
			// Adds exactly the remaining tasks so progress reaches 100.
			TasksCompleted(totalTasks - completedTasks);
		}

		protected abstract void ReportProgressChanged(int percentageProgress, out bool cancellationRequested);
	}
}
