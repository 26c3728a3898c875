/*
 * Runs a stored action with a stored argument when disposed, so a using block can trigger
 * arbitrary cleanup.
 */
using System;
using System.Diagnostics.CodeAnalysis;

namespace RalsaLin
{
    internal struct Disposer<T> : IDisposable
    {
        private readonly Action<T> action;
        private readonly T parameter;

        public Disposer(Action<T> action, T parameter)
        {
            this.action = action;
            this.parameter = parameter;
        }

        [SuppressMessage("IDisposable", "CA1816:Dispose メソッドは、SuppressFinalize を呼び出す必要があります", Justification = "true")]
        [SuppressMessage("カプセル化", "CA1822:メンバーを static に設定します", Justification = "true")]
        public void Dispose()
        {
            // Each Dispose call runs the action again. A default-constructed instance has a null
            // action, and calling it throws.
            action(parameter);
        }
    }
}
