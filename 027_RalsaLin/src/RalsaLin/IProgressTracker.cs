namespace RalsaLin {

	/// <summary>
	/// Interface for progress tracking.
	/// </summary>
	internal interface IProgressTracker {

		/// <summary>
		/// Increments the total number of tasks.
		/// </summary>
		/// <param name="increment">the total number of tasks.</param>
		void IncrementTotalTasks(long increment);

		/// <summary>
		/// Called when a task is completed.
		/// </summary>
		void TaskCompleted();

		/// <summary>
		/// Called when a number of tasks are completed.
		/// </summary>
		/// <param name="count">the number of tasks that were completed.</param>
		void TasksCompleted(long count);

		/// <summary>
		/// Notifies percentage completed of tasks.
		/// </summary>
		/// <param name="percentage">the percentage of completed tasks.</param>
		void PercentageCompleted(double percentage);

		/// <summary>
		/// Called to complete all tasks immediately.
		/// </summary>
		void CompleteAllTasks();
	}
}
