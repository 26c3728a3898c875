namespace RalsaLin.Vba.Records
{
    /// <summary>One of the record kinds a project reference holds (registered, project, control, original).</summary>
    internal interface IReferenceRecord
    {
    }
}
