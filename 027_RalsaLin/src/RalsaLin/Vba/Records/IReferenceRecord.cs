namespace RalsaLin.Vba.Records
{
    /// <summary>One of the record kinds a project reference holds (registered, project, control, original). Written from its implementers.</summary>
    internal interface IReferenceRecord
    {
    }
}
