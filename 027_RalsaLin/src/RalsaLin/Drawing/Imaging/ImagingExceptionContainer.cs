/*
 * Exception that carries a message and wraps another exception as its inner exception.
 */
using System;

namespace RalsaLin.Drawing.Imaging
{
  internal class ImagingExceptionContainer : Exception
  {
    public ImagingExceptionContainer(string message, Exception innerException)
      : base(message, innerException)
    { }
  }
}
