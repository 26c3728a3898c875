/*
 * An immutable result of a crypto service operation in one of three shapes, fixed by the
 * constructor used. The status-only form leaves Error null and Result default. The exception form
 * sets Status to Error. The value form sets Status to Success and stores Result. At most one of
 * Error and Result carries data, so callers should read Status first.
 */
using System;
namespace RalsaLin.Cryptography
{
    internal readonly struct CryptoServiceOperationResult<T>
    {
        public CryptoServiceOperationResult(CryptoServiceOperationStatus status)
        {
            Status = status;
            Error = null;
            Result = default;
        }
        public CryptoServiceOperationResult(Exception error)
        {
            Status = CryptoServiceOperationStatus.Error;
            Error = error;
            Result = default;
        }
        public CryptoServiceOperationResult(T result)
        {
            Status = CryptoServiceOperationStatus.Success;
            Error = null;
            Result = result;
        }
        public CryptoServiceOperationStatus Status
        {
            get;
        }
        public Exception Error
        {
            get;
        }
        public T Result
        {
            get;
        }
    }
}
