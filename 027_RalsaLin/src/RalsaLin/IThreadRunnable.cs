/// <summary>
/// Declares one parameterless Run method that implementers carry out.
/// </summary>
internal interface IThreadRunnable
{
     void Run();
}
