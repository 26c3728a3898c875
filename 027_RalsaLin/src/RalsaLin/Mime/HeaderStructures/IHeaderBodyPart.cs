/*
 * A piece of a header body with a length, linked to its neighbours as a doubly linked list.
 */
namespace RalsaLin.Mime.HeaderStructures
{
    internal interface IHeaderBodyPart
    {
        int Length { get; }
        IHeaderBodyPart Previous { get; set; }
        IHeaderBodyPart Next { get; set; }
    }
}
